// Stand-in for the vendor's news web server (http://rss.example/rss/GetChannel.aspx and
// http://panda.news.example/rss/LoadChannel.aspx) and for the web sites of user RSS channels.
// It is a small HTTP server on 127.0.0.1; a run reaches it through the proxy setting
// (http_proxy=http://127.0.0.1:PORT), so the host names in the code stay as written.
// Everything is built from a data folder:
//   channels/<Site>/<ID>_<Title>/*.html   system channels and their news (the file name is the
//                                          news title, its time of last write the news date),
//   channels/<Site>/<ID>_<Title>/NdImages/ the pictures those news name,
//   /rss/channel/<ID>                      a system channel's page (its link in the channel list),
//   any other file                         served as it is by its URL path (RSS feeds, images).
// Usage: NewsServer.exe <dataFolder> [port]
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;

namespace NewsServer
{
    public class NewsServer
    {
        private readonly string dataFolder;
        private TcpListener listener;

        public NewsServer(string dataFolder)
        {
            this.dataFolder = Path.GetFullPath(dataFolder);
        }

        public static void Main(string[] args)
        {
            NewsServer server = new NewsServer(args.Length > 0 ? args[0] : "data");
            int port = server.Start(args.Length > 1 ? int.Parse(args[1]) : 8123);
            Console.WriteLine("News server on 127.0.0.1:" + port + " serving " + server.dataFolder);
            Thread.Sleep(Timeout.Infinite);
        }

