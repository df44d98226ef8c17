/*
 * Checks the Win32 preview-callback calls on one camera. With streaming already started, an RGB24
 * callback must receive several full frames within half a second. Once it is removed, it must
 * receive none, and a second removal of the same id must fail.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using Xunit;

namespace LuCamAPI.Tests
{
    public unsafe class Win32Tests
    {
        [DllImport("lucamapi")] static extern int LucamCameraOpen(int index);
        [DllImport("lucamapi")] static extern int LucamStreamVideoControl(int hCamera, int controlType, int hwnd);
        [DllImport("lucamapi")] static extern int LucamCameraClose(int hCamera);

        int frames;
        uint length;

        [Fact]
        public void FramesReachTheCallbackAfterTheAddAndStopAfterTheRemove()
        {
            Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "1");
            int camera = LucamCameraOpen(1);
            CallbackDelegate callback = (context, data, dataLength, unused) => { length = dataLength; Interlocked.Increment(ref frames); };
            LucamStreamVideoControl(camera, 1, 0);
            int id = Win32.LucamAddRgbPreviewCallback(camera, callback, null, 2);
            Assert.True(id >= 0);
            Thread.Sleep(500);
            Assert.True(frames > 2);
            // RGB24 gives three bytes a pixel: 1280 × 1024 × 3 = 3,932,160.
            Assert.Equal(1280u * 1024 * 3, length);

            Assert.True(Win32.LucamRemoveRgbPreviewCallback(camera, id));
            // Lets any frame already inside the callback finish before the count is taken.
            Thread.Sleep(150);
            int removed = frames;
            Thread.Sleep(300);
            Assert.Equal(removed, frames);
            Assert.False(Win32.LucamRemoveRgbPreviewCallback(camera, id));
            LucamCameraClose(camera);
            GC.KeepAlive(callback);
        }
    }
}
