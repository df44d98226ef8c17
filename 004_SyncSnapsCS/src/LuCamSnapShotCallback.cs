/*
 * Averages every byte of a snapshot frame and stores the result on the parent form as the
 * luminance for camera A or B, chosen by a flag byte the context points to.
 */
using System;
using LUCAMAPICOMLib;

namespace SyncSnapsCS
{
    public class LuCamSnapshotCallback : IlucamCOMSnapshotCallback
    {
        private Object m_parent;

        public  LuCamSnapshotCallback(object parent)
        {
            m_parent = parent;
        }

        // IlucamCOMSnapshotCallback
        unsafe public void SnapshotCallback(int context, int data, uint len)
        {
            long sum = 0;

            IntPtr pData = (IntPtr)data;
            byte* pbuf = (byte*)pData.ToPointer();

            IntPtr pCtxt = (IntPtr)context;
            bool isA = *(sbyte*)pCtxt.ToPointer() != 0;


            for (int i = 0; i < len; i++)
            {
                sum += pbuf[i];
            }

            if (isA)
                ((FormMain)m_parent).SnapshotLumA = sum / len;
            else
                ((FormMain)m_parent).SnapshotLumB = sum / len;
        }
    }
}
