// Stand-in for the FtpObject COM component (FtpObject.dll, class CFtpObj), which cannot be had.
// It holds only the members PriviZo.SDK.NetServices.FtpHelper calls and does real FTP through
// the framework's FtpWebRequest. Failures are reported through return values, not exceptions.
using System;
using System.IO;
using System.Net;

namespace FtpObject
{
    public delegate void TransPercentEventHandler(int percent);

    public class CFtpObjClass
    {
        private string host;
        private NetworkCredential credential;
        private bool connected;

        /// <summary>Raised while uploading with the percentage sent so far (ends with 100).</summary>
        public event TransPercentEventHandler TransPercent;

        public void init()
        {
            host = null;
            credential = null;
            connected = false;
        }

        public bool IsConnected()
        {
            return connected;
        }

        /// <summary>host is "name" or "name:port". Connected once the server accepts the login.</summary>
        public bool connect(string host, string user, string pwd)
        {
            this.host = host;
            credential = new NetworkCredential(user ?? "anonymous", pwd ?? "");
            connected = true;
            try
            {
                Call("/", WebRequestMethods.Ftp.PrintWorkingDirectory);
            }
            catch
            {
                connected = false;
            }
            return connected;
        }

        public void Disconnect()
        {
            connected = false;
        }

        /// <summary>True for the root, an existing file or an existing folder.</summary>
        public bool RemoteExists(string path)
        {
            path = Normalize(path);
            if (path == "/") return true;
            int i = path.LastIndexOf('/');
            string name = path.Substring(i + 1);
            try
            {
                string list = Call(path.Substring(0, i + 1), WebRequestMethods.Ftp.ListDirectory);
                foreach (string line in list.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (line.TrimEnd('/').Substring(line.TrimEnd('/').LastIndexOf('/') + 1) == name) return true;
                }
            }
            catch
            {
            }
            return false;
        }

        /// <summary>Creates the folder and any missing parents.</summary>
        public bool CreateRemoteFolder(string path)
        {
            string current = "";
            foreach (string part in Normalize(path).Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                current += "/" + part;
                if (!RemoteExists(current))
                {
                    try
                    {
                        Call(current, WebRequestMethods.Ftp.MakeDirectory);
                    }
                    catch
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Uploads the local file and returns when it is stored. The file goes as one stream,
        /// whatever number of parts is asked.
        /// </summary>
        public bool UploadAsync(string localName, string remoteName, int parts)
        {
            try
            {
                FtpWebRequest request = Create(Normalize(remoteName), WebRequestMethods.Ftp.UploadFile);
                using (FileStream input = File.OpenRead(localName))
                {
                    request.ContentLength = input.Length;
                    using (Stream output = request.GetRequestStream())
                    {
                        byte[] buffer = new byte[32768];
                        long sent = 0;
                        int last = -1;
                        int n;
                        while ((n = input.Read(buffer, 0, buffer.Length)) > 0)
                        {
                            output.Write(buffer, 0, n);
                            sent += n;
                            int percent = (int)(sent * 100 / input.Length);
                            if (percent != last && TransPercent != null) TransPercent(percent);
                            last = percent;
                        }
                        if (last != 100 && TransPercent != null) TransPercent(100);
                    }
                }
                request.GetResponse().Close();
                return true;
            }
            catch (WebException e)
            {
                if (e.Status != WebExceptionStatus.ProtocolError) connected = false;
                return false;
            }
            catch
            {
                return false;
            }
        }

        private static string Normalize(string path)
        {
            path = (path ?? "").Replace('\\', '/');
            return path.StartsWith("/") ? path : "/" + path;
        }

        private FtpWebRequest Create(string path, string method)
        {
            if (!connected) throw new InvalidOperationException("Not connected");
            FtpWebRequest request = (FtpWebRequest)WebRequest.Create(new Uri("ftp://" + host + path));
            request.Method = method;
            request.Credentials = credential;
            request.Proxy = null;
            request.KeepAlive = false;
            request.Timeout = 30000;
            return request;
        }

        /// <summary>Runs a command and returns the listing it sends back. A lost server disconnects.</summary>
        private string Call(string path, string method)
        {
            try
            {
                using (FtpWebResponse response = (FtpWebResponse)Create(path, method).GetResponse())
                using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                {
                    return reader.ReadToEnd();
                }
            }
            catch (WebException e)
            {
                if (e.Status != WebExceptionStatus.ProtocolError) connected = false;
                throw;
            }
        }
    }
}
