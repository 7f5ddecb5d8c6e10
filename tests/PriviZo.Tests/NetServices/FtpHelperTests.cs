/*
 * Runs FtpHelper against a real FTP server that is started once for the test class and shared by
 * both tests. The server is a Python pyftpdlib process on a free loopback port, serving a new
 * temporary folder. One test uploads random bytes to a path whose folders do not yet exist, then
 * checks the file on disk, the existence checks and the progress percentages. The other connects
 * to a port with nothing listening and expects UploadAsync to report NOCONNECT.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using PriviZo.SDK.NetServices;
using Xunit;

namespace PriviZo.Tests.NetServices
{
    /// <summary>Debian's pyftpdlib on 127.0.0.1 with user/pass over a temp folder, for the tests' duration.</summary>
    public class FtpServer : IDisposable
    {
        public readonly string Root = NetUtilityTests.Temp();
        public readonly int Port;
        readonly Process server;

        public FtpServer()
        {
            Port = FreePort();
            // The -w flag gives the user write access and -d sets the served folder;
            // /usr/bin/python3 is used if present, otherwise python3 is looked up on the PATH.
            ProcessStartInfo psi = new ProcessStartInfo(File.Exists("/usr/bin/python3") ? "/usr/bin/python3" : "python3", "-m pyftpdlib -i 127.0.0.1 -p " + Port + " -w -d \"" + Root + "\" -u user -P pass");
            psi.UseShellExecute = false;
            psi.RedirectStandardError = psi.RedirectStandardOutput = true;
            server = Process.Start(psi);
            // The redirected output is read in the background, so the server does not stall on a
            // full pipe.
            server.BeginErrorReadLine();
            server.BeginOutputReadLine();
            // The loop tries a TCP connection up to 100 times, 100 ms apart (about 10 s). If none
            // succeeds, the constructor returns anyway and the tests fail at Connect.
            for (int i = 0; i < 100; i++)
            {
                try { new TcpClient("127.0.0.1", Port).Close(); return; }
                catch (SocketException) { Thread.Sleep(100); }
            }
        }

        /// <summary>
        /// Binding port 0 lets the system pick a free port, which is read back and released; the
        /// second test uses this to get a port with nothing on it.
        /// </summary>
        public static int FreePort()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        public void Dispose()
        {
            // The server is killed, then the test waits up to 5 s for it to exit.
            server.Kill();
            server.WaitForExit(5000);
        }
    }

    public class FtpHelperTests : IClassFixture<FtpServer>
    {
        readonly FtpServer ftpServer;
        public FtpHelperTests(FtpServer s) { ftpServer = s; }

        [Fact]
        public void UploadCreatesFolderAndReportsProgress()
        {
            string local = Path.Combine(NetUtilityTests.Temp(), "a.bin");
            // Seed 1 gives the same 300000 bytes on every run, enough for more than one progress
            // report.
            byte[] data = new byte[300000];
            new Random(1).NextBytes(data);
            File.WriteAllBytes(local, data);
            List<int> percents = new List<int>();
            using (FtpHelper ftp = new FtpHelper())
            {
                Assert.True(ftp.InitFtpComponent());
                Assert.True(ftp.Connect("127.0.0.1:" + ftpServer.Port, "user", "pass"));
                ftp.FtpFileTransfering += (s, e) => percents.Add(e.Percent);
                // The result is checked right after the call, so UploadAsync is expected to return
                // only once the upload has ended.
                Assert.Equal(UploadCode.FINISHED, ftp.UploadAsync(local, "/up/b/a.bin"));
                Assert.True(ftp.RemoteFileExists("/up/b/a.bin"));
                Assert.False(ftp.RemoteFileExists("/up/b/none.bin"));
            }
            // The upload is checked through the server's own folder, byte for byte, after
            // FtpHelper is disposed.
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(ftpServer.Root, "up", "b", "a.bin")));
            Assert.True(percents.Count > 1);
            Assert.Equal(100, percents[percents.Count - 1]);
        }

        [Fact]
        public void UploadWithoutServerGivesNoConnect()
        {
            using (FtpHelper ftp = new FtpHelper())
            {
                Assert.False(ftp.Connect("127.0.0.1:" + FtpServer.FreePort(), "user", "pass"));
                Assert.Equal(UploadCode.NOCONNECT, ftp.UploadAsync("/nonexistent", "/x.bin"));
            }
        }
    }
}
