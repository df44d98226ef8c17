Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The constructor sets LUCAM_CAMERAS before the form shows, and Pump(100) lets its load and first
''' paint run.
''' </summary>
Public Class FormMainTests
    Implements IDisposable

    Private ReadOnly form As New FormMain

    Public Sub New()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        form.Show()
        Pump(100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' One test closes the form itself, so Dispose closes it only if it is still open.
        If Not form.IsDisposed Then form.Close()
    End Sub

    Private ReadOnly Property Handle As Integer
        Get
            ' This reads the form's private g_lHandle field, so checks use the very handle the
            ' form opened. If the field is renamed, GetField returns Nothing and this line throws.
            Return CInt(GetType(FormMain).GetField("g_lHandle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
        End Get
    End Property

    <Fact>
    Public Sub ConnectFillsTheBoxesFromTheCameraAndDisconnectClosesIt()
        ' An empty answer means the connect click raised no message box. The boxes show numbers
        ' with a leading space, so the compares include it.
        Assert.Empty(Answer(AddressOf form.CommandConnect.PerformClick))
        Assert.Equal("Disconnect", form.CommandConnect.Text)
        Assert.Equal(" 1280", form.TextCamWidth.Text)
        Assert.Equal(" 1024", form.TextCamHeight.Text)
        Assert.Equal(" 10", form.TextCamExposure.Text)
        Assert.True(form.CommandPreview.Enabled)
        ' The handle is saved before disconnecting so it can be probed after the camera is closed.
        Dim opened As Integer = Handle

        form.CommandConnect.PerformClick()
        Assert.Equal("Connect", form.CommandConnect.Text)
        Assert.False(form.TextCamWidth.Enabled)
        Dim format As LuCamApi.LUCAM_FRAME_FORMAT
        ' A 0 from LucamGetFormat on the old handle shows that disconnect closed the camera.
        Assert.Equal(0, LuCamApi.LucamGetFormat(opened, format, 0))
    End Sub

    <Fact>
    Public Sub ConnectWithNoCameraSaysSo()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "0")
        Assert.Equal({"No cameras present."}, Answer(AddressOf form.CommandConnect.PerformClick))
        Assert.Equal("Connect", form.CommandConnect.Text)
    End Sub

    <Fact>
    Public Sub UpdateSetsTheCameraAndRefreshReadsItBack()
        form.CommandConnect.PerformClick()
        form.TextCamWidth.Text = "640"
        form.TextCamHeight.Text = "480"
        form.TextCamXOffset.Text = "320"
        form.TextCamYOffset.Text = "240"
        form.TextCamExposure.Text = "50"
        form.TextCamGain.Text = "1.5"
        Assert.Empty(Answer(AddressOf form.CommandUpdate.PerformClick))
        ' Blanking width and exposure before Refresh proves the values come back from the camera,
        ' not left over in the boxes.
        form.TextCamWidth.Text = ""
        form.TextCamExposure.Text = ""
        form.CommandRefresh.PerformClick()
        Assert.Equal(" 640", form.TextCamWidth.Text)
        Assert.Equal(" 240", form.TextCamYOffset.Text)
        Assert.Equal(" 50", form.TextCamExposure.Text)
        Assert.Equal(" 1.5", form.TextCamGain.Text)

        ' 2000 is wider than the 1280 that connect reported, so setting the format fails.
        form.TextCamWidth.Text = "2000"
        Assert.Equal({"Could not set format."}, Answer(AddressOf form.CommandUpdate.PerformClick))
    End Sub

    <Fact>
    Public Sub PreviewStreamsUntilStopped()
        form.CommandConnect.PerformClick()
        Dim frames As Integer
        ' Interlocked keeps the count exact if the callback runs off the test thread.
        Dim counter As CallbackDelegate = Sub(ByRef context As Integer, data As IntPtr, length As Integer, unused As Integer) Threading.Interlocked.Increment(frames)
        ' This callback is added straight to the form's camera handle, so counted frames show the
        ' form's stream is running.
        Dim id As Integer = LuCamApi.LucamAddRgbPreviewCallback(Handle, counter, 0, LuCamApi.LUCAM_PF_24)

        form.CommandPreview.PerformClick()
        Assert.Equal("Stop", form.CommandPreview.Text)
        Assert.True(form.CheckFlipVertical.Enabled)
        Pump(400)
        Assert.True(frames > 0)

        form.CommandPreview.PerformClick()
        Assert.Equal("Preview", form.CommandPreview.Text)
        Assert.False(form.CheckFlipVertical.Enabled)
        ' After Stop, the count must stay frozen for 300 ms.
        Dim stopped As Integer = frames
        Pump(300)
        Assert.Equal(stopped, frames)
        LuCamApi.LucamRemoveRgbPreviewCallback(Handle, id)
    End Sub

    <Fact>
    Public Sub DisconnectWhilePreviewingStopsThePreviewFirst()
        form.CommandConnect.PerformClick()
        form.CommandPreview.PerformClick()
        ' Disconnecting mid-preview raises no box and resets the preview controls. Reconnecting
        ' and previewing again then works.
        Assert.Empty(Answer(AddressOf form.CommandConnect.PerformClick))
        Assert.Equal("Preview", form.CommandPreview.Text)
        Assert.False(form.CheckFlipHorizontal.Enabled)

        form.CommandConnect.PerformClick()
        form.CommandPreview.PerformClick()
        Assert.Equal("Stop", form.CommandPreview.Text)
    End Sub

    <Fact>
    Public Sub BothFlipBoxesMirrorTheFramesBothWays()
        form.CommandConnect.PerformClick()
        ' The boxes hold the full 1280 x 1024 sensor at 0,0, matching the format Snapshot uses.
        form.TextCamWidth.Text = "1280"
        form.TextCamHeight.Text = "1024"
        form.TextCamXOffset.Text = "0"
        form.TextCamYOffset.Text = "0"
        form.CommandPreview.PerformClick()
        Dim before() As Byte = Snapshot()

        ' As a click does.
        form.CheckFlipHorizontal.CheckState = CheckState.Checked
        form.CheckFlipVertical.CheckState = CheckState.Checked
        Dim flipping As Single
        LuCamApi.LucamGetProperty(Handle, LuCamApi.LUCAM_PROP_FLIPPING, flipping, 0)
        ' With both boxes checked, the camera's flipping property reads 3.
        Assert.Equal(3.0F, flipping)
        Dim after() As Byte = Snapshot()
        For Each point In {(0, 0), (100, 7), (1279, 1023), (640, 500)}
            ' Mirrored both ways, pixel (x, y) after equals pixel (1279 - x, 1023 - y) before. For
            ' (100, 7), index 7 * 1280 + 100 = 9060 after must equal index 1016 * 1280 + 1179 =
            ' 1301659 before.
            Assert.Equal(before((1023 - point.Item2) * 1280 + 1279 - point.Item1), after(point.Item2 * 1280 + point.Item1))
        Next
        ' A uniform frame would pass the loop trivially.
        Assert.NotEqual(before(0), after(0))
    End Sub

    <Fact>
    Public Sub ClosingTheFormStopsThePreviewAndClosesTheCamera()
        form.CommandConnect.PerformClick()
        form.CommandPreview.PerformClick()
        Dim opened As Integer = Handle
        form.Close()
        Dim format As LuCamApi.LUCAM_FRAME_FORMAT
        ' Closing the form alone must stop the preview and close the camera, so the saved handle
        ' no longer answers.
        Assert.Equal(0, LuCamApi.LucamGetFormat(opened, format, 0))
    End Sub

    ' A full-sensor 8-bit snapshot with the camera's current flipping.
    Private Function Snapshot() As Byte()
        Dim snap As LuCamApi.LUCAM_SNAPSHOT
        snap.exposure = 10
        snap.gain = 1
        snap.format.width = 1280
        snap.format.height = 1024
        snap.format.subSampleX = 1
        snap.format.subSampleY = 1
        ' The buffer holds one byte per pixel for the 8-bit frame. frame(0) passes its start.
        Dim frame(1280 * 1024 - 1) As Byte
        Assert.Equal(1, LuCamApi.LucamTakeSnapshot(Handle, snap, frame(0)))
        Return frame
    End Function
End Class
