/*
 * Helpers shared by the sync classes: SQLite execution and value conversion, chmod command text,
 * time and serialization helpers, thumbnail scaling, and the Import routine that each sync's
 * Import runs through. Overloads pass their defaults to one full-parameter version each, so the
 * behavior lives in the longest signature. CopyToTmp and ReadCopy make every read work on a copy
 * in tmpFolder instead of the phone's own file.
 */
namespace iPhoneImportSyncGuide
{
    using System;
    using System.Collections.Generic;
    using System.Data.SQLite;
    using System.Drawing;
    using System.IO;
    using System.Runtime.Serialization;

    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;

    public static partial class Util
    {
        public static int ExecuteNoneQuery(SQLiteConnection conn, string sql)
        {
            return Util.ExecuteNoneQuery(conn, sql, null);
        }

        /// <summary>
        /// Returns the converted value. NULL, DBNull or a failed conversion returns defaultValue
        /// converted to T instead: GetValue&lt;int&gt;("12", 0) gives 12, and
        /// GetValue&lt;int&gt;("x", 1) gives 1. If defaultValue itself can't be converted, the
        /// exception escapes from the catch.
        /// </summary>
        public static T GetValue<T>(object DBData, object defaultValue)
        {
            try
            {
                if (DBData == null || DBData is DBNull)
                {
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

        public static DateTime GetPcTime(long date_integer, DateTime standard_time)
        {
            // Adds the count in seconds to standard_time; a negative count moves earlier.
            return standard_time.AddSeconds(date_integer);
        }

        public static T Deserialize<T>(string file)
        {

            // On any failure the error is swallowed and default(T) is returned, which is null for
            // reference types.
            T t = default(T);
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

        public static bool Serialize<T>(string file, T tObj)
        {
            try
            {
                DataContractSerializer serializer = new DataContractSerializer(typeof(T));
                // FileMode.Create replaces an existing file. Any exception gives false instead of
                // being thrown.
                using (Stream serializationStream = new FileStream(file, FileMode.Create, FileAccess.Write, FileShare.None))
                {
                    serializer.WriteObject(serializationStream, tObj);
                }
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

        public static int ExecuteNoneQuery(SQLiteConnection conn, string sql, SQLiteParameter[] parameters)
        {
            using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
            {
                if (parameters != null)
                {
                    cmd.Parameters.AddRange(parameters);
                }
                return cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// The phone's chmod command for the files (a string holds one path per line); recursive
        /// adds -R.
        /// </summary>
        public static string SetAttributes(int version, string filelist, string att, bool recursive)
        {
            // Splits on CR and LF and drops empty entries, so "a\r\nb\r\n" gives the two paths a
            // and b.
            return Util.SetAttributes(version, new List<string>(filelist.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries)), att, recursive);
        }

        public static string SetAttributes(int version, List<string> filelist, string att, bool recursive)
        {
            // For att "755", files a and b, and recursive set, the result is: chmod -R 755 "a"
            // "b".
            string command = "chmod " + (recursive ? "-R " : "") + att;
            foreach (string file in filelist)
            {
                command += " \"" + file + "\"";
            }
            return command;
        }

        /// <summary>
        /// Scales the image to fit MaxSize keeping its aspect ratio; a smaller image keeps its size
        /// unless enlarge is set. outputFile, when given, receives the thumbnail (JPEG for .jpg and
        /// .jpeg, else PNG).
        /// </summary>
        public static Image GetThumbnail(string sourceImageFile, System.Drawing.Size MaxSize, bool enlarge)
        {
            return Util.GetThumbnail(sourceImageFile, MaxSize, null, enlarge);
        }

        public static Image GetThumbnail(string sourceImageFile, System.Drawing.Size MaxSize, string outputFile, bool enlarge)
        {
            // The stream and the source image are disposed after scaling. The returned thumbnail
            // is a new Bitmap that the caller owns.
            using (Stream stream = File.OpenRead(sourceImageFile))
            using (Image sourceImage = Image.FromStream(stream))
            {
                return Util.GetThumbnail(sourceImage, MaxSize, outputFile, enlarge);
            }
        }

        public static Image GetThumbnail(Image sourceImage, System.Drawing.Size MaxSize, bool enlarge)
        {
            return Util.GetThumbnail(sourceImage, MaxSize, null, enlarge);
        }

        public static Image GetThumbnail(Image sourceImage, System.Drawing.Size MaxSize, string outputFile, bool enlarge)
        {
            // The smaller of the two ratios keeps the aspect and fits both limits. 400x200 into
            // 100x100 gives scale 0.25 and 100x50. A 50x50 image gives 2, which is capped at 1
            // unless enlarge is set.
            double scale = Math.Min((double)MaxSize.Width / sourceImage.Width, (double)MaxSize.Height / sourceImage.Height);
            if (scale > 1 && !enlarge)
            {
                scale = 1;
            }
            // Math.Max keeps each side at least 1 pixel when rounding reaches 0.
            Bitmap thumbnail = new Bitmap(Math.Max(1, (int)Math.Round(sourceImage.Width * scale)), Math.Max(1, (int)Math.Round(sourceImage.Height * scale)));
            using (Graphics g = Graphics.FromImage(thumbnail))
            {
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.DrawImage(sourceImage, 0, 0, thumbnail.Width, thumbnail.Height);
            }
            if (!string.IsNullOrEmpty(outputFile))
            {
                // The extension is compared lower-cased, so ".JPG" is also saved as JPEG.
                string ext = Path.GetExtension(outputFile).ToLower();
                thumbnail.Save(outputFile, ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : ImageFormat.Png);
            }
            return thumbnail;
        }

        /// <summary>
        /// Copies a file of the phone into tmpFolder (made when missing) and gives the copy's path.
        /// </summary>
        internal static string CopyToTmp(string file, string tmpFolder)
        {
            // Creating a folder that already exists does nothing. The copy overwrites a file of
            // the same name, so a rerun replaces the earlier copy.
            Directory.CreateDirectory(tmpFolder);
            string copy = Path.Combine(tmpFolder, Path.GetFileName(file));
            File.Copy(file, copy, true);
            return copy;
        }

        /// <summary>
        /// Copies the database into tmpFolder and gives the first column of each row sql reads
        /// from the copy.
        /// </summary>
        internal static List<string> ReadCopy(string dbFile, string tmpFolder, string sql)
        {
            List<string> records = new List<string>();
            // Only the first column of each row is kept, and NULL becomes "".
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + Util.CopyToTmp(dbFile, tmpFolder) + ";Version=3"))
            {
                conn.Open();
                using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
                using (SQLiteDataReader reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        records.Add(Util.GetValue<string>(reader[0], string.Empty));
                    }
                }
            }
            return records;
        }

        /// <summary>
        /// The body of each sync's Import: read copies and reads, progress is raised once per
        /// record until a handler sets Cancel, then done runs; completed is raised once, with the
        /// error when one was thrown. True when every record went through.
        /// </summary>
        internal static bool Import(object sender, Func<List<string>> read, Action done, EventHandler<SyncProgressEventArgs> progress, EventHandler<SyncCompletedEventArgs> completed)
        {
            // Starts as an uncancelled result with no error. It is replaced only by the catch
            // below.
            SyncCompletedEventArgs result = new SyncCompletedEventArgs();
            try
            {
                List<string> records = read();
                // The loop stops once a handler sets Cancel; the record it cancelled on has
                // already been reported. With no progress handler, every record passes.
                for (int i = 0; i < records.Count && !result.IsCancel; i++)
                {
                    SyncProgressEventArgs e = new SyncProgressEventArgs(i + 1, records.Count, records[i]);
                    if (progress != null)
                    {
                        progress(sender, e);
                    }
                    // Takes the flag from each new event args object, so only the latest handler
                    // answer counts.
                    result.IsCancel = e.Cancel;
                }
                if (!result.IsCancel && done != null)
                {
                    done();
                }
            }
            catch (Exception ex)
            {
                // An exception from read, from a progress handler, or from done replaces the
                // result with one that carries the error and has IsCancel false.
                result = new SyncCompletedEventArgs(ex.Message, false, ex);
            }
            if (completed != null)
            {
                // Raised outside the try, so an exception in a completed handler reaches the
                // caller.
                completed(sender, result);
            }
            // With three records and a cancel at step 2, the third record is not reported, done is
            // skipped and the result is false.
            return !result.IsCancel && result.LastErr == null;
        }
    }
}
