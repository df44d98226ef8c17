''' <summary>
''' Drives a camera through the LUCAMAPICOMLib COM object from a Windows form: it opens the first
''' camera, previews video into a panel, sets exposure from a trackbar, reports format and
''' resolution, and captures one frame, converts it to RGB24 and saves it to the path in txtPath.
''' The COM object is created once on Load, and the open and close buttons keep camHandle and
''' isCameraOpened in step. Every other handler checks isCameraOpened before it touches the camera,
''' so Open Camera must come first. Both capture handlers allocate unmanaged buffers and free them
''' before returning, whether the capture succeeds or fails.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Single API object created in frmMain_Load; every handler calls the camera through it, so no
    ''' button works before Load has run.
    ''' </summary>
    Dim apiObj As LUCAMAPICOMLib.lucamCOMClass
    ''' <summary>
    ''' Handle returned by CameraOpen; it is meaningful only while isCameraOpened is True and is
    ''' passed to every per-camera call.
    ''' </summary>
    Dim camHandle As Integer
    ''' <summary>
    ''' Window that receives the preview stream; set only when the preview starts, from pnlPreview.
    ''' </summary>
    Dim handleWindow As IntPtr
    ''' <summary>
    ''' Gate checked by every camera handler; only cmdOpenCamera_Click sets it True and only
    ''' cmdCloseCamera_Click clears it.
    ''' </summary>
    Dim isCameraOpened As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Creates the API object that all later handlers share and marks the camera as closed.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isCameraOpened = False
        apiObj = New LUCAMAPICOMLib.lucamCOMClass
    End Sub

    ''' <summary>
    ''' Opens camera number 1 when at least one camera is attached. A second click while open only
    ''' shows a message, so the open handle is never overwritten.
    ''' </summary>
    Private Sub cmdOpenCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenCamera.Click
        If isCameraOpened = False Then
            If (apiObj.NumCameras() > 0) Then
                camHandle = apiObj.CameraOpen(1)
                ' A zero handle means the open failed; the flag then stays False and no message is
                ' shown, so the user can simply click again.
                isCameraOpened = (camHandle <> 0)
            Else
                MsgBox("There are no cameras attached to the computer.")
            End If
        Else
            MsgBox("Camera already opened.")
        End If
    End Sub

    ''' <summary>
    ''' The flag is cleared whatever CameraClose returns, so later handlers treat the camera as
    ''' closed even if the close call failed.
    ''' </summary>
    Private Sub cmdCloseCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseCamera.Click
        If isCameraOpened = True Then
            apiObj.CameraClose(camHandle)
            isCameraOpened = False
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

    ''' <summary>
    ''' Starts windowed streaming into pnlPreview, then reads the current exposure so the slider and
    ''' text box start from the camera's value. The result of StreamVideoControl is not checked
    ''' here.
    ''' </summary>
    Private Sub cmdStartPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartPreview.Click
        Dim exposure As Single
        Dim flags As Integer
        If isCameraOpened = True Then
            handleWindow = pnlPreview.Handle
            apiObj.StreamVideoControl(camHandle, LUCAMAPICOMLib.LUCAM_STREAMING_MODE.LUCAM_WINDOWED_MODE, handleWindow.ToInt32)

            apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, exposure, flags)
            ' The trackbar holds exposure times 100 as an integer, so an exposure of 12.5 sets the
            ' slider to 1250; the product must lie within the trackbar's Minimum and Maximum for
            ' the assignment to succeed.
            TrackBarExposure.Value = CInt(exposure * 100)
            txtExposure.Text = exposure.ToString
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

    ''' <summary>
    ''' Stopping switches the stream mode to LUCAM_NONE with a zero window. When the camera is not
    ''' open it does nothing, and unlike the other handlers it shows no message.
    ''' </summary>
    Private Sub cmdStopPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopPreview.Click
        If isCameraOpened = True Then
            If apiObj.StreamVideoControl(camHandle, LUCAMAPICOMLib.LUCAM_STREAMING_MODE.LUCAM_NONE, 0) = False Then
                MsgBox("Could not stop preview.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the slider position back to exposure by dividing by 100 (1250 becomes 12.5), sends
    ''' it to the camera, then reads it back.
    ''' </summary>
    Private Sub TrackBarExposure_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarExposure.Scroll
        If isCameraOpened = True Then
            Dim flags As Integer
            Dim exposure As Single
            exposure = TrackBarExposure.Value / 100.0F

            If apiObj.SetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, exposure, 0) = False Then
                MsgBox("Could not set property.")
            End If
            ' The read-back runs even when the set failed, so the slider and text box show what
            ' GetProperty reports rather than the requested value.
            apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, exposure, flags)
            TrackBarExposure.Value = CInt(exposure * 100)
            txtExposure.Text = exposure.ToString
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

    ''' <summary>
    ''' Shows the frame format fields that GetFormat fills in; the frame rate it returns is not
    ''' shown.
    ''' </summary>
    Private Sub cmdGetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetFormat.Click
        If isCameraOpened = True Then
            Dim refFormat As LUCAMAPICOMLib.LUCAM_FRAME_FORMAT_COM
            Dim refRate As Single
            refFormat = New LUCAMAPICOMLib.LUCAM_FRAME_FORMAT_COM

            apiObj.GetFormat(camHandle, refFormat, refRate)

            MsgBox("BinningX:" + refFormat.subSample_binning_X.ToString + vbCrLf + _
                   "BinningY:" + refFormat.subSample_binning_Y.ToString + vbCrLf + _
                   "flagsX:" + refFormat.flagsX.ToString + vbCrLf + _
                   "flagsY:" + refFormat.flagsY.ToString + vbCrLf + _
                   "height:" + refFormat.height.ToString + vbCrLf + _
                   "pixelFormat:" + refFormat.pixelFormat.ToString + vbCrLf + _
                   "Width:" + refFormat.width.ToString + vbCrLf + _
                   "xOffset:" + refFormat.xOffset.ToString + vbCrLf + _
                   "yOffset:" + refFormat.yOffset.ToString + vbCrLf)
        Else
            MsgBox("Camera not opened.")
        End If

    End Sub

    ''' <summary>
    ''' Captures one video frame at the current resolution, converts it to RGB24 and saves it as a
    ''' 24-bit bitmap at txtPath.Text.
    ''' </summary>
    Private Sub cmdTakeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTakeImage.Click
        If isCameraOpened = True Then
            Dim bufferSize, lucamHeight, lucamWidth As Integer
            Dim filePath As String 'Holds the selected path to save the file.
            Dim frameBuffer As IntPtr
            Dim frameRgb24Buffer As IntPtr
            Dim conversionParams As LUCAMAPICOMLib.LUCAM_CONVERSION_COM
            Dim refFormat As LUCAMAPICOMLib.LUCAM_FRAME_FORMAT_COM
            Dim refRate As Single

            ' A failed resolution read returns before any memory is allocated, so nothing needs
            ' freeing on this path.
            If apiObj.GetResolutionSize(camHandle, lucamWidth, lucamHeight) = False Then
                MsgBox("Error getting resolution!")
                Return
            End If
            ' The pixel format read here decides the raw buffer size and is passed to the
            ' conversion step.
            apiObj.GetFormat(camHandle, refFormat, refRate)

            ' The raw frame is converted in the camera's pixel format: two bytes per pixel for
            ' LUCAM_PF_16, else one.
            bufferSize = lucamWidth * lucamHeight * 1
            ' The path is used as typed; nothing here checks that it is empty or valid before
            ' SaveImage.
            filePath = txtPath.Text


            If refFormat.pixelFormat = LUCAMAPICOMLib.LUCAM_PIXEL_FORMAT.LUCAM_PF_16 Then
                frameBuffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize * 2)
            Else
                frameBuffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize)
            End If
            ' RGB24 needs three bytes per pixel; at 640 by 480 the raw buffer is 307200 bytes
            ' (614400 for LUCAM_PF_16) and this one 921600.
            frameRgb24Buffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize * 3)

            ' Same correction matrix and demosaic method as ButtonSnapshot_Click; both are set
            ' before the take so the conversion can use them.
            conversionParams.CorrectionMatrix = LUCAMAPICOMLib.LUCAM_CORRECTION_MATRIX.LUCAM_FF_RGB2
            conversionParams.DemosaicMethod = LUCAMAPICOMLib.LUCAM_DEMOSAIC_METHOD.LUCAM_DM_HQLI

            'Take an image
            If apiObj.TakeVideo(camHandle, 1, frameBuffer.ToInt32) = False Then
                ' GetLastError is read before the buffers are freed and the message is shown, so
                ' it still reports the failed TakeVideo.
                Dim err As Integer
                err = apiObj.GetLastError
                Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
                Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
                MsgBox("Take failed:" + err.ToString)
                Return
            End If

            'Make sure the image is in RGB 24 for saving to bmp.
            If apiObj.ConvertFrameToRgb24(camHandle, frameRgb24Buffer.ToInt32, frameBuffer.ToInt32, lucamWidth, lucamHeight, refFormat.pixelFormat, conversionParams) = False Then
                'Could not convert the frome to RGB24
                Dim err As Integer
                ' Both buffers are freed here because this path returns before the shared frees at
                ' the end.
                err = apiObj.GetLastError
                Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
                Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
                MsgBox("Error converting frame to rgb 24. LucamError: " + err.ToString)
                Return
            End If

            'Save to file using Lucam API in 24 bit. The destination file saved to disk is a 24 bit bitmap.
            If apiObj.SaveImage(lucamWidth, lucamHeight, LUCAMAPICOMLib.LUCAM_PIXEL_FORMAT.LUCAM_PF_24, frameRgb24Buffer.ToInt32, filePath) = False Then
                ' A failed save reports the error but does not return, so control still reaches
                ' the frees below.
                Dim err As Integer
                err = apiObj.GetLastError
                MsgBox("Error saving file. LucamError: " + err.ToString)
            Else
                MsgBox("Capture done. Image was save to disk: " + filePath)
            End If

            ' A failed take or conversion frees both buffers and returns above; a failed save
            ' comes on to these frees.
            Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
            ' Freed after the save because SaveImage reads from this buffer.
            Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

    ''' <summary>
    ''' Nothing is shown when GetResolutionSize fails.
    ''' </summary>
    Private Sub cmdGetCurrentResolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetCurrentResolution.Click
        If isCameraOpened = True Then
            Dim lucamWidth, lucamHeight As Integer

            If apiObj.GetResolutionSize(camHandle, lucamWidth, lucamHeight) Then
                MsgBox("Width:" + lucamWidth.ToString + " Height:" + lucamHeight.ToString)
            End If
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

    ''' <summary>
    ''' Captures a frame with TakeSnapshot, using the current format, exposure and gains copied into
    ''' the snapshot settings, then converts and saves it the same way as cmdTakeImage_Click.
    ''' </summary>
    Private Sub ButtonSnapshot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSnapshot.Click
        If isCameraOpened = True Then
            Dim snapShot As LUCAMAPICOMLib.LUCAM_SNAPSHOT_COM
            Dim bufferSize As Integer
            Dim filePath As String 'Holds the selected path to save the file.
            Dim flags As Int64
            Dim frameRate As Single
            Dim frameBuffer As IntPtr
            Dim frameRgb24Buffer As IntPtr
            Dim conversionParams As LUCAMAPICOMLib.LUCAM_CONVERSION_COM

            ' GetFormat fills the snapshot's format. The frame rate is not used further.
            If apiObj.GetFormat(camHandle, snapShot.format, frameRate) = False Then
                MsgBox("Error getting camera format.")
                Return
            End If

            ' Each read below reuses flags. Any failed read aborts the snapshot before memory is
            ' allocated.
            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, snapShot.exposure, flags) = False) Then
                MsgBox("Error getting exposure.")
                Return
            End If

            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_GLOBAL_GAIN, snapShot.globalGain, flags) = False) Then
                MsgBox("Error getting gain.")
                Return
            End If

            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_COLOR_GAIN_RED, snapShot.gainRed_Mag, flags) = False) Then
                MsgBox("Error getting red gain.")
                Return
            End If

            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_COLOR_GAIN_GREEN1, snapShot.gainGrn1_Yel1, flags) = False) Then
                MsgBox("Error getting green 1 gain.")
                Return
            End If

            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_COLOR_GAIN_GREEN2, snapShot.gainGrn2_Yel2, flags) = False) Then
                MsgBox("Error getting green 2 gain.")
                Return
            End If

            If (apiObj.GetProperty(camHandle, LUCAMAPICOMLib.LUCAM_PROPERTY.LUCAM_PROP_COLOR_GAIN_BLUE, snapShot.gainBlue_Cyan, flags) = False) Then
                MsgBox("Error getting blue gain.")
                Return
            End If

            ' The remaining snapshot fields are set explicitly: a global shutter type, a timeout
            ' of 3000, and zero for delays, reserved fields, hardware trigger, strobe and
            ' last-frame buffering.
            snapShot.bufferLastFrame = 0
            snapShot.exposureDelay = 0.0F
            snapShot.flReserved1 = 0.0F
            snapShot.flReserved2 = 0.0F
            snapShot.shutterType = LUCAMAPICOMLib.LUCAM_SHUTTER_TYPE.LUCAM_SHUTTER_TYPE_GLOBAL
            snapShot.strobeDelay = 0.0F
            snapShot.timeout = 3000.0F
            snapShot.ulReserved1 = 0
            snapShot.ulReserved2 = 0
            snapShot.useHwTrigger = 0
            snapShot.useStrobe_strobeFlags = 0

            ' The size comes from the format divided by binning, not from GetResolutionSize. The /
            ' operator works in Double from left to right and the result is converted to Integer:
            ' width 1280, binning 2, height 1024, binning 2 gives 1280/2*1024/2 = 327680 pixels.
            bufferSize = snapShot.format.width / snapShot.format.subSample_binning_X * snapShot.format.height / snapShot.format.subSample_binning_Y
            filePath = txtPath.Text

            ' Raw buffer uses two bytes per pixel for LUCAM_PF_16 and one otherwise; the RGB24
            ' buffer below uses three.
            If snapShot.format.pixelFormat = LUCAMAPICOMLib.LUCAM_PIXEL_FORMAT.LUCAM_PF_16 Then
                frameBuffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize * 2)
            Else
                frameBuffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize)
            End If

            frameRgb24Buffer = Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize * 3)

            'Take an image
            If apiObj.TakeSnapshot(camHandle, snapShot, frameBuffer.ToInt32) = False Then
                ' Here the buffers are freed before GetLastError is read, which is the reverse of
                ' the order in cmdTakeImage_Click.
                Dim err As Integer
                Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
                Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
                err = apiObj.GetLastError
                MsgBox("Snapshot failed:" + err.ToString)
                Return
            End If

            conversionParams.CorrectionMatrix = LUCAMAPICOMLib.LUCAM_CORRECTION_MATRIX.LUCAM_FF_RGB2
            conversionParams.DemosaicMethod = LUCAMAPICOMLib.LUCAM_DEMOSAIC_METHOD.LUCAM_DM_HQLI


            'Make sure the image is in RGB 24 for saving to bmp.
            If apiObj.ConvertFrameToRgb24(camHandle, frameRgb24Buffer.ToInt32, frameBuffer.ToInt32, CInt(snapShot.format.width / snapShot.format.subSample_binning_X), CInt(snapShot.format.height / snapShot.format.subSample_binning_Y), snapShot.format.pixelFormat, conversionParams) = False Then
                'Could not convert the frome to RGB24
                Dim err As Integer
                ' The width and height passed to the conversion are the binned sizes rounded with
                ' CInt, so they match the pixel count used for the buffers.
                Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
                Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
                err = apiObj.GetLastError
                MsgBox("Error converting frame to rgb 24. LucamError: " + err.ToString)
                Return
            End If

            'Save to file using Lucam API in 24 bit. The destination file saved to disk is a 24 bit bitmap.
            If apiObj.SaveImage(CInt(snapShot.format.width / snapShot.format.subSample_binning_X), CInt(snapShot.format.height / snapShot.format.subSample_binning_Y), LUCAMAPICOMLib.LUCAM_PIXEL_FORMAT.LUCAM_PF_24, frameRgb24Buffer.ToInt32, filePath) = False Then
                ' Unlike cmdTakeImage_Click, a failed save frees both buffers and returns here
                ' instead of falling through to the final frees.
                Dim err As Integer
                Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
                Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
                err = apiObj.GetLastError
                MsgBox("Error saving file. LucamError: " + err.ToString)
                Return
            End If
            ' The success message is shown before the buffers are freed.
            MsgBox("Capture done. Image was save to disk: " + filePath)

            ' Reached only after a successful save; each failure path above has already freed both
            ' buffers.
            Runtime.InteropServices.Marshal.FreeHGlobal(frameBuffer)
            Runtime.InteropServices.Marshal.FreeHGlobal(frameRgb24Buffer)
        Else
            MsgBox("Camera not opened.")
        End If
    End Sub

End Class
