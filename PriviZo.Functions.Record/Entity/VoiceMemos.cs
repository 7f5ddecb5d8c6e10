/*
 * Holds one Voice Memos recording and derives the file name from its phone path and a creation
 * time from that name; GetLabelText picks the label to show.
 */
using System;
using System.Globalization;

namespace PriviZo.Functions.Record.Entity
{
    /// <summary>
    /// Voice Memos录音记录（ZRECORDING表的一行）
    /// </summary>
    public class VoiceMemos
    {
        public int Pk { get; set; }
        public int LabelPreset { get; set; }
        public string LabelPresetText { get; set; }
        public double Duration { get; set; }
        /// <summary>
        /// 手机上的路径，文件名为 "yyyyMMdd HHmmss.m4a"
        /// </summary>
        public string Path { get; set; }
        public string CustomLabel { get; set; }
        public string FileSize { get; set; }

        public string FileName
        {
            // A null Path is treated as empty, so FileName is then an empty string rather than an
            // error.
            get { return System.IO.Path.GetFileName(Path ?? string.Empty); }
        }

        /// <summary>
        /// 由文件名得出的创建时间，文件名不合格式时为DateTime.MinValue
        /// </summary>
        public DateTime CreateDate
        {
            get
            {
                DateTime date;
                // The name must match the pattern exactly under the invariant culture. On failure
                // TryParseExact sets date to its default, DateTime.MinValue, which is returned.
                DateTime.TryParseExact(System.IO.Path.GetFileNameWithoutExtension(FileName), "yyyyMMdd HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out date);
                return date;
            }
        }

        /// <summary>
        /// 自定义标签优先，否则为预设标签的文字
        /// </summary>
        public string GetLabelText()
        {
            // An empty custom label counts as absent; a null preset text gives an empty string, so
            // the result is never null.
            return !string.IsNullOrEmpty(CustomLabel) ? CustomLabel : (LabelPresetText ?? string.Empty);
        }
    }
}
