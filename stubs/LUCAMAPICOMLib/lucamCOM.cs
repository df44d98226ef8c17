// Stand-in for LUCAMAPICOMLib, the COM wrapper of the camera's native API. There is no COM here:
// this library holds the types and members that 004_SyncSnapsCS and 005_VBlucamCOMSample call,
// and forwards the camera work to the native stand-in (stubs/lucamapi), as the real wrapper sits
// on the native API. Saving an image is done here, through System.Drawing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace LUCAMAPICOMLib
{
    public enum LUCAM_PROPERTY
    {
        LUCAM_PROP_BRIGHTNESS = 0,
        LUCAM_PROP_CONTRAST = 1,
        LUCAM_PROP_HUE = 2,
        LUCAM_PROP_SATURATION = 3,
        LUCAM_PROP_GAMMA = 5,
        LUCAM_PROP_EXPOSURE = 20,
        LUCAM_PROP_GAIN = 40,
        LUCAM_PROP_GLOBAL_GAIN = 40,
        LUCAM_PROP_COLOR_GAIN_RED = 41,
        LUCAM_PROP_COLOR_GAIN_BLUE = 42,
        LUCAM_PROP_COLOR_GAIN_GREEN1 = 43,
        LUCAM_PROP_COLOR_GAIN_GREEN2 = 44,
    }

    public enum LUCAM_STREAMING_MODE
    {
        STOP_STREAMING = 0,
        LUCAM_NONE = 0,
        START_DISPLAY = 2,
        LUCAM_WINDOWED_MODE = 2,
    }

    public enum LUCAM_PIXEL_FORMAT
    {
        PIXEL_FORMAT_RAW8 = 0,
        LUCAM_PF_8 = 0,
        PIXEL_FORMAT_RAW16 = 1,
        LUCAM_PF_16 = 1,
        PIXEL_FORMAT_RGB24 = 2,
        LUCAM_PF_24 = 2,
        PIXEL_FORMAT_RGB48 = 7,
    }

    public enum LUCAM_SHUTTER_TYPE
    {
        GLOBAL_SHUTTER = 0,
        LUCAM_SHUTTER_TYPE_GLOBAL = 0,
    }

    public enum LUCAM_CORRECTION_MATRIX
    {
        CM_FLUORESCENT = 1,
        LUCAM_FF_RGB2 = 2,
    }

    public enum LUCAM_DEMOSAIC_METHOD
    {
        LUCAM_DM_HQLI = 2,
        DM_HIGHER_QUALITY = 3,
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LUCAM_FRAME_FORMAT_COM
    {
        public int xOffset;
        public int yOffset;
        public int width;
        public int height;
        public LUCAM_PIXEL_FORMAT pixelFormat;
        public ushort subSample_binning_X;
        public ushort flagsX;
        public ushort subSample_binning_Y;
        public ushort flagsY;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LUCAM_SNAPSHOT_COM
    {
        public float exposure;
        public float globalGain;
        public float gainRed_Mag;
        public float gainBlue_Cyan;
        public float gainGrn1_Yel1;
        public float gainGrn2_Yel2;
        public int useStrobe_strobeFlags;
        public float strobeDelay;
        public int useHwTrigger;
        public float timeout;
        public LUCAM_FRAME_FORMAT_COM format;
        public LUCAM_SHUTTER_TYPE shutterType;
        public float exposureDelay;
        public int bufferLastFrame;
        public int ulReserved1;
        public int ulReserved2;
        public float flReserved1;
        public float flReserved2;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LUCAM_CONVERSION_COM
    {
        public LUCAM_DEMOSAIC_METHOD DemosaicMethod;
        public LUCAM_CORRECTION_MATRIX CorrectionMatrix;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LUCAM_VERSION_COM
    {
        public int firmware;
        public int fpga;
        public int api;
        public int driver;
        public int serialnumber;
        public int reserved;
    }

    public interface IlucamCOMRGBPreviewCallback
    {
        void RGBPreviewCallback(int context, int data, uint len, uint unused);
    }

    public interface IlucamCOMStreamingCallback
    {
        void StreamingCallback(int context, int data, uint len);
    }

    public interface IlucamCOMSnapshotCallback
    {
        void SnapshotCallback(int context, int data, uint len);
    }

    public class lucamCOMClass
    {
        // The native API's snapshot settings, laid out as its LUCAM_SNAPSHOT.
        [StructLayout(LayoutKind.Sequential)]
        private struct Snapshot
        {
            public float exposure, gain, gainRed, gainBlue, gainGrn1, gainGrn2;
            public int strobeFlags;
            public float strobeDelay;
            public int useHwTrigger;
            public float timeout;
            public LUCAM_FRAME_FORMAT_COM format;
            public int shutterType;
            public float exposureDelay;
            public int ulReserved1, ulReserved2;
            public float flReserved1, flReserved2;

            public Snapshot(LUCAM_SNAPSHOT_COM s)
            {
                exposure = s.exposure; gain = s.globalGain; gainRed = s.gainRed_Mag;
                gainBlue = s.gainBlue_Cyan; gainGrn1 = s.gainGrn1_Yel1; gainGrn2 = s.gainGrn2_Yel2;
                strobeFlags = s.useStrobe_strobeFlags; strobeDelay = s.strobeDelay;
                useHwTrigger = s.useHwTrigger; timeout = s.timeout; format = s.format;
                shutterType = (int)s.shutterType; exposureDelay = s.exposureDelay;
                ulReserved1 = s.ulReserved1; ulReserved2 = s.ulReserved2;
                flReserved1 = s.flReserved1; flReserved2 = s.flReserved2;
            }
        }

        private delegate void RgbCallback(IntPtr context, IntPtr data, uint length, uint unused);
        private delegate void FrameCallback(IntPtr context, IntPtr data, uint length);

        private const string Api = "lucamapi";
        [DllImport(Api)] private static extern int LucamGetLastError();
        [DllImport(Api)] private static extern int LucamNumCameras();
        [DllImport(Api)] private static extern unsafe int LucamEnumCameras(LUCAM_VERSION_COM* versions, int count);
        [DllImport(Api)] private static extern int LucamCameraOpen(int number);
        [DllImport(Api)] private static extern int LucamCameraClose(int hCamera);
        [DllImport(Api)] private static extern int LucamGetFormat(int hCamera, out LUCAM_FRAME_FORMAT_COM format, out float frameRate);
        [DllImport(Api)] private static extern int LucamSetFormat(int hCamera, ref LUCAM_FRAME_FORMAT_COM format, float frameRate);
        [DllImport(Api)] private static extern int LucamGetProperty(int hCamera, int property, out float value, out int flags);
        [DllImport(Api)] private static extern int LucamSetProperty(int hCamera, int property, float value, int flags);
        [DllImport(Api)] private static extern int LucamStreamVideoControl(int hCamera, int mode, int hwnd);
        [DllImport(Api)] private static extern int LucamDestroyDisplayWindow(int hCamera);
        [DllImport(Api)] private static extern int LucamDisplayPropertyPage(int hCamera, int parentWindow);
        [DllImport(Api)] private static extern int LucamAddRgbPreviewCallback(int hCamera, RgbCallback callback, IntPtr context, int pixelFormat);
        [DllImport(Api)] private static extern int LucamRemoveRgbPreviewCallback(int hCamera, int id);
        [DllImport(Api)] private static extern int LucamAddStreamingCallback(int hCamera, FrameCallback callback, IntPtr context);
        [DllImport(Api)] private static extern int LucamRemoveStreamingCallback(int hCamera, int id);
        [DllImport(Api)] private static extern int LucamAddSnapshotCallback(int hCamera, FrameCallback callback, IntPtr context);
        [DllImport(Api)] private static extern int LucamRemoveSnapshotCallback(int hCamera, int id);
        [DllImport(Api)] private static extern int LucamEnableFastFrames(int hCamera, ref Snapshot settings);
        [DllImport(Api)] private static extern int LucamTakeFastFrame(int hCamera, IntPtr data);
        [DllImport(Api)] private static extern int LucamDisableFastFrames(int hCamera);
        [DllImport(Api)] private static extern int LucamTakeSnapshot(int hCamera, ref Snapshot settings, IntPtr data);
        [DllImport(Api)] private static extern int LucamTakeVideo(int hCamera, int numFrames, IntPtr data);
        [DllImport(Api)] private static extern int LucamConvertFrameToRgb24(int hCamera, IntPtr dest, IntPtr src, int width, int height, int pixelFormat, ref LUCAM_CONVERSION_COM parameters);
        [DllImport(Api)] private static extern int LucamConvertFrameToRgb48(int hCamera, IntPtr dest, IntPtr src, int width, int height, int pixelFormat, ref LUCAM_CONVERSION_COM parameters);
        [DllImport(Api)] private static extern int LucamEnableSynchronousSnapshots(int count, IntPtr handles, IntPtr settings);
        [DllImport(Api)] private static extern int LucamTakeSynchronousSnapshots(int syncHandle, IntPtr buffers);
        [DllImport(Api)] private static extern int LucamDisableSynchronousSnapshots(int syncHandle);

        // A registered callback: its native delegate, kept alive, and the cell that holds its context.
        private class Registration
        {
            public Delegate Native;
            public IntPtr Context;
        }
        private readonly Dictionary<string, Registration> registrations = new Dictionary<string, Registration>();
        // SaveImage's own errors: an argument it can't take, and a file it can't write.
        private const int InvalidArgument = 6, FileError = 7;
        private int saveError;

        public int GetLastError()
        {
            int error = saveError != 0 ? saveError : LucamGetLastError();
            saveError = 0;
            return error;
        }

        public int NumCameras() { return LucamNumCameras(); }

        public unsafe int EnumCameras(out LUCAM_VERSION_COM first, int count)
        {
            first = default(LUCAM_VERSION_COM);
            fixed (LUCAM_VERSION_COM* versions = &first)
                return LucamEnumCameras(versions, count);
        }

        public int CameraOpen(int number) { return LucamCameraOpen(number); }
        public bool CameraClose(int hCamera) { return LucamCameraClose(hCamera) != 0; }

        public bool GetFormat(int hCamera, out LUCAM_FRAME_FORMAT_COM format, out float frameRate)
        {
            return LucamGetFormat(hCamera, out format, out frameRate) != 0;
        }

        public bool SetFormat(int hCamera, ref LUCAM_FRAME_FORMAT_COM format, float frameRate)
        {
            return LucamSetFormat(hCamera, ref format, frameRate) != 0;
        }

        public bool GetProperty(int hCamera, LUCAM_PROPERTY property, out float value, out int flags)
        {
            return LucamGetProperty(hCamera, (int)property, out value, out flags) != 0;
        }

        public bool SetProperty(int hCamera, LUCAM_PROPERTY property, float value, int flags)
        {
            return LucamSetProperty(hCamera, (int)property, value, flags) != 0;
        }

        public bool StreamVideoControl(int hCamera, LUCAM_STREAMING_MODE mode, int hwnd)
        {
            return LucamStreamVideoControl(hCamera, (int)mode, hwnd) != 0;
        }

        public bool DestroyDisplayWindow(int hCamera) { return LucamDestroyDisplayWindow(hCamera) != 0; }

        public bool DisplayPropertyPage(int hCamera, int parentWindow)
        {
            return LucamDisplayPropertyPage(hCamera, parentWindow) != 0;
        }

        // The size of a frame in the current format, after subsampling.
        public bool GetResolutionSize(int hCamera, out int width, out int height)
        {
            LUCAM_FRAME_FORMAT_COM format;
            float rate;
            width = height = 0;
            if (LucamGetFormat(hCamera, out format, out rate) == 0)
                return false;
            width = format.width / format.subSample_binning_X;
            height = format.height / format.subSample_binning_Y;
            return true;
        }

        private int Register(string kind, int hCamera, int context, Delegate native, Func<IntPtr, int> add)
        {
            var registration = new Registration { Native = native, Context = Marshal.AllocHGlobal(4) };
            Marshal.WriteInt32(registration.Context, context);
            int id = add(registration.Context);
            if (id < 0)
                Marshal.FreeHGlobal(registration.Context);
            else
                registrations[kind + hCamera + ":" + id] = registration;
            return id;
        }

        private bool Unregister(string kind, int hCamera, int id, bool removed)
        {
            Registration registration;
            if (removed && registrations.TryGetValue(kind + hCamera + ":" + id, out registration))
            {
                registrations.Remove(kind + hCamera + ":" + id);
                Marshal.FreeHGlobal(registration.Context);
            }
            return removed;
        }

        public int AddRgbPreviewCallback(int hCamera, IlucamCOMRGBPreviewCallback callback, ref int context, int pixelFormat)
        {
            RgbCallback native = (c, data, length, unused) => callback.RGBPreviewCallback(c.ToInt32(), data.ToInt32(), length, unused);
            return Register("rgb", hCamera, context, native, cell => LucamAddRgbPreviewCallback(hCamera, native, cell, pixelFormat));
        }

        public bool RemoveRgbPreviewCallback(int hCamera, int id)
        {
            return Unregister("rgb", hCamera, id, LucamRemoveRgbPreviewCallback(hCamera, id) != 0);
        }

        public int AddStreamingCallback(int hCamera, IlucamCOMStreamingCallback callback, ref int context)
        {
            FrameCallback native = (c, data, length) => callback.StreamingCallback(c.ToInt32(), data.ToInt32(), length);
            return Register("stream", hCamera, context, native, cell => LucamAddStreamingCallback(hCamera, native, cell));
        }

        public bool RemoveStreamingCallback(int hCamera, int id)
        {
            return Unregister("stream", hCamera, id, LucamRemoveStreamingCallback(hCamera, id) != 0);
        }

        public int AddSnapshotCallback(int hCamera, IlucamCOMSnapshotCallback callback, ref int context)
        {
            FrameCallback native = (c, data, length) => callback.SnapshotCallback(c.ToInt32(), data.ToInt32(), length);
            return Register("snap", hCamera, context, native, cell => LucamAddSnapshotCallback(hCamera, native, cell));
        }

        public bool RemoveSnapshotCallback(int hCamera, int id)
        {
            return Unregister("snap", hCamera, id, LucamRemoveSnapshotCallback(hCamera, id) != 0);
        }

        public bool EnableFastFrames(int hCamera, ref LUCAM_SNAPSHOT_COM settings)
        {
            var snapshot = new Snapshot(settings);
            return LucamEnableFastFrames(hCamera, ref snapshot) != 0;
        }

        public bool TakeFastFrame(int hCamera, int pData) { return LucamTakeFastFrame(hCamera, new IntPtr(pData)) != 0; }
        public bool DisableFastFrames(int hCamera) { return LucamDisableFastFrames(hCamera) != 0; }

        public bool TakeSnapshot(int hCamera, ref LUCAM_SNAPSHOT_COM settings, int pData)
        {
            var snapshot = new Snapshot(settings);
            return LucamTakeSnapshot(hCamera, ref snapshot, new IntPtr(pData)) != 0;
        }

        public bool TakeVideo(int hCamera, int numFrames, int pData)
        {
            return LucamTakeVideo(hCamera, numFrames, new IntPtr(pData)) != 0;
        }

        public bool ConvertFrameToRgb24(int hCamera, int pDest, int pSrc, int width, int height, LUCAM_PIXEL_FORMAT pixelFormat, ref LUCAM_CONVERSION_COM parameters)
        {
            return LucamConvertFrameToRgb24(hCamera, new IntPtr(pDest), new IntPtr(pSrc), width, height, (int)pixelFormat, ref parameters) != 0;
        }

        public bool ConvertFrameToRgb48(int hCamera, int pDest, int pSrc, int width, int height, LUCAM_PIXEL_FORMAT pixelFormat, ref LUCAM_CONVERSION_COM parameters)
        {
            return LucamConvertFrameToRgb48(hCamera, new IntPtr(pDest), new IntPtr(pSrc), width, height, (int)pixelFormat, ref parameters) != 0;
        }

        // The settings of numCameras cameras, from the first handle and the first snapshot on.
        public unsafe int EnableSynchronousSnapshots(int numCameras, ref int firstHandle, ref LUCAM_SNAPSHOT_COM firstSettings)
        {
            var snapshots = new Snapshot[numCameras];
            var pointers = new IntPtr[numCameras];
            fixed (int* handles = &firstHandle)
            fixed (LUCAM_SNAPSHOT_COM* settings = &firstSettings)
            fixed (Snapshot* native = snapshots)
            fixed (IntPtr* list = pointers)
            {
                for (int i = 0; i < numCameras; i++)
                {
                    snapshots[i] = new Snapshot(settings[i]);
                    pointers[i] = (IntPtr)(native + i);
                }
                return LucamEnableSynchronousSnapshots(numCameras, (IntPtr)handles, (IntPtr)list);
            }
        }

        // The buffers' addresses follow one another from the first on.
        public unsafe bool TakeSynchronousSnapshots(int syncHandle, ref int firstBuffer)
        {
            fixed (int* buffers = &firstBuffer)
                return LucamTakeSynchronousSnapshots(syncHandle, (IntPtr)buffers) != 0;
        }

        public bool DisableSynchronousSnapshots(int syncHandle)
        {
            return LucamDisableSynchronousSnapshots(syncHandle) != 0;
        }

        // Writes an RGB24 or RGB48 (BGR order) frame to the file; the format follows the extension.
        // System.Drawing keeps 8 bits a channel, so RGB48 is saved from each channel's high byte.
        public unsafe bool SaveImage(int width, int height, LUCAM_PIXEL_FORMAT pixelFormat, int pData, string path)
        {
            var formats = new Dictionary<string, ImageFormat> {
                { ".bmp", ImageFormat.Bmp }, { ".tif", ImageFormat.Tiff }, { ".tiff", ImageFormat.Tiff },
                { ".jpg", ImageFormat.Jpeg }, { ".jpeg", ImageFormat.Jpeg }, { ".png", ImageFormat.Png } };
            ImageFormat format;
            int bytes = pixelFormat == LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RGB24 ? 1 : pixelFormat == LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RGB48 ? 2 : 0;
            if (bytes == 0 || width <= 0 || height <= 0 || path == null ||
                !formats.TryGetValue(Path.GetExtension(path).ToLowerInvariant(), out format))
            {
                saveError = InvalidArgument;
                return false;
            }
            try
            {
                using (var bitmap = new Bitmap(width, height, PixelFormat.Format24bppRgb))
                {
                    BitmapData data = bitmap.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
                    byte* src = (byte*)pData;
                    for (int y = 0; y < height; y++)
                    {
                        byte* row = (byte*)data.Scan0 + y * data.Stride;
                        for (int i = 0; i < width * 3; i++)
                            row[i] = src[(y * width * 3 + i) * bytes + bytes - 1];
                    }
                    bitmap.UnlockBits(data);
                    bitmap.Save(path, format);
                }
                return true;
            }
            catch (Exception)
            {
                saveError = FileError;
                return false;
            }
        }
    }
}
