using System;
using System.IO;
using PriviZo.SDK.NetServices;

namespace PriviZoHost
{
    /// <summary>
    /// The `upload` verb: zips a folder with NetUtility.Zip and uploads the archive with FtpHelper,
    /// printing each progress event.
    /// PriviZoHost upload folder host[:port] user password [remote path, default /folder-name.zip]
    /// </summary>
    static class UploadExample
    {
        public static void Run(string[] args)
        {
            string folder = Path.GetFullPath(args[1]);
            string remote = args.Length > 5 ? args[5] : "/" + Path.GetFileName(folder.TrimEnd(Path.DirectorySeparatorChar)) + ".zip";
            string zip = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".zip");
            Console.WriteLine("Zip {0}: {1}", folder, NetUtility.Zip(zip, folder));
            using (FtpHelper ftp = new FtpHelper())
            {
                ftp.FtpFileTransfering += (s, e) => Console.WriteLine("TransPercent {0}%", e.Percent);
                Console.WriteLine("InitFtpComponent: {0}", ftp.InitFtpComponent());
                Console.WriteLine("Connect {0}: {1}", args[2], ftp.Connect(args[2], args[3], args[4]));
                Console.WriteLine("Upload {0} -> {1}: {2}", zip, remote, ftp.UploadAsync(zip, remote));
            }
            File.Delete(zip);
        }
    }
}
