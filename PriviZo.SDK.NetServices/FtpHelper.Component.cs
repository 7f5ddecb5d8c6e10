/*
 * Creates the FTP component, subscribes its transfer-progress event, and undoes both in Dispose.
 */
using System;

namespace PriviZo.SDK.NetServices
{
    public partial class FtpHelper
    {
        public FtpHelper()
        {
            FtpConnecttion = new FtpObject.CFtpObjClass();
            FtpConnecttion.TransPercent += FtpConnecttion_TransPercent;
        }

        /// <summary>
        /// 关闭连接并释放FTP组件
        /// </summary>
        public void Dispose()
        {
            // A second Dispose does nothing, and Disconnect runs while the connection is still
            // set.
            if (FtpConnecttion != null)
            {
                Disconnect();
                FtpConnecttion.TransPercent -= FtpConnecttion_TransPercent;
                FtpConnecttion = null;
            }
        }
    }
}
