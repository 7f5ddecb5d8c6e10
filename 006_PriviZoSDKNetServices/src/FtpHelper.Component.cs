using System;

namespace PriviZo.SDK.NetServices
{
    public partial class FtpHelper
    {
        public FtpHelper()
        {
            // A component that cannot be created leaves FtpConnecttion null: every call then
            // reads as not connected, and InitFtpComponent reports the failure.
            try
            {
                FtpConnecttion = new FtpObject.CFtpObjClass();
                FtpConnecttion.TransPercent += FtpConnecttion_TransPercent;
            }
            catch
            {
            }
        }

        /// <summary>
        /// 关闭连接并释放FTP组件
        /// </summary>
        public void Dispose()
        {
            if (FtpConnecttion != null)
            {
                Disconnect();
                FtpConnecttion.TransPercent -= FtpConnecttion_TransPercent;
                FtpConnecttion = null;
            }
        }
    }
}
