/*
 * Reads and writes a NewsInfoCollection as XML with XmlSerializer. Loading deserializes a
 * temporary copy of the file and deletes that copy afterwards, returning null for a missing or
 * unreadable file; saving overwrites the target and reports any failure as false.
 */
using System.Text;
using System.Xml.Serialization;
using PriviZo.SDK.Utility;
namespace PriviZo.Functions.RssNews.RssUtility
{
    public class ObjectSerializable
    {      
        public static NewsInfoCollection loadNewsInfo(string xmlFilePath)
        {
            if (System.IO.File.Exists(xmlFilePath))
            {
                // The copy gets a fresh GUID-based name, so the deserializer reads only the copy
                // and never the original file.
                string tempPath = Folder.TempFolder + Common.GetTempFileName();
                System.IO.File.Copy(xmlFilePath, tempPath,true);
                try
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(NewsInfoCollection));
                    using (System.IO.Stream stream = new System.IO.FileStream(tempPath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                    {
                        return (NewsInfoCollection)serializer.Deserialize(stream);
                    }
                }
                catch
                {
                    return null;
                }
                finally
                {
                    // Runs after the return in try or catch as well, so the temporary copy is
                    // removed whether parsing succeeds or fails.
                    System.IO.File.Delete(tempPath);
                }
            }
            else
            {
                return null;
            }
        }

        public static bool SerialNewsInfo(NewsInfoCollection newsinfos, string saveFilePath)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(NewsInfoCollection));
                // Passing false for append replaces any existing file, and Encoding.UTF8 makes the
                // writer put a UTF-8 byte order mark first.
                using (System.IO.StreamWriter fs = new System.IO.StreamWriter(saveFilePath, false, Encoding.UTF8))
                {
                    serializer.Serialize(fs, newsinfos);
                    fs.Flush();
                    fs.Close();
                }

                return true;
            }
            catch
            {
                return false;
            }
        }
     }
  }
