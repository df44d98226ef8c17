Imports Xunit

''' <summary>
''' Each test gets its own shown Form1. Dispose closes it and puts LUCAM_CAMERAS back to "2",
''' because the second test lowers it to "1" and then "0".
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As New Form1

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
    End Sub

    ' The frame that a camera gives for the button's settings: 480 x 640 at 0,0, 8 bits.
    Private Shared Function Expected(ByVal camera As Integer) As Byte()
        Dim snap As LUCAM_SNAPSHOT
        snap.exposure = 100
        snap.gain = 1
        snap.format.width = 480
        snap.format.height = 640
        snap.format.subSampleX = 1
        snap.format.subSampleY = 1
        ' The buffer holds width times height bytes, one byte per pixel. Passing frame(0) ByRef
        ' hands the call the start of the array.
        Dim frame(480 * 640 - 1) As Byte
        Assert.Equal(1, LucamTakeSnapshot(camera, snap, frame(0)))
        Return frame
    End Function

    <Fact>
    Public Sub SyncSnapsConvertsBothCamerasFramesAndClosesThem()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2")
        ' These handles are the test's own. Afterwards, LucamGetFormat returning 0 on them shows
        ' that the click closed both cameras.
        Dim first As Integer = LucamCameraOpen(1), second As Integer = LucamCameraOpen(2)
        Dim frame1() As Byte = Expected(first), frame2() As Byte = Expected(second)

        Assert.Equal({"Synchronous snapshot taken."}, Answer(AddressOf form.SyncSnaps.PerformClick))

        ' The samples are the first pixel, an interior pixel, pixel 480 * 320 + 7 = 153607 just
        ' past the halfway point, and the last pixel, 307199. Each grey byte must appear in all
        ' three RGB bytes, 3 * i to 3 * i + 2.
        For Each i In {0, 1000, 480 * 320 + 7, 480 * 640 - 1}
            For k = 0 To 2
                Assert.Equal(frame1(i), BitmapFrame(3 * i + k))
                Assert.Equal(frame2(i), BitmapFrame2(3 * i + k))
            Next
        Next
        ' A uniform frame would pass the loop trivially, so two converted pixels must differ.
        Assert.NotEqual(BitmapFrame(0), BitmapFrame(3 * 1000))
        Dim format As LUCAM_FRAME_FORMAT
        Assert.Equal(0, LucamGetFormat(first, format, 0))
        Assert.Equal(0, LucamGetFormat(second, format, 0))
    End Sub

    <Fact>
    Public Sub WithOneCameraItSaysTheSecondIsMissingAndClosesTheFirst()
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "1")
        Dim first As Integer = LucamCameraOpen(1)
        Assert.Equal({"Second camera is not attached to computer."}, Answer(AddressOf form.SyncSnaps.PerformClick))
        Dim format As LUCAM_FRAME_FORMAT
        Assert.Equal(0, LucamGetFormat(first, format, 0))

        ' With no camera attached, the message names the first camera instead.
        Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "0")
        Assert.Equal({"First camera is not attached to computer."}, Answer(AddressOf form.SyncSnaps.PerformClick))
    End Sub
End Class
