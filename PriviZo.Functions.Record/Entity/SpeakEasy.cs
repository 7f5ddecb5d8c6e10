/*
 * Holds one Speak Easy recording: its keys, title, file name and size, category, comments, length,
 * play count, creation time, location, an image, its path on the phone and which of the two
 * InstallType values applies. It has no behavior; other code fills and reads these properties.
 */
using System;
using System.Drawing;

namespace PriviZo.Functions.Record.Entity
{
    /// <summary>
    /// Speak Easy录音记录（recordings表的一行）
    /// </summary>
    public class SpeakEasy
    {
        /// <summary>
        /// 安装方式：PXL包或App Store(IPA)
        /// </summary>
        public enum InstallType
        {
            PXL,
            IPA
        }

        public int Pk { get; set; }
        public string Title { get; set; }
        public string AudioFileName { get; set; }
        public string Size { get; set; }
        public string Category { get; set; }
        public string Comments { get; set; }
        public double Length { get; set; }
        public int PlayCount { get; set; }
        public DateTime CreateDate { get; set; }
        public int Location { get; set; }
        public Image Image { get; set; }
        /// <summary>
        /// 录音文件在手机上的路径
        /// </summary>
        public string Path { get; set; }
        public InstallType CurrentInstallType { get; set; }
    }
}
