/*
 * Registers the RSS news function with the host. The overridden properties give the host the form
 * type to open, the icon, the language keys for its text and info, the DLLs it depends on, and
 * flags for single-instance use that checks the device connection. Three public actions share
 * state held in StaticCheckClass. BeginCheck hands the device and resources to that class once.
 * DeleteRssDBEmptyLink cleans and uploads the channel database when no load is running.
 * ShowRssSetting opens the settings dialog unless one is already open.
 */
using System;
using PriviZo.Windows.Forms;
using PriviZo.Mobile.iPhone;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.RssNews.RssUtility;
using PriviZo.Functions.RssNews.Properties;

namespace PriviZo.Functions.RssNews
{
    class RssNews_Entry : ndFunInterface
    {

        /// <summary>
        /// Stores the device and resource interfaces in the inherited fields; BeginCheck later
        /// copies them into StaticCheckClass, so they are set before that call can use them.
        /// </summary>
        public RssNews_Entry(iPhoneInterface iphone, ResourceInterface iResource)
        {
            this.ndMobile = iphone;
            this.ndResource = iResource;
        }

        /// <summary>
        /// 当前应用程序的主窗口
        /// </summary>
        protected override Type TargetForm
        {
            get 
            {
                return typeof(RssNews); 
            }
        }

        public override Image FunctionIcon
        {
            get
            {
                return Resources.icon_RssNews;
            }
        }

        public override string FunctionInfo
        {
            get
            {
                // A language key rather than display text, in the same dotted form as the keys
                // RssPush passes to Language.GetString.
                return "RssNews.Info";
            }
        }

        public override string FunctionText
        {
            get
            {
                return "RssNews.Text";
            }
        }

        public override string[] DependDlls
        {
            get
            {
                // Relative paths with escaped backslashes; a new dependency means a new entry in
                // this array.
                return new string[] {
                                   "Dlls\\RssNews.dll"
                                   ,"Dlls\\ImageEdit.dll"
                               };
            }
        }

        public override bool Model
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// 是否单例模式
        /// </summary>
        public override bool SingleInstance
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// 是否检测手机链接
        /// </summary>
        public override bool CheckiPhoneConnected
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// 开始检查，如果连接上手机就读取数据
        /// </summary>
        public void BeginCheck()
        {
            // Double-checked locking: the unlocked test skips the lock in the common case, and the
            // second test inside the lock keeps two threads that both passed the first test from
            // both starting the check, as long as isInitialized turns true once it has run.
            if (!StaticCheckClass.isInitialized)
            {
                lock (StaticCheckClass.locker)
                {
                    if (!StaticCheckClass.isInitialized)
                    {
                        // Assigned before BeginCheck(true) so the static checker works with this
                        // entry's device and resources.
                        StaticCheckClass.ndMobile = (iPhoneInterface)this.ndMobile;
                        StaticCheckClass.ndResource = this.ndResource;
                        StaticCheckClass.BeginCheck(true);
                    }
                }
            }
        }

        public bool DeleteRssDBEmptyLink()
        {
            // Refuses while StaticCheckClass reports a load in progress, so the database is not
            // reloaded and changed underneath it; false here means nothing was done.
            if (StaticCheckClass.isLoading)
            {
                return false;
            }
            else
            {
                // Reload, delete and upload run in that order, so empty links are removed from a
                // fresh copy; the result is true only when both the reload and the upload report
                // success.
                RssDB db = RssDB.GetInstance(StaticCheckClass.ndMobile);
                if (db.Reload())
                {
                    db.DeleteEmptyLink();
                    if (db.UploadDb())
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
        }

        public void ShowRssSetting()
        {
            bool isOpen = false;
            RssSetting settingForm = null;

            //判断设置窗口是否已经打开,如果已经打开，就不再创建一个
            foreach (Form item in Application.OpenForms)
            {
                // Matches by the form's Name, so an already open RssSetting makes the method
                // return without showing a second one.
                if (item.Name == "RssSetting")
                {
                    isOpen = true;
                    settingForm = (RssSetting)item;
                    break;
                }
            }

            if (!isOpen)
            {
                settingForm = new RssSetting(ndResource);
                // ShowDialog blocks until the settings window is closed.
                settingForm.ShowDialog();
            }
        }
    }
}
