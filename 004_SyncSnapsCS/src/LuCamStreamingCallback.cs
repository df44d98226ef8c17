/*
 * Averages every byte of each streamed frame and hands the result to the parent form, which must
 * be a FormMain or the casts throw. The context flag picks camera A or B, and that camera's frame
 * count rises once per callback.
 */
using System;
using LUCAMAPICOMLib;

namespace SyncSnapsCS
{
    public class LuCamStreamingCallback : IlucamCOMStreamingCallback
    {
        private Object m_parent;

        public LuCamStreamingCallback(object parent)
        {
            m_parent = parent;
        }

        // IlucamCOMStreamingCallback
        unsafe public void StreamingCallback(int context, int data, uint len)
        {
            // A long keeps the running byte sum from overflowing on large frames.
            long sum = 0;

            // The context points to a flag that tells camera A from camera B.

            IntPtr pContext = (IntPtr)context;
            bool isA = *(sbyte*)pContext.ToPointer() != 0;

            // sum is a gross average of luminance.

            byte* pData = (byte*)((IntPtr)data).ToPointer();
            for (int i = 0; i < len; i++)
            {
                sum += pData[i];
            }

            if (isA)
            {
                ((FormMain)m_parent).StreamingLumA = sum / len;
                ((FormMain)m_parent).FrameCountA++;
            }
            else
            {
                ((FormMain)m_parent).StreamingLumB = sum / len;
                ((FormMain)m_parent).FrameCountB++;
            }
        }
    }
}
