using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

namespace PriviZo.Functions.ImageEdit
{
    /// <summary>
    /// Image helpers the news module uses for the pictures of an article.
    /// </summary>
    public class ImageManage
    {
        /// <summary>
        /// Scales the picture in the file to the given width, keeping its aspect ratio. The file is
        /// read through a stream and is not held open afterwards.
        /// </summary>
        public static Image ZoonInByWeidth(string path, int width)
        {
            using (FileStream fs = File.OpenRead(path))
            using (Image source = Image.FromStream(fs))
            {
                int height = (int)((long)source.Height * width / source.Width);
                Bitmap result = new Bitmap(width, height < 1 ? 1 : height);
                using (Graphics g = Graphics.FromImage(result))
                {
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    g.DrawImage(source, 0, 0, result.Width, result.Height);
                }
                return result;
            }
        }
    }
}
