/*
 * Wraps a COM FTP component so callers can connect, check remote paths and upload files, and turns
 * its progress callbacks into .NET events. InitFtpComponent loads the component, and if that fails
 * it registers the component's DLL; its summary says it must run before any other use. Connect
 * stores the server, user and password in fields that ReConnect reuses, so UploadAsync can restore
 * a dropped link without asking the caller for credentials again. Most calls catch the component's
 * exceptions and report false or an UploadCode instead.
 */
using System;
using System.IO;
using System.Diagnostics;

namespace PriviZo.SDK.NetServices
{
    /// <summary>
    /// Event data carrying a transfer progress value passed through unchanged from the component;
    /// only code in this assembly can create it, through the internal constructor.
    /// </summary>
    public class FtpTransferEventArgs:EventArgs
    {
        private int percent;
        public int Percent
        {
            get { return percent; }
        }
        internal FtpTransferEventArgs(int percent)
        {
            this.percent = percent;
        }
    }

    public partial class FtpHelper:IDisposable
    {
        #region 私有变量
        private FtpObject.CFtpObjClass FtpConnecttion = null;
        //记录服务端地址,共重连时使用
        private String Host = null;
        //记录用户名,共重连时使用
        private String Login = null ;
        //记录登密码,共重连时使用
        private String Password = null;
        #endregion

        #region 私有函数
        /// <summary>
        /// Forwards a progress value to FtpFileTransfering subscribers; if none are attached, the
        /// value is dropped.
        /// </summary>
        private void FtpConnecttion_TransPercent(int percent)
        {
            if (FtpFileTransfering != null)
            {
                FtpFileTransfering(this, new FtpTransferEventArgs(percent));
            }
  
        }
        #endregion

        #region Event
        /// <summary>
        /// 文件正在传送事件
        /// </summary>
        public event EventHandler<FtpTransferEventArgs> FtpFileTransfering;
        #endregion

        #region 公共函数
        /// <summary>
        /// 初始化 FTP 客户端，用时前必须要执行此函数
        /// </summary>
        public bool InitFtpComponent()
        {
            // The created object is not kept, so success here only proves that the component can
            // be created and initialised.
            try
            {
                //load dll
                new FtpObject.CFtpObjClass().init();
                return true;
            }
            catch
            {
                //Method 2 : register dll ,force
                try
                {
                    // Fallback: silently registers FtpObject.dll from the application folder with
                    // regsvr32. The process is not waited on, so this call does not report the
                    // outcome, and a later call may succeed once registration completes; the
                    // Process object is released once it has started.
                    String dllPath = AppDomain.CurrentDomain.BaseDirectory + "FtpObject.dll";
                    if (File.Exists(dllPath))
                    {
                        Process p = new Process();
                        p.StartInfo.FileName = "regsvr32";
                        p.StartInfo.Arguments = string.Format("/s {0}", dllPath);
                        p.StartInfo.UseShellExecute = false;
                        p.StartInfo.CreateNoWindow = true;
                        p.StartInfo.RedirectStandardOutput = true;
                        p.StartInfo.RedirectStandardError = true;
                        p.Start();
                        p.Dispose();
                    }
                    return false;
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// 是否已经建立FTP连接及连接是否超时
        /// </summary>
        /// <value>True/False</value>
        public bool IsConnected
        {
            get 
            {
                // Any exception thrown while asking the component reads as false, and Connect,
                // ReConnect, Disconnect, the exists checks and UploadAsync rely on this rather
                // than catching errors themselves.
                try
                {

                    return Convert.ToBoolean(FtpConnecttion.IsConnected());
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// 登陆Ftp服务器，重登时使用
        /// </summary>
        /// <param name="serverip">服务端地址</param>
        /// <param name="username">用户名</param>
        /// <param name="password">登陆密码</param>
        /// <returns>True/False</returns>
        public bool Connect(String serverip, String username, String password)
        {
            //保存连接信息
            Host = serverip;
            Login = username;
            Password = password;
            //连接远程Ftp
            try
            {
                // The result comes from IsConnected rather than from connect, so a connect that
                // returns without error but leaves no live link still gives false; the credentials
                // saved above stay available to ReConnect even when this fails.
                FtpConnecttion.connect(Host, Login, Password);
                return IsConnected;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Needs Connect to have run first so that Host, Login and Password are set; unlike the
        /// public methods it lets component exceptions propagate, and UploadAsync catches them and
        /// reports UploadCode.UNKUOWN.
        /// </summary>
        private void ReConnect()
        {
            //重新连接
            if (!IsConnected)
            {
                //插拔时FtpConnecttion会释放COM资源，所以必须重新连接
                FtpConnecttion.connect(Host, Login, Password);
            }
        }

        /// <summary>
        /// 关闭现有的FTP连接
        /// </summary>
        public void Disconnect()
        {
            // Nothing is sent when no link is reported, and errors from the component are ignored,
            // so calling this twice has no extra effect.
            if (IsConnected)
            {
                try
                {
                    FtpConnecttion.Disconnect();
                }
                catch
                {
                }
            }
        }

        public bool RemoteDirExists(String remoteDir)
        {
            // The && short-circuit keeps RemoteExists from being called without a connection; the
            // result is true only when the component's value equals boolean true.
            return IsConnected && (FtpConnecttion.RemoteExists(remoteDir).Equals(true));
        }

        public bool RemoteFileExists(String remoteFile)
        {
            // Files and folders go through the same RemoteExists call, so this cannot tell a file
            // from a folder of the same name.
            return IsConnected && (FtpConnecttion.RemoteExists(remoteFile).Equals(true));
        }

        public UploadCode UploadAsync(String localName, String remoteName)
        {
            // Sends the file as a single part by passing 1 for parts.
            return UploadAsync(localName, remoteName, 1);
        }

        /// <summary>
        /// Outcome mapping: still disconnected after ReConnect gives NOCONNECT, true from the
        /// component gives FINISHED, false gives ERROR, and any exception leaves UNKUOWN.
        /// </summary>
        public UploadCode UploadAsync(string localName, string remoteName, int parts)
        {
            UploadCode resultCode = UploadCode.UNKUOWN;
            try
            {
                ReConnect();
                if (IsConnected)
                {
                    // The remote parent folder is taken from remoteName with forward slashes
                    // turned into backslashes, and the component is asked to create it when it is
                    // reported missing, before the upload starts.
                    String remoteDir = Path.GetDirectoryName(remoteName).Replace("/", "\\");
                    if (!Convert.ToBoolean(FtpConnecttion.RemoteExists(remoteDir)))
                    {
                        FtpConnecttion.CreateRemoteFolder(remoteDir);
                    }

                    Boolean success = FtpConnecttion.UploadAsync(localName, remoteName, parts);

                    if (success)
                    {
                        resultCode = UploadCode.FINISHED;
                    }
                    else
                    {
                        resultCode = UploadCode.ERROR;
                    }
                }
                else
                {
                    resultCode = UploadCode.NOCONNECT;
                }
            }
            catch
            {
            }

            return resultCode;
        }
        #endregion
    }
}