        /// <summary>Listens on 127.0.0.1 (port 0 picks a free one) and returns the port.</summary>
        public int Start(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        TcpClient client = listener.AcceptTcpClient();
                        ThreadPool.QueueUserWorkItem(_ => Serve(client));
                    }
                }
                catch (SocketException) { }
                catch (ObjectDisposedException) { }
            }) { IsBackground = true }.Start();
            return ((IPEndPoint)listener.LocalEndpoint).Port;
        }

        public void Stop()
        {
            listener.Stop();
        }

        private void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                try
                {
                    StreamReader reader = new StreamReader(stream, Encoding.ASCII);
                    string[] request = (reader.ReadLine() ?? "").Split(' ');
                    while (!string.IsNullOrEmpty(reader.ReadLine())) { }
                    if (request.Length < 2)
                        return;
                    // A proxied request names the whole URL; a direct one only the path.
                    string target = request[1];
                    Uri uri = target.StartsWith("/") ? new Uri("http://localhost" + target) : new Uri(target);
                    string path = Uri.UnescapeDataString(uri.AbsolutePath);
                    string query = uri.Query.TrimStart('?');
                    Answer(stream, path, query);
                }
                catch (Exception e)
                {
                    Write(stream, "500 Internal Server Error", "text/plain", Encoding.UTF8.GetBytes(e.Message), DateTime.Now);
                }
            }
        }

        private void Answer(Stream stream, string path, string query)
        {
            string name = Path.GetFileName(path).ToLowerInvariant();
            if (name == "getchannel.aspx")
            {
                Write(stream, "200 OK", "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(ChannelList()), DateTime.Now);
            }
            else if (name == "loadchannel.aspx")
            {
                // info = "1*serial*user*280*channelID*lastModified", as Feed.LoadNdSourceChannel makes it.
                string[] info = Decrypt(Param(query, "info")).Split('*');
                Write(stream, "200 OK", "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(PackageList(info[4], info[5])), DateTime.Now);
            }
            else if (name == "package.aspx")
            {
                Write(stream, "200 OK", "application/zip", Package(Param(query, "channel"), Param(query, "news")), DateTime.Now);
            }
            else if (path.StartsWith("/rss/channel/"))
            {
                // The channel's own page, the link given for it in the channel list.
                string site;
                string channel = FindChannel(name, out site);
                if (channel == null)
                {
                    Write(stream, "404 Not Found", "text/plain", Encoding.UTF8.GetBytes("not found"), DateTime.Now);
                    return;
                }
                StringBuilder page = new StringBuilder("<html><head><title>" + site + " - " + Path.GetFileName(channel).Split(new[] { '_' }, 2)[1] + "</title></head><body><ul>");
                foreach (string news in Directory.GetFiles(channel, "*.html"))
                {
                    page.Append("<li>" + Path.GetFileNameWithoutExtension(news) + "</li>");
                }
                Write(stream, "200 OK", "text/html; charset=utf-8", Encoding.UTF8.GetBytes(page.Append("</ul></body></html>").ToString()), DateTime.Now);
            }
            else
            {
                string file = Path.GetFullPath(Path.Combine(dataFolder, path.TrimStart('/')));
                if (!file.StartsWith(dataFolder) || !File.Exists(file))
                {
                    Write(stream, "404 Not Found", "text/plain", Encoding.UTF8.GetBytes("not found"), DateTime.Now);
                    return;
                }
                string ext = Path.GetExtension(file).ToLowerInvariant();
                string type = ext == ".xml" || ext == ".rss" ? "text/xml; charset=utf-8"
                    : ext == ".png" ? "image/png" : ext == ".jpg" ? "image/jpeg"
                    : ext == ".html" ? "text/html; charset=utf-8" : "application/octet-stream";
                Write(stream, "200 OK", type, File.ReadAllBytes(file), File.GetLastWriteTime(file));
            }
        }

        private static void Write(Stream stream, string status, string type, byte[] body, DateTime lastModified)
        {
            string head = "HTTP/1.1 " + status + "\r\nContent-Type: " + type + "\r\nContent-Length: " + body.Length
                + "\r\nLast-Modified: " + lastModified.ToUniversalTime().ToString("r") + "\r\nConnection: close\r\n\r\n";
            byte[] headBytes = Encoding.ASCII.GetBytes(head);
            stream.Write(headBytes, 0, headBytes.Length);
            stream.Write(body, 0, body.Length);
        }

        private static string Param(string query, string key)
        {
            foreach (string pair in query.Split('&'))
            {
                if (pair.StartsWith(key + "="))
                    return Uri.UnescapeDataString(pair.Substring(key.Length + 1));
            }
            return string.Empty;
        }

        /// <summary>Inverse of SecurityHelper.UrlIncrypt: halves swapped, base64 of UTF-16 text.</summary>
        private static string Decrypt(string text)
        {
            text = text.Replace(' ', '+');
            if (text.Length > 2)
                text = text.Substring(text.Length - text.Length / 2) + text.Substring(0, text.Length - text.Length / 2);
            return Encoding.Unicode.GetString(Convert.FromBase64String(text));
        }

        private IEnumerable<string> Sites()
        {
            string root = Path.Combine(dataFolder, "channels");
            List<string> sites = new List<string>(Directory.Exists(root) ? Directory.GetDirectories(root) : new string[0]);
            sites.Sort(StringComparer.Ordinal);
            return sites;
        }

        private static List<string> Channels(string site)
        {
            List<string> channels = new List<string>(Directory.GetDirectories(site));
            channels.Sort(StringComparer.Ordinal);
            return channels;
        }

        /// <summary>"[Site]" lines, each followed by "ID=`Title`news count`link" per channel.</summary>
        private string ChannelList()
        {
            StringBuilder sb = new StringBuilder();
            foreach (string site in Sites())
            {
                sb.Append("[" + Path.GetFileName(site) + "]\r\n");
                foreach (string channel in Channels(site))
                {
                    string[] idTitle = Path.GetFileName(channel).Split(new[] { '_' }, 2);
                    sb.Append(idTitle[0] + "=`" + idTitle[1] + "`" + Directory.GetFiles(channel, "*.html").Length
                        + "`http://panda.news.example/rss/channel/" + idTitle[0] + "\r\n");
                }
            }
            return sb.ToString();
        }

        private string FindChannel(string id, out string site)
        {
            foreach (string s in Sites())
            {
                foreach (string channel in Channels(s))
                {
                    if (Path.GetFileName(channel).StartsWith(id + "_"))
                    {
                        site = Path.GetFileName(s);
                        return channel;
                    }
                }
            }
            site = null;
            return null;
        }

        /// <summary>
        /// One line per news newer than the client's last update, oldest first:
        /// "n`title`date`size`package URL".
        /// </summary>
        private string PackageList(string id, string lastModified)
        {
            string site;
            string channel = FindChannel(id, out site);
            DateTime since;
            if (channel == null)
                return string.Empty;
            if (!DateTime.TryParse(lastModified, out since))
                since = DateTime.MinValue;
            List<string> news = new List<string>();
            foreach (string file in Directory.GetFiles(channel, "*.html"))
            {
                if (File.GetLastWriteTime(file) > since)
                    news.Add(file);
            }
            news.Sort((a, b) => File.GetLastWriteTime(a).CompareTo(File.GetLastWriteTime(b)));
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < news.Count; i++)
            {
                sb.Append(i + 1).Append('`').Append(Path.GetFileNameWithoutExtension(news[i])).Append('`')
                    .Append(File.GetLastWriteTime(news[i]).ToString("yyyy-MM-dd HH:mm:ss")).Append('`')
                    .Append(new FileInfo(news[i]).Length).Append('`')
                    .Append("http://panda.news.example/rss/Package.aspx?channel=" + id + "&news="
                        + Uri.EscapeDataString(Path.GetFileName(news[i]))).Append("\r\n");
            }
            return sb.ToString();
        }

        /// <summary>
        /// A zip of one news: "Title(date).html", the pictures it names under NdImages/ (dated the
        /// same way) and NewsInfo.xml describing it as the plug-in's NewsInfoCollection.
        /// </summary>
        private byte[] Package(string id, string newsFile)
        {
            string site;
            string channel = FindChannel(id, out site);
            string file = Path.Combine(channel, Path.GetFileName(newsFile));
            string title = Path.GetFileNameWithoutExtension(file);
            DateTime date = File.GetLastWriteTime(file);
            string stamp = "(" + date.ToString("yyyy-MM-dd HH_mm_ss") + ")";
            string html = File.ReadAllText(file, Encoding.UTF8);
            MemoryStream zipStream = new MemoryStream();
            using (ZipArchive zip = new ZipArchive(zipStream, ZipArchiveMode.Create, true))
            {
                string images = Path.Combine(channel, "NdImages");
                if (Directory.Exists(images))
                {
                    foreach (string image in Directory.GetFiles(images))
                    {
                        string imageName = Path.GetFileName(image);
                        if (!html.Contains("NdImages/" + imageName))
                            continue;
                        string dated = Path.GetFileNameWithoutExtension(image) + stamp + Path.GetExtension(image);
                        html = html.Replace("NdImages/" + imageName, "NdImages/" + dated);
                        zip.CreateEntryFromFile(image, "NdImages/" + dated);
                    }
                }
                string htmlName = title + stamp + ".html";
                byte[] htmlBytes = Encoding.UTF8.GetBytes(html);
                using (Stream s = zip.CreateEntry(htmlName).Open())
                    s.Write(htmlBytes, 0, htmlBytes.Length);
                string summary = Regex.Replace(html, "<[^>]*>", "").Trim();
                if (summary.Length > 200)
                    summary = summary.Substring(0, 200);
                using (XmlWriter w = XmlWriter.Create(zip.CreateEntry("NewsInfo.xml").Open(), new XmlWriterSettings { Encoding = new UTF8Encoding(false), CloseOutput = true }))
                {
                    w.WriteStartElement("ArrayOfNewsInfo");
                    w.WriteStartElement("NewsInfo");
                    w.WriteElementString("Title", title);
                    w.WriteElementString("Summary", summary);
                    w.WriteElementString("FileFullPath", htmlName);
                    w.WriteElementString("UpdateDate", XmlConvert.ToString(date, XmlDateTimeSerializationMode.Local));
                    w.WriteElementString("NewsType", Path.GetFileName(channel).Split(new[] { '_' }, 2)[1]);
                    w.WriteElementString("Source", site);
                    w.WriteElementString("FileSize", htmlBytes.Length.ToString(CultureInfo.InvariantCulture));
                    w.WriteEndElement();
                    w.WriteEndElement();
                }
            }
            return zipStream.ToArray();
        }
    }
}
