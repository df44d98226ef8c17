Imports System.Drawing
Imports Xunit

Public Class Form1Tests
    Implements IDisposable

    ' The callback reaches the form through DefInstance, as the program does.
    Private ReadOnly form As Form1 = Form1.DefInstance
    Private ReadOnly camera As Integer

    Public Sub New()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        form.Show()
        ' Pump lets the form's load run before the test opens its own handle.
        Pump(100)
        camera = LucamCameraOpen(1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DialogCaptured.DefInstance.Close()
        form.Close()
    End Sub

    <Fact>
    Public Sub StartStreamCountsTheFramesUntilTheNextClick()
        form.BtnStartStream.PerformClick()
        Pump(600)
        ' Within 600 ms, the label should count more than 2 frames.
        Assert.True(CInt(form.LabelFrameCount.Text) > 2)
        form.BtnStartStream.PerformClick()
        Assert.Equal("Start stream", form.BtnStartStream.Text)
        ' The first 200 ms lets any frame still in flight land before the count is recorded.
        Pump(200)
        Dim stopped As String = form.LabelFrameCount.Text
        Pump(300)
        Assert.Equal(stopped, form.LabelFrameCount.Text)

        form.Close()
        Dim format As LUCAM_FRAME_FORMAT
        ' Closing the form stopped the stream and closed the camera, so the saved handle fails.
        Assert.Equal(0, LucamGetFormat(camera, format, 0))
    End Sub

    <Fact>
    Public Sub TheCallbackMarksNoMoreThanTheFramesBytes()
        ' The callback is called directly with a 16-byte frame inside a zeroed 32-byte block. The
        ' count goes from 20 to 21, byte 15 becomes FF, and byte 16 stays 0.
        FrameCount = 20
        Dim frame As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(32)
        For i = 0 To 31
            Runtime.InteropServices.Marshal.WriteByte(frame, i, 0)
        Next
        PreviewCallback(0, frame, 16, 0)
        Assert.Equal(" 21", form.LabelFrameCount.Text)
        Assert.Equal(CByte(&HFF), Runtime.InteropServices.Marshal.ReadByte(frame, 15))
        Assert.Equal(CByte(0), Runtime.InteropServices.Marshal.ReadByte(frame, 16))
        Runtime.InteropServices.Marshal.FreeHGlobal(frame)
    End Sub

    <Fact>
    Public Sub SnapShowsTheCamerasFrameInTheDialog()
        Dim format As LUCAM_FRAME_FORMAT
        ' The format is a 320 x 240 window at offset 480, 100, so the snap's buffers are sized
        ' from it.
        format.width = 320 : format.height = 240 : format.xOffset = 480 : format.yOffset = 100
        format.subSampleX = 1 : format.subSampleY = 1
        Assert.Equal(1, LucamSetFormat(camera, format, 15))
        form.BtnSnap.PerformClick()
        Pump(500)

        Dim dialog As DialogCaptured = DialogCaptured.DefInstance
        Assert.True(dialog.Visible)
        ' The dialog's client origin on screen is the corner the frame is drawn from.
        Dim origin As Point = dialog.PointToScreen(Point.Empty)
        Using screen As New Bitmap(320, 240)
            Using g As Graphics = Graphics.FromImage(screen)
                g.CopyFromScreen(origin, Point.Empty, screen.Size)
            End Using
            ' The DIB is bottom-up: the frame's first row is drawn at the bottom.
            For Each p In {New Point(0, 0), New Point(100, 50), New Point(319, 239)}
                ' The frame is grey, so the red byte of each RGB triple gives the level the screen
                ' pixel must show.
                Dim level As Byte = BitmapFrame((p.Y * 320 + p.X) * 3)
                Assert.Equal(Color.FromArgb(level, level, level), screen.GetPixel(p.X, 239 - p.Y))
            Next
        End Using
        Dim snap As LUCAM_SNAPSHOT
        snap.exposure = 10 : snap.gain = 1 : snap.format = format
        Dim frame(320 * 240 - 1) As Byte
        LucamTakeSnapshot(camera, snap, frame(0))
        ' Stepping by 997 through 76800 bytes checks 78 pixels, indices 0 to 76569.
        For i = 0 To frame.Length - 1 Step 997
            Assert.Equal(frame(i), BitmapFrame(3 * i))
        Next
        ' Two converted pixels must differ, which rules out a blank frame.
        Assert.NotEqual(BitmapFrame(0), BitmapFrame(3 * 100))
    End Sub
End Class
