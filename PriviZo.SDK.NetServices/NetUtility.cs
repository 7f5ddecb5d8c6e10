/*
 * Static helpers for the network layer. They read settings from an encrypted portal query string,
 * decode compressed strings sent by a web server, build MD5 hex digests, encrypt strings with DES,
 * zip and unzip folders, and send a background notification request with retries. LinkInfos
 * decrypts the stored string once with Decrypt and caches the plain text. GetQueryValue reads
 * named values from that text, and ServiceHelper uses it for its service address and cookie
 * domain. Most helpers catch every exception and return an empty string or false instead of
 * throwing.
 */
using System; 
using System.Net; 
using System.Text; 
using System.Security.Cryptography; 
using System.IO; 
using System.Data;
using ICSharpCode.SharpZipLib.Zip; 
using PriviZo.SDK.Utility;

namespace PriviZo.SDK.NetServices
{
    public class NetUtility 
    { 
        /// <summary>
        /// m_link holds cipher text until the first read of LinkInfos, which overwrites it with the
        /// plain text and sets this flag so decryption happens only once.
        /// </summary>
        static bool isDecode = false;
        static String m_link = "Cf16vibeoq+gd9NzXB2gxaq3uU24zm1AMH4cObk+xNjReQar422Je9ObHMCZ7brwuuGEnejmLDBrEJw24pjyfA72GIhUAn5A2Sw9Oa9IyA9MkAOxqOi6Z6WNcTMwtW9k/dFOrnilyjyDKiaa3KBxYnhOGdAra3mLNCTJRL9Rh0g="; // 共享门户地址
        public static String LinkInfos
        {
            get
            {
                // Decrypt returns an empty string on failure, and that result is cached like a
                // good one, so later reads return it without trying again.
                if (!isDecode)
                {
                    m_link = Decrypt(m_link, "LINK_DECRYPTION_KEY_PLACEHOLDER");
                    isDecode = true;
                }
                return m_link; 
            }
        }

        public static String BDUrl
        {
            get
            { 
                return "http://box.zhangmen.baidu.com/m?gate=1&ct=134217728&tn=baidumt,";
            }
        }


        /// <summary>
        /// 从门户地址信息中读取参数
        /// </summary>
        /// <param name="key"></param>
        public static string GetQueryValue(string key)
        {
            // Looks the key up in the decrypted portal string from LinkInfos; the first such
            // lookup triggers the one-time decryption.
            return GetQueryValue(LinkInfos, key);
        }


        /// <summary> 
        /// 从QueryString中获取参数
        /// </summary>
        public static string GetQueryValue(string queryString, string key)
        {
            // All leading '?' characters are removed, so "?a=1&b=2" and "a=1&b=2" are handled
            // alike before Common.GetValue is called with '&' as the separator.
            queryString = queryString.TrimStart('?');
            return PriviZo.SDK.Utility.Common.GetValue(queryString, key, '&');
        }

        /// <summary>
        /// 以GZIP算法解压Web传回来的字符串
        /// </summary>
        public static string FromWebUrlString(string input)
        {
            string result = "";
            try
            {
                // Reverses the web-side string mangling: '!', '@' and '$' go back to '+', '/' and
                // '=', the two halves swap places, and the result is Base64-decoded, gunzipped and
                // read as GB2312 text; any failure returns "".
                input = input.Replace("!", "+");
                input = input.Replace("@", "/");
                input = input.Replace("$", "=");
                if (input.Length >= 2)
                {
                    // For "ABCDE", Length/2 is 2, so Substring(2) + Substring(0, 2) gives "CDEAB";
                    // strings shorter than 2 are left as they are.
                    input = input.Substring(input.Length / 2) + input.Substring(0, input.Length / 2);
                }
                byte[] source = Convert.FromBase64String(input);
                MemoryStream ms = new MemoryStream(source);
                System.IO.Compression.GZipStream gs = new System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Decompress);
                using (StreamReader reader = new StreamReader(gs, Encoding.GetEncoding("GB2312")))
                {
                    result = reader.ReadToEnd();
                }
            }
            catch { }
            return result;
        }

        /// <summary>
        /// Applies the same unmangling as FromWebUrlString, but the payload is a zip archive whose
        /// first entry is extracted by DecompressBytes rather than a gzip stream; any failure
        /// returns "".
        /// </summary>
        public static string FromWebUrlString2(string input)
        {
            try
            {
                input = input.Replace("!", "+");
                input = input.Replace("@", "/");
                input = input.Replace("$", "=");
                if (input.Length >= 2)
                {
                    input = input.Substring(input.Length / 2) + input.Substring(0, input.Length / 2);
                }
                byte[] source = Convert.FromBase64String(input);
                return Encoding.GetEncoding("GB2312").GetString(DecompressBytes(source));
            }
            catch { return ""; }
        }

