Option Strict Off
Option Explicit On

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        ' The first instance becomes the default instance when DefInstance is building it, or when
        ' Form1 is the entry point's type. The empty Catch covers an assembly with no EntryPoint,
        ' where that lookup throws.
        If m_vb6FormDefInstance Is Nothing Then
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
#End Region

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As Form1
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As Form1
        Get
            ' A new form is built when there is none or the old one was disposed. The flag lets
            ' the constructor register it as the default instance.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Form1
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As Form1)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' hCamera is 0 when no camera opened. CallbackId is the id to remove at stop, and Streaming
    ''' picks which branch the stream button takes.
    ''' </summary>
    Private hCamera As Integer
    Private CallbackId As Integer
    Private Streaming As Boolean

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' This runs before any other LuCamApi call in the form.
        LuCamApi.LucamSetupVariables()
        hCamera = LuCamApi.LucamCameraOpen(1)
        ' The form still loads when no camera opened.
        If hCamera = 0 Then
            MsgBox("No cameras present.")
        End If
    End Sub

    ' The first click streams with PreviewCallback counting the frames; the next click stops it.
    Private Sub BtnStartStream_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnStartStream.Click
        If Not Streaming Then
            FrameCount = 0
            ' Keeping the delegate in MyPreviewCallback rather than a local keeps it alive after
            ' this handler returns, while native code still calls it.
            MyPreviewCallback = AddressOf PreviewCallback
            CallbackId = LuCamApi.LucamAddRgbPreviewCallback(hCamera, MyPreviewCallback, 0, LuCamApi.LUCAM_PF_24)
            ' The stream counts as started only if the id is non-negative and the start call
            ' returns 1. Otherwise Streaming stays False, so the next click tries to start again.
            If CallbackId < 0 Or LuCamApi.LucamStreamVideoControl(hCamera, LuCamApi.START_STREAMING, 0) <> 1 Then
                MsgBox("Could not start the stream. Error " & Str(LuCamApi.LucamGetLastError()))
                Exit Sub
            End If
            Streaming = True
            BtnStartStream.Text = "Stop stream"
        Else
            ' The stop branch halts the stream, then removes the callback by the id saved at
            ' start.
            LuCamApi.LucamStreamVideoControl(hCamera, LuCamApi.STOP_STREAMING, 0)
            LuCamApi.LucamRemoveRgbPreviewCallback(hCamera, CallbackId)
            Streaming = False
            BtnStartStream.Text = "Start stream"
        End If
    End Sub

    ' Takes a snapshot in the camera's format and settings, converts it to RGB24 into BitmapFrame
    ' and shows it in DialogCaptured.
    Private Sub BtnSnap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSnap.Click
        Dim snap As LuCamApi.LUCAM_SNAPSHOT
        Dim conversion As LuCamApi.LUCAM_CONVERSION
        Dim flags As Integer
        Dim numbytes As Integer

        ' FrameFormat and FrameRate are filled here, so the snapshot uses the format the camera
        ' has now.
        If LuCamApi.LucamGetFormat(hCamera, FrameFormat, FrameRate) <> 1 Then
            MsgBox("Could not get format.")
            Exit Sub
        End If
        ' The snapshot takes the camera's current exposure and gain. The flags that come back are
        ' not used.
        LuCamApi.LucamGetProperty(hCamera, LuCamApi.LUCAM_PROP_EXPOSURE, snap.exposure, flags)
        LuCamApi.LucamGetProperty(hCamera, LuCamApi.LUCAM_PROP_GAIN, snap.gain, flags)
        snap.format = FrameFormat
        snap.timeout = 5000
        snap.shutterType = LuCamApi.LUCAM_SHUTTER_TYPE_GLOBAL

        ' MyFrame gets 2 bytes per pixel, so a 16-bit frame fits, and BitmapFrame gets 3 bytes per
        ' pixel for RGB24. For 320 x 240, that is 76800 pixels, 153600 raw bytes and 230400 RGB
        ' bytes.
        numbytes = FrameFormat.width * FrameFormat.height
        ReDim MyFrame(numbytes * 2 - 1)
        ReDim BitmapFrame(numbytes * 3 - 1)
        If LuCamApi.LucamTakeSnapshot(hCamera, snap, MyFrame(0)) <> 1 Then
            MsgBox("Could not take the snapshot. Error " & Str(LuCamApi.LucamGetLastError()))
            Exit Sub
        End If

        conversion.CorrectionMatrix = LuCamApi.LUCAM_CM_FLUORESCENT
        conversion.DemosaicMethod = LuCamApi.LUCAM_DM_HIGHER_QUALITY
        LuCamApi.LucamConvertFrameToRgb24(hCamera, BitmapFrame, MyFrame, FrameFormat.width, FrameFormat.height, FrameFormat.pixelFormat, conversion)
        ' Invalidate makes the dialog repaint from the new BitmapFrame even when it is already
        ' visible.
        DialogCaptured.DefInstance.Show()
        DialogCaptured.DefInstance.Invalidate()
    End Sub

    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Streaming Then
            ' Closing mid-stream reuses the button's stop branch. Then the camera is closed and
            ' the handle cleared.
            BtnStartStream_Click(BtnStartStream, New System.EventArgs())
        End If
        If hCamera <> 0 Then
            LuCamApi.LucamCameraClose(hCamera)
        End If
        hCamera = 0
    End Sub
End Class
