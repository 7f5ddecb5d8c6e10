/*
 * Holds RSS reader settings in memory with built-in defaults and moves them to and from the
 * "setting" section of an INI file at StaticCheckClass.LocalIniPath. loadIni first has
 * RssFileManage download the file, then overwrites each field whose key it can read. saveIni
 * writes every field locally, then uploads the file, trying a second time if the first upload
 * fails. UpdateInterval is in minutes, and the UpdateInterval setter and loadIni keep updateTime
 * at sixty times it. The properties store values as given, without range checks.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;

using PriviZo.SDK.Utility;

namespace PriviZo.Functions.RssNews.RssUtility
{
	/// <summary>
	/// 用于RSS的配置信息保存读取工具类。
	/// </summary>
	public class RssSettingUtility
	{
		#region Variable Definition
		string			filePath;		//配置文件路径

		//命名规则：
		//updatemode		自动更新方式
		//updateTime		自动更新时间
		//isdelete			是否自动删除
		//deletedays		自动删除天数
		//firstUpdate		第一次更新标识
		//isLoadImage		是否加载新闻中的图片
		//deleteUnbooked	是否删除非保留新闻
		//haveRemindSet		是否开启了定时提醒设置

		int				updatemode = 3;		//自动更新方式
		/// <summary>
		/// The defaults 10 and .5 are not linked until the UpdateInterval setter or loadIni sets
		/// updateTime from updateInterval.
		/// </summary>
		decimal			updateTime = 10;			//自动更新时间
		bool			isdelete = false;			//是否删除
		decimal			deletedays = 10;			//自动删除天数
		bool			firstUpdate = false;
		bool			isLoadImage = true;		//是否加载新闻中的图片
		bool			deleteUnbooked = false;	//是否删除非保留新闻
		decimal			updateInterval = .5m;		//自动更新间隔
		bool			haveRemindSet = false;	//是否开启了定时提醒设置

		/*
		 * 【及时性】的属性
		 * LastUpdateTime	上次更新的时间
		 * */
		DateTime		lastUpdateTime = DateTime.Now;	//上次更新的时间
		#endregion


		#region Constructor and Destructor

		/// <summary>
		/// 默认构造函数
		/// </summary>
		public RssSettingUtility()
		{
			// The path is read once here, so later changes to LocalIniPath do not reach this
			// instance.
			this.filePath = PriviZo.Functions.RssNews.StaticCheckClass.LocalIniPath;
		}

		#endregion


		#region Real Properties
		/// <summary>
		/// 上次更新的时间【及时性】
		/// </summary>
		public DateTime LastUpdateTime
		{
			get
			{
				return this.lastUpdateTime;
			}
			set
			{
				this.lastUpdateTime = value;			
			}
		}

		/// <summary>
		/// 设置Rss的定时任务
		/// </summary>
		public bool HaveRemindSet
		{
			get
			{
				return this.haveRemindSet;
			}
			set
			{
				this.haveRemindSet = value;
			}
		}

		/// <summary>
		/// 第一次更新
		/// </summary>
		public bool FirstUpdate
		{
			get
			{
				return this.firstUpdate;
			}
			set
			{
				this.firstUpdate = value;
			}
		}

		/// <summary>
		/// 设置自动更新模式
		/// </summary>
		public int UpdateMode
		{
			get
			{
				return this.updatemode;
			}
			set
			{
				this.updatemode = value;
			}
		}

		/// <summary>
		/// 设置自动更新时间
		/// </summary>
		[Obsolete("本属性已经过时,目前保留只是为了向前兼容,以后用UpdateInterval")]
		public decimal UpdateTime
		{
			get
			{
				return this.updateTime;
			}
			set
			{
				this.updateTime = value;
			}
		}

		/// <summary>
		/// 设置是否删除自动系统到收藏夹
		/// </summary>
		public bool IsDelete
		{
			get
			{
				return this.isdelete;
			}
			set
			{
				this.isdelete = value;
			}
		}

		/// <summary>
		/// 设置删除自动系统到收藏夹的天数
		/// </summary>
		public decimal DeleteDays
		{
			get
			{
				return this.deletedays;
			}
			set
			{
				this.deletedays = value;
			}
		}

		/// <summary>
		/// 是否加载图片
		/// </summary>
		public bool IsLoadImages
		{
			get
			{
				return this.isLoadImage;
			}
			set
			{
				this.isLoadImage = value;
			}
		}

		/// <summary>
		/// 是否删除非保留新闻
		/// </summary>
		public bool DeleteUnbooked
		{
			get
			{
				return this.deleteUnbooked;	
			}
			set
			{
				this.deleteUnbooked = value;
			}
		}

		/// <summary>
		/// 设置自动更新时间，单位为分钟
		/// </summary>
		public decimal UpdateInterval
		{
			get
			{
				return this.updateInterval;
			}
			set
			{
				this.updateInterval = value;
				// Setting 0.5 minutes stores 30 in updateTime.
				this.updateTime = value*60;  //保存updateTime仅仅是为了向下兼容
			}
		}
		#endregion


		#region iPhon上传下载配置信息函数

		/// <summary>
		/// 载入配置信息
		/// </summary>
		public void loadIni()
		{
			// The file is downloaded before any key is read, but the download's result is not
			// checked, so the reads go ahead against whatever local file exists.
			PriviZo.Functions.RssNews.RssUtility.RssFileManage rfm = new PriviZo.Functions.RssNews.RssUtility.RssFileManage();
            rfm.DownloadIni();
			
			string configInfo;

			// Non-empty text that is not an integer makes Int32.Parse throw, which ends loadIni
			// and leaves the remaining keys unread.
			configInfo = IniClass.GetIniSectionKey( "setting", "updatemode", this.filePath );
			if ( configInfo.Trim( ) != string.Empty )
				this.updatemode = Int32.Parse( configInfo );

			// A failed TryParse writes 0 into updateTime through its out parameter.
			configInfo = IniClass.GetIniSectionKey( "setting", "updateTime", this.filePath );
			if ( configInfo.Trim( ) != string.Empty )
				decimal.TryParse( configInfo, out this.updateTime );

			// Any value other than "false", including a missing key, sets isdelete to true.
			configInfo = IniClass.GetIniSectionKey( "setting", "isdelete", this.filePath );
			if ( configInfo.Trim( ).ToLower() == "false" )
				this.isdelete = false;
			else
				this.isdelete = true;

			// Like updatemode, non-numeric text makes decimal.Parse throw out of loadIni.
			configInfo = IniClass.GetIniSectionKey( "setting", "deletedays", this.filePath );
			if ( configInfo.Trim( ) != string.Empty )
				this.deletedays = decimal.Parse( configInfo );

			configInfo = IniClass.GetIniSectionKey( "setting", "firstUpdate", this.filePath );
			if ( configInfo.Trim( ).ToLower() == "true" )
				this.firstUpdate = true;
			else
				this.firstUpdate = false;

			// An empty value counts as true, but the emptiness check is not trimmed, so a value of
			// only spaces gives false.
			configInfo = IniClass.GetIniSectionKey( "setting", "isloadImage", this.filePath );
			if ( configInfo.Trim( ).ToLower() == "true" || configInfo == string.Empty )
				this.isLoadImage= true;
			else
				this.isLoadImage = false;
			// A missing key gives true here, unlike the field's default of false.
			configInfo = IniClass.GetIniSectionKey( "setting", "isDeleteUnbooked", this.filePath );
			if ( configInfo.Trim( ).ToLower() == "true" || configInfo == string.Empty )
				this.deleteUnbooked = true;
			else
				this.deleteUnbooked = false;
			configInfo = IniClass.GetIniSectionKey( "setting", "haveRemindSet", this.filePath );
			if ( configInfo.Trim( ).ToLower() == "true" )
				this.haveRemindSet = true;
			else
				this.haveRemindSet = false;
			// A value that cannot be parsed is written to the debug output, and the previous
			// lastUpdateTime is kept.
			configInfo = IniClass.GetIniSectionKey( "setting", "lastUpdateTime", this.filePath );
			if ( configInfo.Trim( ) != string.Empty )
			{
				try
				{
					this.lastUpdateTime =  DateTime.Parse(configInfo);
				}
				catch (Exception ex)
				{
					Debug.WriteLine(ex.ToString());
				}
			}

			// This key is read last, so it overrides the updateTime read above. For example,
			// updateTime 10 and updateInterval 2 end with updateTime 120. A failed TryParse sets
			// updateInterval to 0 and leaves updateTime as it was read.
			configInfo = IniClass.GetIniSectionKey( "setting", "updateInterval", this.filePath );
			if ( configInfo.Trim( ) != string.Empty )
			{
	            if (decimal.TryParse(configInfo, out this.updateInterval))
	            {
					this.updateTime = this.updateInterval*60;
	            }
			}
		}

		/// <summary>
		/// 保存配置信息
		/// </summary>
		public bool saveIni()
		{
		    IniClass.SetIniSectionKey("setting", "updatemode", this.updatemode.ToString(), this.filePath);
		    IniClass.SetIniSectionKey("setting", "updateTime", this.updateTime.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting","updateInterval",this.updateInterval.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "isdelete", this.isdelete.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "deletedays", this.deletedays.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "firstUpdate", this.firstUpdate.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "isloadImage", this.isLoadImage.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "isDeleteUnbooked", this.deleteUnbooked.ToString(), this.filePath);
			IniClass.SetIniSectionKey("setting", "haveRemindSet", this.haveRemindSet.ToString(), this.filePath);
			// The fixed format gives text that DateTime.Parse in loadIni can read back.
			IniClass.SetIniSectionKey("setting","lastUpdateTime",this.lastUpdateTime.ToString("yyyy-MM-dd HH:mm:ss"),this.filePath);

			PriviZo.Functions.RssNews.RssUtility.RssFileManage rfm = new PriviZo.Functions.RssNews.RssUtility.RssFileManage();
			// Only the upload result is returned, and a failure is retried once. The local writes
			// above are not checked.
			bool returnValue = rfm.UploadIni();
			if (!returnValue)
			{
				returnValue = rfm.UploadIni();
			}
			return returnValue;
		}
		#endregion
    }
}
