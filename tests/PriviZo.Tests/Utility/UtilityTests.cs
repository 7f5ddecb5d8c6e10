/*
 * Exercises the SDK utility helpers on inputs the tests build themselves: text encoding detection,
 * binary plist conversion, CgBI PNG decoding, the plist node reader and the SQLite wrapper's error
 * reporting. Each file-based test writes its input into a fresh directory from NewDir and then
 * checks what the helper returns, so no test depends on another.
 */
using System;
using System.Data.SQLite;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Text;
using Claunia.PropertyList;
using PriviZo.SDK.Utility;
using Xunit;

namespace PriviZo.Tests.Utility
{
    public class UtilityTests
    {
        /// <summary>
        /// The "N" format gives the GUID as 32 hex digits without hyphens, so each call yields a
        /// new, empty directory.
        /// </summary>
        static string NewDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "utiltest" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        [Fact]
        public void CheckEncodingBomUtf8Gb2312()
        {
            string dir = NewDir(), bom = Path.Combine(dir, "b"), utf = Path.Combine(dir, "u"), gb = Path.Combine(dir, "g");
            // Little-endian UTF-16 with a byte order mark, so detection can go by the mark; the
            // expected value is Encoding.Unicode's code page.
            File.WriteAllText(bom, "中文", new UnicodeEncoding(false, true));
            // UTF-8 without a byte order mark, so the helper must tell it from code page 936 by
            // the bytes alone.
            File.WriteAllText(utf, "中文", new UTF8Encoding(false));
            File.WriteAllBytes(gb, Encoding.GetEncoding(936).GetBytes("中文"));
            Assert.Equal(Encoding.Unicode.CodePage, Common.CheckEncoding(bom).CodePage);
            Assert.Equal(65001, Common.CheckEncoding(utf).CodePage);
            Assert.Equal(936, Common.CheckEncoding(gb).CodePage);
            // Reading back with the detected encoding must restore the original characters.
            Assert.Equal("中文", File.ReadAllText(gb, Common.CheckEncoding(gb)));
        }

        [Fact]
        public void BinaryPlistToXml()
        {
            string file = Path.Combine(NewDir(), "LocalPackages.plist");
            NSDictionary dict = new NSDictionary();
            dict.Add("CFBundleIdentifier", "com.example.reader");
            // Written in binary form, so the key search only works if PropertyListToXML converts
            // it first.
            BinaryPropertyListWriter.Write(new FileInfo(file), dict);
            string xml = Common2.PropertyListToXML(file);
            Assert.Equal("com.example.reader", Common.SearchXmlByKey(xml, "CFBundleIdentifier"));
            // A missing file gives an empty string instead of an exception.
            Assert.Equal("", Common2.PropertyListToXML(file + ".missing"));
        }

        [Fact]
        public void CgBIPngDecodedToPixels()
        {
            // One row, Sub filter: opaque red, then green at alpha 128, premultiplied BGRA.
            byte[] row = { 1, 0, 0, 255, 255, 0, 128, 1, 129 };
            MemoryStream idat = new MemoryStream();
            // Disposing the compressor flushes the final deflate block, and leaveOpen keeps idat
            // readable afterwards; DeflateStream writes raw deflate with no zlib header.
            using (DeflateStream d = new DeflateStream(idat, CompressionMode.Compress, true)) d.Write(row, 0, row.Length);
            MemoryStream png = new MemoryStream();
            png.Write(new byte[] { 137, 80, 78, 71, 13, 10, 26, 10 }, 0, 8);
            Action<string, byte[]> chunk = (type, data) =>
            {
                // The length is big-endian with only the low byte set, so each chunk body must
                // stay under 256 bytes; the CRC is four zero bytes, so the test passes only if the
                // decoder ignores CRCs.
                png.Write(new byte[] { 0, 0, 0, (byte)data.Length }, 0, 4);
                png.Write(Encoding.ASCII.GetBytes(type), 0, 4);
                png.Write(data, 0, data.Length);
                png.Write(new byte[4], 0, 4);
            };
            // The CgBI chunk comes before IHDR.
            chunk("CgBI", new byte[] { 0x50, 0, 0x20, 2 });
            // Width 2, height 1, bit depth 8, colour type 6 (RGBA), no interlace.
            chunk("IHDR", new byte[] { 0, 0, 0, 2, 0, 0, 0, 1, 8, 6, 0, 0, 0 });
            chunk("IDAT", idat.ToArray());
            chunk("IEND", new byte[0]);
            string file = Path.Combine(NewDir(), "icon.png");
            File.WriteAllBytes(file, png.ToArray());
            using (Bitmap image = (Bitmap)iPhonePNG.ImageFromFile(file))
            {
                Assert.Equal(Color.FromArgb(255, 255, 0, 0).ToArgb(), image.GetPixel(0, 0).ToArgb());
                // Sub filtering adds each delta to the byte four places back: pixel two is 0+0=0,
                // 0+128=128, 255+1=0 and 255+129=128 (mod 256). In BGRA order that is green 128 at
                // alpha 128, which un-premultiplies to 128*255/128 = 255.
                Assert.Equal(Color.FromArgb(128, 0, 255, 0).ToArgb(), image.GetPixel(1, 0).ToArgb());
            }
        }

