' Draws the current captured frame, 24-bit pixel data in Globals_Renamed.BitmapFrame sized by
' FrameFormat, straight onto the form's client area with SetDIBitsToDevice, then resizes the form
' to fit and shows it. A shared default instance keeps one reusable form: DefInstance builds a new
' form whenever the stored one is missing or disposed, and the constructor registers itself as
' that instance during the build.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Friend Class DialogCaptured
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' This flag is True only while the DefInstance getter is constructing, so the form it
            ' creates stores itself as the default.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    Private Ret As Integer

    Private Sub PictureCaptured_Paint()

        Dim gg As Graphics = Me.CreateGraphics()
        Dim hDC As IntPtr = gg.GetHdc()
        Dim BmpHead As LuCamApi.BITMAPINFOHEADER

        BmpHead.biBitCount = 24  ' Set the color depth
        BmpHead.biClrImportant = 0
        BmpHead.biClrUsed = 0
        BmpHead.biCompression = 0
        BmpHead.biHeight = FrameFormat.height
        BmpHead.biPlanes = 1
        ' 40 is the byte size of BITMAPINFOHEADER, and a positive biHeight makes the rows
        ' bottom-up.
        BmpHead.biSize = 40
        ' For example, 640 by 480 pixels at 3 bytes each gives 921600 bytes.
        BmpHead.biSizeImage = FrameFormat.width * FrameFormat.height * 3 'set this only for rgb24
        BmpHead.biWidth = FrameFormat.width
        BmpHead.biXPelsPerMeter = 0
        BmpHead.biYPelsPerMeter = 0

        ' The last argument, 0, selects RGB colour mode, and Ret receives the number of scan lines
        ' drawn.
        Ret = LuCamApi.SetDIBitsToDevice(hDC, 0, 0, FrameFormat.width, FrameFormat.height, 0, 0, 0, FrameFormat.height, Globals_Renamed.BitmapFrame, BmpHead, 0)

        ' The 8 and 34 pixels pad for the border and caption, so 640 by 480 becomes 648 by 514.
        DefInstance.Size = New System.Drawing.Size(FrameFormat.width + 8, FrameFormat.height + 34)
        DefInstance.Show()

        ' Release DC.
        gg.ReleaseHdc(hDC)

    End Sub
#End Region 

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As DialogCaptured
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As DialogCaptured
        Get
            ' A disposed form cannot be shown again, so closing it causes a fresh one on the next
            ' access.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New DialogCaptured
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As DialogCaptured)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region



    Private Sub DialogCaptured_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gg As Graphics = Me.CreateGraphics()
        Dim hDC As IntPtr = gg.GetHdc()
        Dim BmpHead As LuCamApi.BITMAPINFOHEADER
        Try

            BmpHead.biBitCount = 24  ' Set the color depth
            BmpHead.biClrImportant = 0
            BmpHead.biClrUsed = 0
            BmpHead.biCompression = 0
            BmpHead.biHeight = FrameFormat.height
            BmpHead.biPlanes = 1
            BmpHead.biSize = 40
            BmpHead.biSizeImage = FrameFormat.width * FrameFormat.height * 3 'set this only for rgb24
            BmpHead.biWidth = FrameFormat.width
            BmpHead.biXPelsPerMeter = 0
            BmpHead.biYPelsPerMeter = 0

            Ret = LuCamApi.SetDIBitsToDevice(hDC, 0, 0, FrameFormat.width, FrameFormat.height, 0, 0, 0, FrameFormat.height, Globals_Renamed.BitmapFrame, BmpHead, 0)

            DefInstance.Size = New System.Drawing.Size(FrameFormat.width + 8, FrameFormat.height + 34)
            DefInstance.Show()

        Finally
            ' Release DC.
            gg.ReleaseHdc(hDC)
            gg.Dispose()
        End Try

    End Sub
End Class
