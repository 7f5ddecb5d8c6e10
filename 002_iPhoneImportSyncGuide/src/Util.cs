namespace iPhoneImportSyncGuide
{
    using System;
    using System.Collections.Generic;
    using System.Data.SQLite;
    using System.Drawing;
    using System.IO;
    using System.Runtime.Serialization;

    using ndTools.DataBaseUtility.iPhone;
    using ndUtility.Visual;
    using ndTools.DataBaseUtility.vCard;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;

    public static partial class Util
    {
        public static int ExecuteNoneQuery(SQLiteConnection conn, string sql)
        {
            return Util.ExecuteNoneQuery(conn, sql, null);
        }

        /// <summary>
        /// Returns defaultValue for null, DBNull, or any value that cannot convert to T;
        /// defaultValue itself must convert or the catch rethrows from inside.
        /// </summary>
        public static T GetValue<T>(object DBData, object defaultValue)
        {
            try
            {
                if (DBData == null || DBData is DBNull)
                {
                    // Convert.ChangeType fails on a null default for value types, so callers
                    // should pass a real default.
                    return (T)Convert.ChangeType(defaultValue, typeof(T));
                }
                return (T)Convert.ChangeType(DBData, typeof(T));
            }
            catch
            {
                return (T)Convert.ChangeType(defaultValue, typeof(T));
            }
        }

        public static string SetAttributes(int version, string filelist,string att)
        {
            return Util.SetAttributes(version, filelist,att, false);
        }

        public static string SetAttributes(int version, List<string> filelist, string att)
        {
            return Util.SetAttributes(version, filelist, att, false);
        }

        /// <summary>
        /// date_integer counts seconds from standard_time; e.g. 60 added to a midnight base gives
        /// 00:01:00 that day.
        /// </summary>
        public static DateTime GetPcTime(long date_integer, DateTime standard_time)
        {
            return standard_time.AddSeconds(date_integer);
        }

        /// <summary>
        /// Returns default(T) when the file is missing or cannot be read as T; errors are
        /// swallowed.
        /// </summary>
        public static T Deserialize<T>(string file)
        {

            T t;
            t = default(T);
            try
            {
                DataContractSerializer serializer = new DataContractSerializer(typeof(T));
                using (Stream stream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    t = (T)serializer.ReadObject(stream);
                }
            }
            catch
            {

            }
            return t;
        }

        /// <summary>
        /// Creates or overwrites the file; returns false on any failure without reporting why.
        /// </summary>
        public static bool Serialize<T>(string file, T tObj)
        {
            try
            {
                DataContractSerializer serializer = new DataContractSerializer(typeof(T));
                Stream serializationStream = new FileStream(file, FileMode.Create, FileAccess.Write, FileShare.None);
                serializer.WriteObject(serializationStream, tObj);
                serializationStream.Close();
                return true;
            }
            catch
            {
                return false;
            }
        }

        public static Image GetThumbnail(string sourceImageFile, System.Drawing.Size MaxSize)
        {
            return Util.GetThumbnail(sourceImageFile, MaxSize, false);
        }

        public static Image GetThumbnail(string sourceImageFile, System.Drawing.Size MaxSize, string outputFile)
        {
            return Util.GetThumbnail(sourceImageFile, MaxSize, outputFile, false);
        }

        public static Image GetThumbnail(Image sourceImage, System.Drawing.Size MaxSize, string outputFile)
        {
            return Util.GetThumbnail(sourceImage, MaxSize, outputFile, false);
        }

        public static Image GetThumbnail(Image sourceImage, System.Drawing.Size MaxSize)
        {
            return Util.GetThumbnail(sourceImage, MaxSize, false);
        }
    }
}
