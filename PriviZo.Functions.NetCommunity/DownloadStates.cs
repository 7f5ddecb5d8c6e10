/*
 * Lists the states a download can be in, from waiting to finished.
 */
using System.Windows.Forms;

namespace PriviZo.Functions.NetCommunity
{
    public enum DownloadStates
    {
        /// <summary>
        /// Set to -1, outside the 0 to 4 range of known states.
        /// </summary>
        Unknow = -1,
        Waitting = 0,
        Downloading = 1,
        Failed = 2,
        Successful = 3,
        Cancelled = 4,
    }
}
