Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Module-level state shared with the forms; FrameFormat supplies the width and height
''' DialogCaptured draws with.
''' </summary>
Module VBSampleModule

    '--------------------------------------------
    ' Declare your variables
    '--------------------------------------------

    ' Declare a lpFrameFormat to retrieve your stream or snapshot frame format
    Public FrameFormat As LuCamApi.LUCAM_FRAME_FORMAT

    ' Declare a byte array that will contain your converted image data
    '  (look at Form1.BtnStartStream_Click() and Form1.BtnSnap_Click() to get a convenient size)
    Public ConvertedFrame() As Byte

    ' Used if you want to keep track on the AddBuffer function
    '  (look at the StartStreamCallback sub to see how it used)
    Public FrameCount As Integer
    Public FrameRate As Single

    '--------------------------------------------
    ' Declare your delegate
    '--------------------------------------------

    ' This delegate will be defined as a function pointer to a preview or a stream function
    '  (see below)
    Public MyPreviewCallback As CallbackDelegate

    '--------------------------------------------------------------------------------------
    ' Preview callback declaration
    ' Sample code showing how to make a callback to be called when a stream callback is made
    '  from the SDK and how to pass two custom parameters to this function
    '--------------------------------------------------------------------------------------
    ' [USER]
    ' The following code can be modified by the user to fit his needs
    ' (and be removed in the case of a snapshot as well as the Form1_Callback that
    ' you can find in the form code, and the delegate in the declaration above)
    '
    ' Note:
    ' - The ByRef qualifiers allows you to pass your first custom parameter as a pointer
    '  from the StartStream function. Then it is automatically converted to an integer
    '  automatically when the delegate is called, so do not forget to convert it back to its
    '  original type in the function you call
    '-----------------------------------------------------------------------------------------
    Public Sub PreviewCallback(ByRef pContext As Integer, ByVal pData As IntPtr, ByVal dataLength As Integer, ByVal unused As Integer) 'where length is the data size (in bytes)
        '---------------------------------------------------------
        ' Your code starts here!
        '---------------------------------------------------------


        ' Here is a demo callback code
        ' we set the first FrameCount bytes of pData to a desired value
        Dim i As Integer
        Dim desiredValue As Byte = &HFF
        ' The count is raised before writing, so the first frame gets one byte overwritten and the
        ' tenth frame ten.
        FrameCount = FrameCount + 1
        ' Str puts a leading space before a positive number, e.g. 12 shows as " 12".
        Form1.DefInstance.LabelFrameCount.Text = Str(FrameCount)

        ' i starts at 0, so the loop sets bytes 0 through FrameCount - 1 of pData, writing into
        ' the frame buffer in place, and stops at the end of its dataLength bytes.
        While (i < FrameCount) AndAlso (i < dataLength)
            ' Set values
            Marshal.WriteByte(pData, i, desiredValue)
            i = i + 1
        End While

    End Sub

End Module