        [Fact]
        public void PlistKeysTwoLevelsDown()
        {
            string file = Path.Combine(NewDir(), "message");
            string text = "<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<plist version=\"1.0\">\n<array>\n\t<dict>\n\t\t<key>operate</key>\n\t\t<string>Cofirm</string>\n\t\t<key>flag</key>\n\t\t<true/>\n\t\t<key>param0</key>\n\t\t<string>Go on?</string>\n\t</dict>\n</array>\n</plist>\n";
            File.WriteAllText(file, text);
            // DocumentElement is the plist element; its first child is the array, and that array's
            // first child is the dict.
            plistNode dict = new plistDocument(file).DocumentElement.ChildNodes[0].ChildNodes[0];
            Assert.Equal("Cofirm", dict.Keys["operate"].Value);
            Assert.Equal("Go on?", dict.Keys["param0"].Value);
            Assert.Equal("true", dict.Keys["flag"].Value);
            // An absent key gives null, not an exception.
            Assert.Null(dict.Keys["none"]);
            Assert.Equal("<key>operate</key>", dict.ChildNodes[0].FullXML);
            Assert.Equal("", dict.ChildNodes[3].FullXML);             // <true/> has no closing tag

            File.WriteAllText(file, text.Substring(0, text.LastIndexOf('>')));  // cut inside the last tag
            // A file cut short still yields the keys before the cut.
            Assert.Equal("Cofirm", new plistDocument(file).DocumentElement.ChildNodes[0].ChildNodes[0].Keys["operate"].Value);
        }

        [Fact]
        public void SQLiteClassReportsErrorsThroughErr()
        {
            // An in-memory database lives only as long as its connection, so every statement must
            // use conn.
            using (SQLiteConnection conn = SQLiteClass.GetSQLiteConnection("Data Source=:memory:"))
            {
                string err = "";
                // The helpers write a failure message into err and return -1 or null instead of
                // throwing.
                SQLiteClass.ExecuteNoneQuery("create table t(a text)", conn, null, null, ref err);
                Assert.Equal(1, SQLiteClass.ExecuteNoneQuery("insert into t values(@a)", conn, new[] { new SQLiteParameter("@a", "it's") }, null, ref err));
                // ReplaceSQL has to escape the apostrophe so the concatenated literal still parses
                // and matches the stored value.
                Assert.Equal("it's", SQLiteClass.ExecuteSQL("select a from t where a='" + SQLiteClass.ReplaceSQL("it's") + "'", conn, ref err).Rows[0][0]);
                Assert.Equal("", err);
                Assert.Equal(-1, SQLiteClass.ExecuteNoneQuery("insert into none values(1)", conn, null, null, ref err));
                Assert.Contains("none", err);
                // Reset so the check below sees the reader's own message, not the one left by the
                // failed insert.
                err = "";
                Assert.Null(SQLiteClass.ExecuteReader("select * from none", conn, ref err));
                Assert.NotEqual("", err);
            }
        }
    }
}
