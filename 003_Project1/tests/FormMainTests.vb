Imports System.Reflection
Imports Xunit

Public Class FormMainTests
    Implements IDisposable

    Private ReadOnly form As New FormMain

    Public Sub New()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        form.Show()
        Pump(100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not form.IsDisposed Then form.Close()
    End Sub

    Private ReadOnly Property Handle As Integer
        Get
            Return CInt(GetType(FormMain).GetField("g_lHandle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
        End Get
    End Property

    <Fact>
    Public Sub ConnectFillsTheBoxesFromTheCameraAndDisconnectClosesIt()
        Assert.Empty(Answer(AddressOf form.CommandConnect.PerformClick))
        Assert.Equal("Disconnect", form.CommandConnect.Text)
        Assert.Equal(" 1280", form.TextCamWidth.Text)
        Assert.Equal(" 1024", form.TextCamHeight.Text)
        Assert.Equal(" 10", form.TextCamExposure.Text)
        Assert.True(form.CommandPreview.Enabled)
        Dim opened As Integer = Handle

        form.CommandConnect.PerformClick()
        Assert.Equal("Connect", form.CommandConnect.Text)
        Assert.False(form.TextCamWidth.Enabled)
        Dim format As LuCamApi.LUCAM_FRAME_FORMAT
        Assert.Equal(0, LuCamApi.LucamGetFormat(opened, format, 0))
    End Sub

    <Fact>
    Public Sub ConnectWithNoCameraSaysSo()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "0")
        Assert.Equal({"No cameras present."}, Answer(AddressOf form.CommandConnect.PerformClick))
        Assert.Equal("Connect", form.CommandConnect.Text)
    End Sub
End Class