        /// <summary>
        /// Returns the bytes of the first entry in an in-memory zip archive, read in 4096-byte
        /// chunks until Read returns 0; later entries are ignored, and an archive with no entries
        /// gives an empty array.
        /// </summary>
        private static byte[] DecompressBytes(byte[] input)
        {
            using (System.IO.Stream sourceStream = new MemoryStream(input))
            {
                using (ZipInputStream unzipStream = new ZipInputStream(sourceStream))
                {
                    using (MemoryStream res = new MemoryStream())
                    {
                        ZipEntry entry = unzipStream.GetNextEntry();
                        if (entry != null)
                        {
                            byte[] data = new byte[4096];
                            while (true)
                            {
                                int dataLen = unzipStream.Read(data, 0, data.Length);
                                if (dataLen <= 0) break;
                                res.Write(data, 0, dataLen);
                            }
                        }
                        using (BinaryReader reader = new BinaryReader(res))
                        {
                            byte[] result = new byte[res.Length];
                            // Writing left the stream's position at its end, so it is rewound
                            // before the collected bytes are copied into result.
                            res.Seek(0, SeekOrigin.Begin);
                            reader.Read(result, 0, (int)res.Length);
                            return result;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 只用MD5加密 与钱的方法不同
        /// 为了服务器端的加密
        /// </summary>
        public static string MD5Encrypt(string strpwd)
        {
            // Hashes the text's bytes in the system default ANSI code page, while MD5 below always
            // uses GB2312, so the two can differ for non-ASCII input on machines whose code page
            // is not GB2312.
            MD5 md5 = new MD5CryptoServiceProvider();
            byte[] pwdBytes = Encoding.Default.GetBytes(strpwd);
            byte[] bytes = md5.ComputeHash(pwdBytes);
            String result = null;
            for (int i = 0; i < bytes.Length; i++)
            {
                String byteString = bytes[i].ToString("x");
                // Single-digit bytes get a leading zero so each of the 16 bytes adds two
                // characters: 0x0A prints as "a" and becomes "0a", giving 32 lowercase hex
                // characters.
                if (byteString.Length == 1) byteString = "0" + byteString;
                result += byteString;
            }
            return result;
        }

        /// <summary>
        /// 做机顶盒MD5专用算法
        /// Mac,IMEI,Sn的md5加密
        /// </summary>
        public static string MD5(string AppKey)
        {
            MD5 md5 = new MD5CryptoServiceProvider();
            // Encrypt and Decrypt derive their DES key from this digest, so changing the encoding
            // here changes every derived key.
            byte[] data = Encoding.GetEncoding("gb2312").GetBytes(AppKey);
            byte[] result = md5.ComputeHash(data);
            StringBuilder retsb = new StringBuilder(32);
            for (int i = 0; i < result.Length; i++)
            {
                retsb.Append(result[i].ToString("x").PadLeft(2, '0'));
            }
            return retsb.ToString();
        }

        /// <summary>
        /// DES加密，不用于手机通信
        /// </summary>
        public static string Encrypt(string content, string key)
        {
            byte[] sKey=new byte[0];
            byte[] sIV ={ 0x90, 0xAB, 0xCD, 0xEF, 0x12, 0x34, 0x56, 0x78 };
            try
            {
                // The key is characters 8 to 15 of the MD5 hex digest of key; a digest starting
                // "0123456789abcdef" gives "89abcdef". Hex digits encode to one UTF-8 byte each,
                // giving the 8 bytes DES needs.
                sKey = Encoding.UTF8.GetBytes(NetUtility.MD5(key).Substring(8, 8));
                DESCryptoServiceProvider provider = new DESCryptoServiceProvider();

                byte[] bytes = Encoding.UTF8.GetBytes(content);
                MemoryStream stream = new MemoryStream();
                CryptoStream cryptoStream = new CryptoStream(stream, provider.CreateEncryptor(sKey, sIV), CryptoStreamMode.Write);
                cryptoStream.Write(bytes, 0, bytes.Length);
                cryptoStream.FlushFinalBlock();
                // The stream is read only after FlushFinalBlock has written the padded last block;
                // the cipher text comes back as Base64, and any exception returns "".
                return Convert.ToBase64String(stream.ToArray());
            }
            catch
            {
                return "";  
            }
        }

        /// <summary>
        /// DES解密，不用于手机通信
        /// </summary>
        public static string Decrypt(string content, string key)
        {
            byte[] sKey = new byte[0];
            byte[] sIV = { 0x90, 0xAB, 0xCD, 0xEF, 0x12, 0x34, 0x56, 0x78 };
            byte[] inputByteArray = new byte[content.Length];
            try
            {
                // Mirrors Encrypt with the same key derivation and IV bytes, which the two methods
                // must keep in step; invalid Base64, a different key or bad padding throws inside
                // the try and gives "".
                sKey = Encoding.UTF8.GetBytes(NetUtility.MD5(key).Substring(8, 8));
                DESCryptoServiceProvider provider = new DESCryptoServiceProvider();

                inputByteArray = Convert.FromBase64String(content);
                MemoryStream stream = new MemoryStream();
                CryptoStream cryptoStream = new CryptoStream(stream, provider.CreateDecryptor(sKey, sIV), CryptoStreamMode.Write);
                cryptoStream.Write(inputByteArray, 0, inputByteArray.Length);
                cryptoStream.FlushFinalBlock();
                return Encoding.UTF8.GetString(stream.ToArray());
            }
            catch
            {
                return "";
            } 
        }

        /// <summary> 
        /// 压缩文件
        /// </summary> 
        public static bool Zip(string filename, string directory)
        {
            try
            {
                // Archives directory into filename recursively, keeping empty folders; any
                // exception returns false.
                FastZip fz = new FastZip();
                fz.CreateEmptyDirectories = true;
                fz.CreateZip(filename, directory, true, "");
                fz = null;
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary> 
        /// 解压文件
        /// </summary> 
        public static bool UnZip(string sourceFile, string disPath)
        {
            // Extracts every entry under disPath, creating folders as needed and writing file data
            // in 2048-byte chunks, and returns true only after the last entry. Each target path
            // goes through GetEntryPath, so an entry that resolves outside disPath throws and the
            // method returns false; entries written before it stay on disk.
            ZipInputStream s = null;
            FileStream streamWriter = null;
            try
            {
                Directory.CreateDirectory(disPath);
                s = new ZipInputStream(File.OpenRead(sourceFile));
                ZipEntry theEntry;
                while ((theEntry = s.GetNextEntry()) != null)
                {
                    if (theEntry.IsDirectory)
                    {
                        Directory.CreateDirectory(GetEntryPath(disPath, theEntry.Name));
                    }
                    else
                    {
                        // The file-name part is cut off the entry name. For example,
                        // "docs/a.txt" gives "a.txt", leaving "docs/" as the folder to create.
                        string fileName = Path.GetFileName(theEntry.Name);
                        string pathToCreate = theEntry.Name.Substring(0, theEntry.Name.Length - fileName.Length);
                        if (pathToCreate != "" && !Directory.Exists(GetEntryPath(disPath, pathToCreate)))
                        {
                            Directory.CreateDirectory(GetEntryPath(disPath, pathToCreate));
                        }
                        // An entry name ending in a separator has an empty file name, so no file
                        // is written for it.
                        if (fileName != String.Empty)
                        {
                            streamWriter = File.Create(GetEntryPath(disPath, theEntry.Name));

                            int size = 2048;
                            byte[] data = new byte[2048];
                            while (true)
                            {
                                size = s.Read(data, 0, data.Length);
                                if (size > 0)
                                {
                                    streamWriter.Write(data, 0, size);
                                }
                                else
                                {
                                    break;
                                }
                            }
                            // Each file is closed before the next entry is read, so only one
                            // output handle is open at a time; the catch block closes this same
                            // handle if writing fails.
                            streamWriter.Close();
                        }
                    }
                }
                s.Close();
                return true;
            }
            catch
            {
                // A failure part way closes the output file and the archive, so neither stays
                // locked.
                if (streamWriter != null)
                {
                    streamWriter.Close();
                }
                if (s != null)
                {
                    s.Close();
                }
                return false;
            }
        }

        /// <summary>
        /// Resolves entryName under baseDir to an absolute path. A trailing separator is added to
        /// the root first, so a folder "out2" does not match the prefix "out\" (compared ignoring
        /// case). Any result outside the root, such as one from an entry named "..\x", throws
        /// IOException.
        /// </summary>
        private static string GetEntryPath(string baseDir, string entryName)
        {
            string root = Path.GetFullPath(baseDir);
            if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                root += Path.DirectorySeparatorChar;
            }
            string fullPath = Path.GetFullPath(Path.Combine(root, entryName));
            if (!fullPath.StartsWith(root, StringComparison.OrdinalIgnoreCase))
            {
                throw new IOException("Zip entry is outside the target directory: " + entryName);
            }
            return fullPath;
        }

        /// <summary>
        /// 试点项目统计最终成功用户，通知服务端发激活成功短信
        /// </summary>
        /// <param name="PrimaryOrderNumber">匹配单号(共16位)</param>
        /// <param name="Checksum">校验码</param>
        public static void StarSendSMM(string PrimaryOrderNumber, string Checksum)
        {
            // Does nothing unless both values are present; otherwise it starts the first attempt
            // with a send count of "0".
            if (!string.IsNullOrEmpty(PrimaryOrderNumber) && !string.IsNullOrEmpty(Checksum))
            {
                StarSendSMM(PrimaryOrderNumber, Checksum, "0");
            }
        }

        /// <summary>
        /// 试点项目统计最终成功用户，通知服务端发激活成功短信
        /// </summary>
        /// <param name="PrimaryOrderNumber">匹配单号(共16位)</param>
        /// <param name="Checksum">校验码</param>
        private static void StarSendSMM(string PrimaryOrderNumber, string Checksum, String SendNum)
        {
            if (!string.IsNullOrEmpty(PrimaryOrderNumber) && !string.IsNullOrEmpty(Checksum))
            {
                // Thread passes a single object to its method, so the three values travel together
                // as one string array.
                string[] paraLsit = new string[] { PrimaryOrderNumber, Checksum, SendNum };

                // Each attempt runs on a new thread, so the caller never waits for the request or
                // the retry delays.
                System.Threading.Thread thSendSMS = new System.Threading.Thread(SendSMSSuccessWeb);
                thSendSMS.Start(paraLsit);
            }

        }

        /// <summary>
        /// 发送短信
        /// </summary>
        /// <param name="data"></param>
        private static void SendSMSSuccessWeb(object data)
        {
            try
            {
                string[] dataLsit = (string[])data;
                string strPrimaryOrderNumber = dataLsit[0];
                string strChecksum = dataLsit[1];
                string strSendNum = dataLsit[2];
                int inSendNum = 0;
                // A count that does not parse is treated as 0.
                int.TryParse(strSendNum, out inSendNum);

                //如果发送短信失败，则在10秒后再次发送
                string URL = "http://pc.example/Services/Controller.ashx?action=SmsSendSuccess&PrimaryOrderNumber={0}&checksum={1}";
                string PostURL = string.Format(URL, strPrimaryOrderNumber, strChecksum);
                string result = string.Empty;
                bool bResult = RequestToWeb(PostURL, out result);
                // A further attempt follows only when the request succeeded, the body is exactly
                // "0" and fewer than three attempts have been made. Starting from "0", the count
                // becomes 1 and 2 (retry each time) and then 3 (stop), so at most three requests
                // are sent. Any exception ends the chain silently.
                inSendNum = inSendNum + 1;
                if (bResult && result == "0" && inSendNum < 3)
                {
                    //等待十秒后再次发送
                    System.Threading.Thread.Sleep(10 * 1000);
                    StarSendSMM(strPrimaryOrderNumber, strChecksum, inSendNum.ToString());
                }
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Sends a GET with a 30-second timeout and reads the body as UTF-8 into returnstring. It
        /// returns true only when the body was read; otherwise it returns false with an empty
        /// string, including when GetResponse throws on an error status.
        /// </summary>
        private static bool RequestToWeb(string strPostUrl, out string returnstring)
        {
            bool isOk = false;
            returnstring = string.Empty;

            try
            {
                HttpWebRequest restRequest = WebRequest.Create(strPostUrl) as HttpWebRequest;
                restRequest.Method = "GET";
                restRequest.Timeout = 30000;
                restRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.1; .NET CLR 2.0.50727; InfoPath.2; .NET CLR 1.1.4322; .NET CLR 3.0.04506.648; .NET CLR 3.5.21022; .NET CLR 3.0.4506.2152; .NET CLR 3.5.30729)";
                using (HttpWebResponse restResponse = restRequest.GetResponse() as HttpWebResponse)
                {
                    using (StreamReader reader = new StreamReader(restResponse.GetResponseStream(), Encoding.UTF8))
                    {
                        returnstring = reader.ReadToEnd();
                        isOk = true;
                    }
                }
            }
            catch (Exception)
            {

            }

            return isOk;
        }
    }
}
