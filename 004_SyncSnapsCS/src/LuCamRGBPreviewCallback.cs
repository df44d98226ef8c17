/*
 * Paints a growing run of 0xFF bytes into each RGB preview frame in place, one byte longer per
 * callback, until the call count reaches the frame length.
 */
using System;
using System.Runtime.InteropServices;
using LUCAMAPICOMLib;

/// <summary>
/// Callback for GetRGBPreview.
/// </summary>
namespace SyncSnapsCS
{
    [ComVisible(true)]
    public class LuCamRGBPreviewCallback : IlucamCOMRGBPreviewCallback
    {
        int m_count;

        public LuCamRGBPreviewCallback()
        {
            m_count = 0;
        }

        // IlucamCOMRGBPreviewCallback
        unsafe public void RGBPreviewCallback(int context, int data, uint len, uint unused)
        {
            m_count++;
            if (m_count >= len)
                return;

            byte* pdata = (byte*)((IntPtr)data).ToPointer();
            // On the third call m_count is 3, so bytes 0 and 2 become 0xFF.
            for (int i = 0; i < m_count; i += 2)
            {
                pdata[i] = 0xFF;
            }
        }
    }
}
