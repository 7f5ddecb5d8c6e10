/*
 * Decodes a PNG file into a 32-bit ARGB Bitmap. Ordinary files go through Image.FromStream, while
 * CgBI files are parsed by hand. The chunks are walked to get the IHDR size and color type, and
 * the IDAT data is gathered and inflated. Each row is then unfiltered against the previous one,
 * the alpha premultiplication is undone, and the rows are copied into a locked bitmap.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.IO.Compression;
using System.Runtime.InteropServices;
using System.Text;

namespace PriviZo.SDK.Utility
{
    /// <summary>
    /// Reads PNG images, including the phone's CgBI form: a "CgBI" chunk first, IDAT data as raw
    /// deflate without the zlib header, pixels in BGRA order with premultiplied alpha.
    /// </summary>
    public static class iPhonePNG
    {
        public static Image ImageFromFile(string path)
        {
            byte[] data = File.ReadAllBytes(path);
            // Byte 12 is the first chunk's type, after the 8-byte signature and that chunk's
            // 4-byte length. Copying into a new Bitmap lets the stream be closed.
            if (data.Length < 16 || Encoding.ASCII.GetString(data, 12, 4) != "CgBI")
            {
                using (MemoryStream ms = new MemoryStream(data))
                using (Image image = Image.FromStream(ms))
                {
                    return new Bitmap(image);
                }
            }
            int width = 0, height = 0, colorType = 6;
            MemoryStream idat = new MemoryStream();
            // Each chunk is 4 length bytes, 4 type bytes, the data and a 4-byte CRC, hence the
            // step of 12 + length.
            for (int pos = 8; pos + 8 <= data.Length;)
            {
                int length = ReadInt(data, pos);
                string type = Encoding.ASCII.GetString(data, pos + 4, 4);
                if (type == "IHDR")
                {
                    width = ReadInt(data, pos + 8);
                    height = ReadInt(data, pos + 12);
                    // The color type sits 9 bytes into the IHDR data, after width, height and bit
                    // depth.
                    colorType = data[pos + 17];
                }
                else if (type == "IDAT")
                {
                    idat.Write(data, pos + 8, length);
                }
                else if (type == "IEND")
                {
                    break;
                }
                pos += 12 + length;
            }
            // Color type 6 has alpha, so 4 bytes per pixel; any other type is read as 3. Each row
            // carries one leading filter byte, so width 10 at 4 bytes gives 41 bytes a row.
            int bpp = colorType == 6 ? 4 : 3, stride = width * bpp;
            byte[] raw = new byte[(stride + 1) * height];
            idat.Position = 0;
            // DeflateStream reads raw deflate with no zlib header, which is the form CgBI stores.
            using (DeflateStream inflate = new DeflateStream(idat, CompressionMode.Decompress))
            {
                for (int read = 0, n; read < raw.Length && (n = inflate.Read(raw, read, raw.Length - read)) > 0; read += n)
                {
                }
            }
            byte[] pixels = new byte[width * height * 4];
            byte[] prev = new byte[stride], line = new byte[stride];
            for (int y = 0; y < height; y++)
            {
                int filter = raw[y * (stride + 1)];
                Array.Copy(raw, y * (stride + 1) + 1, line, 0, stride);
                for (int i = 0; i < stride; i++)
                {
                    // a is the byte one pixel to the left, b the byte above and c the byte
                    // above-left. Filter 4 adds whichever of them is nearest to a + b - c.
                    int a = i >= bpp ? line[i - bpp] : 0, b = prev[i], c = i >= bpp ? prev[i - bpp] : 0;
                    int p = a + b - c, pa = Math.Abs(p - a), pb = Math.Abs(p - b), pc = Math.Abs(p - c);
                    int add = filter == 1 ? a : filter == 2 ? b : filter == 3 ? (a + b) / 2
                        : filter == 4 ? (pa <= pb && pa <= pc ? a : pb <= pc ? b : c) : 0;
                    line[i] = (byte)(line[i] + add);
                }
                for (int x = 0; x < width; x++)
                {
                    int o = (y * width + x) * 4, alpha = bpp == 4 ? line[x * bpp + 3] : 255;
                    for (int k = 0; k < 3; k++)
                    {
                        // Undoes premultiplication: a stored 64 with alpha 128 becomes 64 * 255 /
                        // 128 = 127.
                        pixels[o + k] = (byte)(alpha == 0 ? 0 : Math.Min(255, line[x * bpp + k] * 255 / alpha));
                    }
                    pixels[o + 3] = (byte)alpha;
                }
                byte[] t = prev; prev = line; line = t;
            }
            Bitmap bitmap = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            BitmapData bits = bitmap.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < height; y++)
            {
                // Bytes stay in B,G,R,A order, which is the in-memory layout of Format32bppArgb.
                // Each row is copied to its own bits.Stride offset.
                Marshal.Copy(pixels, y * width * 4, bits.Scan0 + y * bits.Stride, width * 4);
            }
            bitmap.UnlockBits(bits);
            return bitmap;
        }

        private static int ReadInt(byte[] data, int pos)
        {
            // Big-endian 32-bit read, as PNG stores lengths and sizes.
            return (data[pos] << 24) | (data[pos + 1] << 16) | (data[pos + 2] << 8) | data[pos + 3];
        }
    }
}
