/*
 * Encodes a string as the Base64 of its UTF-16 bytes with the two halves swapped, and decodes it
 * back; loadSite uses UrlIncrypt for its request query.
 */
using System;
using System.Text;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class SecurityHelper
    {
        public SecurityHelper()
        { }

        /// <summary>
        /// url解密
        /// </summary>
        /// <param name="strUrl">需要解密的url地址</param>
        /// <returns></returns>
        public string UrlDecrypt(string strUrl)
        {
            try
            {
                if (strUrl.Length > 2)
                {
                    // Base64 length is always a multiple of four, so the halves are equal and
                    // swapping them again restores the order: EFGHABCD becomes ABCDEFGH. Any
                    // exception, such as invalid Base64, returns "error".
                    strUrl = strUrl.Substring(strUrl.Length / 2) + strUrl.Substring(0, strUrl.Length / 2);
                }

                byte[] outputb = Convert.FromBase64String(strUrl);
                string orginalStr = Encoding.Unicode.GetString(outputb);
                return orginalStr;
            }
            catch
            {
                return "error";
            }
        }

        /// <summary>
        /// url加密
        /// </summary>
        /// <param name="strUrl">需要加密的url地址</param>
        /// <returns></returns>
        public string UrlIncrypt(string strUrl)
        {
            try
            {
                byte[] bytes = Encoding.Unicode.GetBytes(strUrl);
                string str = Convert.ToBase64String(bytes, Base64FormattingOptions.None);

                if (str.Length > 2)
                {
                    // For ABCDEFGH, Length / 2 is 4, which gives EFGHABCD; strings of length two
                    // or less are left as they are.
                    str = str.Substring(str.Length / 2) + str.Substring(0, str.Length / 2);
                }

                return str;
            }
            catch
            {
                return "error";
            }
        }

    }
}
