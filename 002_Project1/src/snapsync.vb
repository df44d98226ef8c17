Imports System.Runtime.InteropServices

Friend Class Form1
    Inherits System.Windows.Forms.Form
    ' To use the SyncSnap code example at the moment currently 
    ' requires two Mu1300XOEM or one Mu1300XOEM and one Mu1317OEM.
    ' This is because this format is not presently scaleable.
    Private Sub SyncSnaps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SyncSnaps.Click
        Dim MyCam As Integer
        Dim SyncSnapArray(2) As Integer
        Dim MyCam2 As Integer
        Dim snap As LUCAM_SNAPSHOT
        Dim snap2 As LUCAM_SNAPSHOT
        Dim ret As Integer
        Dim SyncHandle As Integer
        Dim numbytes As Integer
        Dim NewCam As Boolean
        Dim conversion As LUCAM_CONVERSION
        Dim SnapPtrArray(2) As IntPtr
        Dim FrameBufPtrArray(2) As IntPtr


        'open the first camera
        If (MyCam = 0) Then
            MyCam = LucamCameraOpen(1)
            If (MyCam = 0) Then
                MsgBox("First camera is not attached to computer.")
                Exit Sub
            End If
            ' Only a camera opened by this call is closed at the end.
            NewCam = True
        Else
            NewCam = False
        End If

        'open the second camera
        MyCam2 = 0
        MyCam2 = LucamCameraOpen(2)
        If (MyCam2 = 0) Then
            MsgBox("Second camera is not attached to computer.")
            If NewCam Then
                ret = LucamCameraClose(MyCam)
                MyCam = 0
            End If
            Exit Sub
        End If

        SyncSnapArray(0) = MyCam
        SyncSnapArray(1) = MyCam2

        snap.exposure = 100
        snap.exposureDelay = 0
        snap.flReserved1 = 0
        snap.flReserved2 = 0
        snap.format.height = 640
        snap.format.pixelFormat = LUCAM_PF_8
        snap.format.subSampleX = 1
        snap.format.subSampleY = 1
        snap.format.width = 480
        snap.format.xOffset = 0
        snap.format.yOffset = 0
        snap.gain = 1
        snap.gainBlue = 2
        snap.gainGrn1 = 1
        snap.gainGrn2 = 1
        snap.gainRed = 1.5
        snap.shutterType = LUCAM_SHUTTER_TYPE_ROLLING
        snap.strobeDelay = 0
        snap.timeout = 5000
        snap.ulReserved2 = 0
        snap.useHwTrigger = 0
        snap.strobeFlags = 0

        ' The second camera gets the same settings as the first.
        snap2 = snap

        'Allocate memory for the snapshot settings
        SnapPtrArray(0) = Marshal.AllocHGlobal(Marshal.SizeOf(snap))
        SnapPtrArray(1) = Marshal.AllocHGlobal(Marshal.SizeOf(snap2))

        'Marshal these two snap structure into the allocated memory pointed to by the IntPtr array
        Marshal.StructureToPtr(snap, SnapPtrArray(0), True)
        Marshal.StructureToPtr(snap2, SnapPtrArray(1), True)

        ' 640 x 480 = 307200 bytes, one byte per pixel in the 8-bit format.
        numbytes = snap.format.height * snap.format.width

        ReDim MyFrame(numbytes)
        ReDim MyFrame2(numbytes)

        ' Three bytes per pixel for RGB24, so 921600 bytes. ReDim takes an upper bound, so each
        ' array has one element more.
        ReDim BitmapFrame(numbytes * 3)
        ReDim BitmapFrame2(numbytes * 3)

        'Allocate memory to set buffer pointers
        FrameBufPtrArray(0) = Marshal.AllocHGlobal(numbytes)
        FrameBufPtrArray(1) = Marshal.AllocHGlobal(numbytes)

        'Enable Synchronous Snapshot between the cameras
        SyncHandle = LucamEnableSynchronousSnapshots(2, SyncSnapArray, SnapPtrArray)
        If SyncHandle = 0 Then
            MsgBox("Error enabling synchronous snapshots. Lumenera error is " & LucamGetLastError() & ".")
        Else
            'Take the Synchronous Snapshot
            ret = LucamTakeSynchronousSnapshots(SyncHandle, FrameBufPtrArray)
            If ret > 0 Then
                MsgBox("Synchronous snapshot taken.")
            Else
                MsgBox("Error taking synchronous snapshots. Lumenera error is " & LucamGetLastError() & ".")
            End If

            ' Disable only when enabling returned a handle. ret keeps the snapshot's result.
            LucamDisableSynchronousSnapshots(SyncHandle)
        End If

        ' The frames are copied and converted only when the snapshot was taken.
        If SyncHandle <> 0 And ret > 0 Then
            'Copy the image data from the frame buffer into our dummy thread managed array
            Marshal.Copy(FrameBufPtrArray(0), MyFrame, 0, numbytes)
            Marshal.Copy(FrameBufPtrArray(1), MyFrame2, 0, numbytes)

            'Color conversions
            conversion.CorrectionMatrix = LUCAM_CM_FLUORESCENT
            conversion.DemosaicMethod = LUCAM_DM_HIGHER_QUALITY

            'Color conversions using raw buffer
            ret = LucamConvertFrameToRgb24(MyCam, BitmapFrame, MyFrame, snap.format.width, snap.format.height, snap.format.pixelFormat, conversion)
            ret = LucamConvertFrameToRgb24(MyCam2, BitmapFrame2, MyFrame2, snap2.format.width, snap2.format.height, snap2.format.pixelFormat, conversion)
        End If

        'Free up unmanaged memory
        Marshal.FreeHGlobal(FrameBufPtrArray(0))
        Marshal.FreeHGlobal(FrameBufPtrArray(1))

        Marshal.FreeHGlobal(SnapPtrArray(0))
        Marshal.FreeHGlobal(SnapPtrArray(1))

        ret = LucamCameraClose(MyCam2)
        MyCam2 = 0

        If NewCam Then
            ret = LucamCameraClose(MyCam)
            MyCam = 0
        End If


    End Sub
End Class
