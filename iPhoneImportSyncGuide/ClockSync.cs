/*
 * Defines the two event-argument types that every sync raises, plus ClockSync. ClockSync copies
 * the clock preferences plist into tmpFolder, converts the copy to XML, and reports one record per
 * dict found in the plist's arrays. SyncProgressEventArgs carries step, total and text, plus a
 * Cancel flag that a handler sets to ask the raiser to stop. SyncCompletedEventArgs carries the
 * outcome of a run: text, whether it was cancelled, and the exception if one occurred.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Xml.XPath;
using System.Windows;

namespace iPhoneImportSyncGuide
{
    public class SyncProgressEventArgs : EventArgs
    {
        private int step;
        private int total;
        private bool cancel;
        private string text;
        private bool interrupt;
        public SyncProgressEventArgs()
            : this(0, 0, string.Empty)
        {
        }
        public SyncProgressEventArgs(int step, int total, string text)
            : this(step, total, text, false)
        {
        }
        /// <summary>
        /// Cancel always starts false. Only a handler changes it.
        /// </summary>
        public SyncProgressEventArgs(int step, int total, string text, bool interrupt)
        {
            this.step = step;
            this.total = total;
            this.text = text;
            this.cancel = false;
            this.interrupt = interrupt;
        }

        public int Step
        {
            get { return this.step; }
            set { this.step = value; }
        }
        public int Total
        {
            get { return this.total; }
            set { this.total = value; }
        }
        public bool Cancel
        {
            get { return this.cancel; }
            set { this.cancel = value; }
        }
        public string Text
        {
            get { return this.text; }
            set { this.text = value; }
        }
        public bool Interrupt
        {
            get { return this.interrupt; }
            set { this.interrupt = value; }
        }
    }
    public class SyncCompletedEventArgs : EventArgs
    {
        private string text;
        private bool isCancel;
        private Exception lastErr;
        /// <summary>
        /// The default is an uncancelled result with empty text and no error.
        /// </summary>
        public SyncCompletedEventArgs()
            : this(false)
        {
        }
        public SyncCompletedEventArgs(string text)
            : this(text, false, null)
        {
        }
        public SyncCompletedEventArgs(bool cancel)
            : this(string.Empty, cancel, null)
        {
        }
        public SyncCompletedEventArgs(string text, bool cancel, Exception ex)
        {
            this.text = text;
            this.isCancel = cancel;
            lastErr = ex;
        }

        public string Text
        {
            get { return this.text; }
            set { this.text = value; }
        }
        public bool IsCancel
        {
            get { return this.isCancel; }
            set { this.isCancel = value; }
        }
        public Exception LastErr
        {
            get { return this.lastErr; }
            set { this.lastErr = value; }
        }
    }

    public class ClockSync : SyncInterface
    {
        #region 变量定义
        private string mClockPlist;
        private string tmpFolder;
        private string clockTempPath;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile).
        /// </summary>
        public ClockSync(string phoneFolder, string tmpFolder)
        {
            this.mClockPlist = System.IO.Path.Combine(phoneFolder, "Library/Preferences/com.apple.mobiletimer.plist");
            this.tmpFolder = tmpFolder;
            // The same path that CopyToTmp gives the copy, because the copy keeps the source file
            // name.
            this.clockTempPath = System.IO.Path.Combine(tmpFolder, "com.apple.mobiletimer.plist");
        }

        /// <summary>
        /// Records are the dicts of the plist's arrays (alarms, world clocks), each named by its
        /// first string.
        /// </summary>
        public bool Import()
        {
            return Util.Import(this, () =>
            {
                Util.CopyToTmp(this.mClockPlist, this.tmpFolder);
                // The XML text from Common2.PropertyListToXML is parsed with DtdProcessing set to
                // Ignore, so the plist DOCTYPE doesn't make the reader throw.
                XPathNavigator plist = new XPathDocument(System.Xml.XmlReader.Create(new System.IO.StringReader(PriviZo.SDK.Utility.Common2.PropertyListToXML(this.clockTempPath)), new System.Xml.XmlReaderSettings { DtdProcessing = System.Xml.DtdProcessing.Ignore })).CreateNavigator();
                List<string> records = new List<string>();
                // Selects each dict that is an item of an array directly under the root dict.
                foreach (XPathNavigator dict in plist.Select("/plist/dict/array/dict"))
                {
                    // string(string[1]) gives the text of the dict's first string child, or "" if
                    // it has none.
                    records.Add(dict.Evaluate("string(string[1])").ToString());
                }
                return records;
            }, null, this.SyncProgress, this.SyncCompleted);
        }
    }
}
