using System.Runtime.InteropServices;

namespace LuCamAPI
{
    /// <summary>
    /// Native code calls this with a pointer to frame bytes and their count; the pointer is a raw
    /// unmanaged address.
    /// </summary>
    public unsafe delegate void
    CallbackDelegate(uint pContext, byte* pData, uint dataLength, uint unused);


    public class Win32
    {

        /// <summary>
        /// The returned int is the callbackId for the removal call below, and the delegate must
        /// stay referenced until then so the garbage collector cannot free it.
        /// </summary>
        [DllImport("Lucamapi.dll")]
        public static extern unsafe int LucamAddRgbPreviewCallback(int hCamera, CallbackDelegate ThePreviewCallback, void* pContext, uint rgbPixelFormat);
        [DllImport("Lucamapi.dll")]
        public static extern bool LucamRemoveRgbPreviewCallback(int hCamera, int callbackId);
    }
}
