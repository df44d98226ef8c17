/*
 * Opens camera 1, adds OnFrame as an RGB24 preview callback through Win32, streams for a second,
 * removes the callback and then counts any frames that arrive in the next half second. OnFrame
 * writes the three static fields as frames come in, and Main reads them.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace LuCamAPI.Example
{
    /// <summary>
    /// Adds an RGB preview callback to streaming camera 1 through Win32, prints what arrived, and
    /// shows that nothing arrives after the callback is removed.
    /// </summary>
    static unsafe class Program
    {
        // The few API calls that the library doesn't hold.
        [DllImport("Lucamapi.dll")] static extern int LucamCameraOpen(int index);
        [DllImport("Lucamapi.dll")] static extern bool LucamStreamVideoControl(int hCamera, int controlType, int hwnd);
        [DllImport("Lucamapi.dll")] static extern bool LucamCameraClose(int hCamera);
        const int StopStreaming = 0, StartStreaming = 1, Rgb24 = 2;

        static int frames;
        static long bytes;
        static byte pixel;

        static void OnFrame(uint context, byte* data, uint dataLength, uint unused)
        {
            // Incremented atomically because Main reads the count while frames may still be
            // arriving.
            Interlocked.Increment(ref frames);
            bytes += dataLength;
            // Keeps the byte at half the buffer length: a 3,932,160-byte frame gives index
            // 1,966,080.
            pixel = data[dataLength / 2];
        }

        static int Main()
        {
            int camera = LucamCameraOpen(1);
            if (camera == 0)
            {
                Console.WriteLine("No camera attached.");
                return 1;
            }
            // Kept in a local so the GC.KeepAlive at the end holds the delegate alive while native
            // code may still call it.
            CallbackDelegate callback = OnFrame;
            int id = Win32.LucamAddRgbPreviewCallback(camera, callback, null, Rgb24);
            LucamStreamVideoControl(camera, StartStreaming, 0);
            Thread.Sleep(1000);
            Win32.LucamRemoveRgbPreviewCallback(camera, id);
            int received = frames;
            Console.WriteLine("Callback id {0}: {1} frames, {2} bytes; middle pixel of the last frame: {3}", id, received, bytes, pixel);
            Thread.Sleep(500);
            Console.WriteLine("Frames after the remove: {0}", frames - received);
            LucamStreamVideoControl(camera, StopStreaming, 0);
            LucamCameraClose(camera);
            GC.KeepAlive(callback);
            return 0;
        }
    }
}
