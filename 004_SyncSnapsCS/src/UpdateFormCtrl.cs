using System.Windows.Forms;


namespace SyncSnapsCS
{
    // Allows child thread to update parent when snapshot or streaming callback is received.
    public delegate void UpdateFormCtrl(long lum, long lCount);   
}
