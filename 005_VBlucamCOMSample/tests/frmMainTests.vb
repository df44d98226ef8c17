Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LUCAMAPICOMLib
Imports Xunit

''' <summary>
''' Each test drives the form and also holds its own COM object for checks. Dispose clicks Close
''' Camera through Answer, so a "Camera not opened." box left by a test that already closed the
''' camera cannot block, then closes the form.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    Private ReadOnly form As New frmMain
    Private ReadOnly camera As New lucamCOMClass

    Public Sub New()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer(AddressOf form.cmdCloseCamera.PerformClick)
        form.Close()
    End Sub

    Private Function Open() As Integer
        ' Open clicks Open Camera expecting no box, then opens camera 1 on the test's object to
        ' get a handle for checks.
        Assert.Empty(Answer(AddressOf form.cmdOpenCamera.PerformClick))
        Return camera.CameraOpen(1)
    End Function

    Private Class FrameCounter
        Implements IlucamCOMStreamingCallback
        Public Frames As Integer
        ''' <summary>
        ''' Interlocked keeps the count exact if the callback runs off the test thread.
        ''' </summary>
        Public Sub StreamingCallback(ByVal context As Integer, ByVal data As Integer, ByVal len As UInteger) Implements IlucamCOMStreamingCallback.StreamingCallback
            Threading.Interlocked.Increment(Frames)
        End Sub
    End Class

    <Fact>
    Public Sub OpenAndCloseCameraSayWhenTheyCannot()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "0")
        Assert.Equal({"There are no cameras attached to the computer."}, Answer(AddressOf form.cmdOpenCamera.PerformClick))
        ' Set back to 2 so the rest of the test finds a camera.
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        Dim handle As Integer = Open()
        ' A second open is refused while the form holds the camera.
        Assert.Equal({"Camera already opened."}, Answer(AddressOf form.cmdOpenCamera.PerformClick))
        Assert.Empty(Answer(AddressOf form.cmdCloseCamera.PerformClick))
        Dim width, height As Integer
        ' After the form closes the camera, the test's own handle fails too.
        Assert.False(camera.GetResolutionSize(handle, width, height))
        Assert.Equal({"Camera not opened."}, Answer(AddressOf form.cmdCloseCamera.PerformClick))
    End Sub

    <Fact>
    Public Sub PreviewStreamsAndShowsTheExposureUntilStopped()
        Dim handle As Integer = Open()
        Dim counter As New FrameCounter
        Dim id As Integer = camera.AddStreamingCallback(handle, counter, 0)
        form.cmdStartPreview.PerformClick()
        ' The slider counts exposure in hundredths, so 1000 stands for an exposure of 10.
        Assert.Equal(1000, form.TrackBarExposure.Value)
        Assert.Equal("10", form.txtExposure.Text)
        Pump(400)
        Assert.True(counter.Frames > 0)
        Assert.Empty(Answer(AddressOf form.cmdStopPreview.PerformClick))
        Dim stopped As Integer = counter.Frames
        Pump(300)
        Assert.Equal(stopped, counter.Frames)
        camera.RemoveStreamingCallback(handle, id)
    End Sub

    <Fact>
    Public Sub TheSliderSetsTheExposure()
        Dim handle As Integer = Open()
        form.TrackBarExposure.Value = 2550
        ' As a drag of the slider does.
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TrackBarExposure, {EventArgs.Empty})
        Dim exposure As Single
        camera.GetProperty(handle, LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, exposure, 0)
        ' 2550 / 100 = 25.5 reaches the camera, the text box and the slider alike.
        Assert.Equal(25.5F, exposure)
        Assert.Equal("25.5", form.txtExposure.Text)
        Assert.Equal(2550, form.TrackBarExposure.Value)
    End Sub

    <Fact>
    Public Sub GetFormatAndResolutionShowTheCamerasFormat()
        Dim handle As Integer = Open()
        Dim format As LUCAM_FRAME_FORMAT_COM
        ' Fields left unset stay 0, which is why yOffset reads 0 and the pixel format reads back
        ' as LUCAM_PF_8.
        format.xOffset = 64 : format.width = 640 : format.height = 480
        format.subSample_binning_X = 2 : format.subSample_binning_Y = 2
        Assert.True(camera.SetFormat(handle, format, 15))
        Dim said As List(Of String) = Answer(AddressOf form.cmdGetFormat.PerformClick)
        Assert.Equal("BinningX:2" & vbCrLf & "BinningY:2" & vbCrLf & "flagsX:0" & vbCrLf & "flagsY:0" & vbCrLf & "height:480" & vbCrLf &
                     "pixelFormat:LUCAM_PF_8" & vbCrLf & "Width:640" & vbCrLf & "xOffset:64" & vbCrLf & "yOffset:0" & vbCrLf, said.Single())
        ' The resolution is the size divided by the binning: 640 / 2 = 320 and 480 / 2 = 240.
        Assert.Equal({"Width:320 Height:240"}, Answer(AddressOf form.cmdGetCurrentResolution.PerformClick))
    End Sub

    <Fact>
    Public Sub TakeImageSavesAVideoFrameToThePath()
        Open()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "takeimage.bmp")
        ' Deleting first means the bitmap read below can only be the one this click wrote.
        File.Delete(path)
        form.txtPath.Text = path
        Assert.Equal({"Capture done. Image was save to disk: " & path}, Answer(AddressOf form.cmdTakeImage.PerformClick))
        Using image As New Bitmap(path)
            Assert.Equal(New Size(1280, 1024), image.Size)
            Dim pixel As Color = image.GetPixel(300, 200)
            ' Equal R, G and B show the grey frame saved as grey. A differing neighbour rules out
            ' a blank image.
            Assert.True(pixel.R = pixel.G AndAlso pixel.G = pixel.B)
            Assert.NotEqual(pixel, image.GetPixel(320, 200))
        End Using
    End Sub

    <Fact>
    Public Sub TakeImageOfA16BitFrameSavesTheSamePictureAsAn8BitOne()
        Dim paths As New List(Of String)
        ' The same 32 x 24 frame is captured in 16 bits, then 8 bits, and the saved pictures must
        ' agree pixel for pixel.
        For Each pixelFormat In {LUCAM_PIXEL_FORMAT.LUCAM_PF_16, LUCAM_PIXEL_FORMAT.LUCAM_PF_8}
            ' Opened again, the camera's video starts again from its first frame.
            Dim handle As Integer = Open()
            Dim format As LUCAM_FRAME_FORMAT_COM
            format.width = 32 : format.height = 24 : format.pixelFormat = pixelFormat
            format.subSample_binning_X = 1 : format.subSample_binning_Y = 1
            Assert.True(camera.SetFormat(handle, format, 15))
            ' The 16-bit picture goes to takeimage0.bmp and the 8-bit one to takeimage1.bmp, so
            ' paths(0) is the 16-bit one.
            paths.Add(IO.Path.Combine(IO.Path.GetTempPath(), "takeimage" & paths.Count & ".bmp"))
            form.txtPath.Text = paths.Last()
            Assert.Equal({"Capture done. Image was save to disk: " & paths.Last()}, Answer(AddressOf form.cmdTakeImage.PerformClick))
            ' The camera is closed each pass so the next Open raises no "Camera already opened."
            ' box.
            form.cmdCloseCamera.PerformClick()
        Next
        Using image16 As New Bitmap(paths(0)), image8 As New Bitmap(paths(1))
            For Each point In {New Point(0, 0), New Point(1, 0), New Point(2, 0), New Point(17, 9), New Point(31, 23)}
                Assert.Equal(image8.GetPixel(point.X, point.Y), image16.GetPixel(point.X, point.Y))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TakeSnapshotSavesTheCamerasSnapshot()
        Dim handle As Integer = Open()
        ' The reference snapshot below uses this same exposure and the camera's current format, so
        ' it must match the saved file.
        camera.SetProperty(handle, LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, 5, 0)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "snapshot.bmp")
        File.Delete(path)
        form.txtPath.Text = path
        Assert.Equal({"Capture done. Image was save to disk: " & path}, Answer(AddressOf form.ButtonSnapshot.PerformClick))

        Dim snap As LUCAM_SNAPSHOT_COM
        Dim rate As Single
        camera.GetFormat(handle, snap.format, rate)
        snap.exposure = 5
        snap.globalGain = 1
        ' The buffer holds 1280 * 1024 bytes, one per pixel of the full sensor. The address is
        ' passed as an Integer because TakeSnapshot takes it that way.
        Dim frame As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(1280 * 1024)
        Assert.True(camera.TakeSnapshot(handle, snap, frame.ToInt32()))
        Using image As New Bitmap(path)
            For Each point In {New Point(0, 0), New Point(300, 200), New Point(1279, 1023)}
                Dim expected As Byte = Runtime.InteropServices.Marshal.ReadByte(frame, point.Y * 1280 + point.X)
                ' Each grey byte appears in the saved bitmap as equal R, G and B.
                Assert.Equal(Color.FromArgb(expected, expected, expected), image.GetPixel(point.X, point.Y))
            Next
        End Using
        Runtime.InteropServices.Marshal.FreeHGlobal(frame)
    End Sub
End Class
