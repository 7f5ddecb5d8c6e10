/*
 * Tests the static NetUtility helpers. It checks an encrypt and decrypt round trip that includes
 * non-ASCII text, and an empty result for input that is not Base64. It checks the MD5 hex format
 * from both MD5 methods, and zipping and unzipping a folder with an empty subfolder. The last test
 * checks that UnZip refuses an entry whose name climbs out of the target folder. Temp is shared
 * with the FTP tests.
 */
using System;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;
using PriviZo.SDK.NetServices;
using Xunit;

namespace PriviZo.Tests.NetServices
{
    public class NetUtilityTests
    {
        internal static string Temp()
        {
            // Each call makes a new, empty folder under the system temp path, named by a 32-digit
            // hex GUID; the folders are not removed afterwards.
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;
        }

        [Fact]
        public void DesRoundTripAndBadInput()
        {
            string secret = NetUtility.Encrypt("BaseUrl=http://a&Domain=b 中文", "key1");
            Assert.Equal("BaseUrl=http://a&Domain=b 中文", NetUtility.Decrypt(secret, "key1"));
            Assert.Equal("", NetUtility.Decrypt("not base64!", "key1"));
        }

        [Fact]
        public void Md5IsLowerHexWithLeadingZeros()
        {
            // The well-known MD5 of "abc" contains the byte 01, so this also checks that every
            // byte is written as two lowercase digits.
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", NetUtility.MD5("abc"));
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", NetUtility.MD5Encrypt("abc"));
        }

        [Fact]
        public void ZipAndUnZipFolder()
        {
            string root = Temp();
            Directory.CreateDirectory(Path.Combine(root, "src", "docs"));
            Directory.CreateDirectory(Path.Combine(root, "src", "empty"));
            File.WriteAllText(Path.Combine(root, "src", "docs", "a.txt"), "hello");
            string zip = Path.Combine(root, "a.zip");
            Assert.True(NetUtility.Zip(zip, Path.Combine(root, "src")));
            Assert.True(NetUtility.UnZip(zip, Path.Combine(root, "out")));
            // Entries are expected relative to src, so docs/a.txt lands right under out.
            Assert.Equal("hello", File.ReadAllText(Path.Combine(root, "out", "docs", "a.txt")));
            // An empty folder must survive the round trip.
            Assert.True(Directory.Exists(Path.Combine(root, "out", "empty")));
        }

        [Fact]
        public void UnZipRefusesEntryOutsideTarget()
        {
            string root = Temp();
            string zip = Path.Combine(root, "evil.zip");
            using (ZipOutputStream zs = new ZipOutputStream(File.Create(zip)))
            {
                // The entry is written by hand with ZipOutputStream, so its name starts with
                // "../".
                zs.PutNextEntry(new ZipEntry("../evil.txt"));
                zs.Write(new byte[] { 1 }, 0, 1);
            }
            // UnZip is expected to fail and to write nothing into root, the parent of out.
            Assert.False(NetUtility.UnZip(zip, Path.Combine(root, "out")));
            Assert.False(File.Exists(Path.Combine(root, "evil.txt")));
        }
    }
}
