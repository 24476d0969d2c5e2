using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using CommStudio.Connections;
using TransferStudio;
using Xunit;

// The stand-in modem is found through one process-wide variable (COMMSTUDIO_MODEM), so the
// transfer tests take turns.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TransferStudio.Tests
{
    /// <summary>
    /// Protocol rules of Transfer2 against a far side the test controls: another Transfer2, raw
    /// bytes on the line, or Debian's lrzsz (sz/rz) behind a socket.
    /// </summary>
    public class TransferProtocolTests
    {
        private static readonly byte[] data = Enumerable.Range(0, 2500).Select(i => (byte)(i * 13)).ToArray();

        /// <summary>XMODEM with the one-byte checksum: 128-byte blocks, padded with CTRL-Z.</summary>
        [Fact]
        public void XmodemChecksum_UploadDownload()
        {
            byte[] got = Pair(TransferProtocol.Xmodem, (sender, receiver) =>
            {
                MemoryStream received = new MemoryStream();
                Run(() => receiver.Download(received), () => sender.Upload(new MemoryStream(data), "claims.txt"));
                return received.ToArray();
            });
            Assert.Equal(2560, got.Length);
            Assert.Equal(data, got.Take(data.Length).ToArray());
        }

        /// <summary>The YMODEM batch header carries name and length: Download() writes the file as sent.</summary>
        [Fact]
        public void Ymodem_BatchKeepsNameAndLength()
        {
            string folder = NewFolder();
            Pair<object>(TransferProtocol.Ymodem, (sender, receiver) =>
            {
                receiver.Path = folder;
                Run(() => receiver.Download(), () => sender.Upload(new MemoryStream(data), "REPORT.TXT"));
                return null;
            });
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, "report.txt")));
        }

        /// <summary>ZMODEM against lrzsz: sz sends a report to Download(), Upload() sends to rz.</summary>
        [Fact]
        public void Zmodem_WithLrzsz()
        {
            if (!File.Exists("/usr/bin/sz") || !File.Exists("/usr/bin/rz"))
                return;
            string remote = NewFolder();
            string local = NewFolder();
            File.WriteAllBytes(Path.Combine(remote, "report.txt"), data);

            FarSide("sz -q report.txt", remote, (conn, transfer) =>
            {
                transfer.Path = local;
                transfer.Download();
            });
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(local, "report.txt")));

            string log = Path.Combine(local, "line.log");
            FarSide("rz -q -y", remote, (conn, transfer) =>
            {
                conn.BeginLog(log);
                transfer.Upload(new MemoryStream(data), "claims.837");
                conn.EndLog();
            });
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(remote, "claims.837")));
            // rz's ZRINIT comes twice (at its start and for the ZRQINIT) and gets one ZFILE: a second
            // sets off a second round of answers that outlasts the session.
            Assert.Single(Regex.Matches(File.ReadAllText(log, Encoding.GetEncoding(28591)), "\\*\u0018C\u0004"));
        }

        /// <summary>Line noise and no block: the receiver gives up with "Too many errors." (no files waiting).</summary>
        [Fact]
        public void Xmodem_NothingSent_TooManyErrors()
        {
            TransferException ex = Raw(TransferProtocol.XmodemCrc, far => { while (true) far.WriteByte((byte)'x'); },
                transfer => Assert.Throws<TransferException>(() => transfer.Download(new MemoryStream())));
            Assert.Contains("Too many errors", ex.Message);
        }

        [Fact]
        public void Ymodem_RemoteCancel()
        {
            Raw(TransferProtocol.Ymodem, far => { while (true) far.WriteByte(24); },
                transfer => Assert.Throws<TransferRemoteCanceledException>(() => transfer.Download()));
        }

        /// <summary>
        /// A link that is gone before the receiver asks: the upload fails, and so does the cancel
        /// sequence that ends the session. The session still ends, Failed, with its event.
        /// </summary>
        [Fact]
        public void Ymodem_UploadOnADroppedLink_EndsFailed()
        {
            int ended = 0;
            Raw<object>(TransferProtocol.Ymodem, far => { }, transfer =>
            {
                transfer.EndSession += (s, e) => ended++;
                transfer.Connection.Close();
                Assert.Throws<TransferException>(() => transfer.Upload(new MemoryStream(data), "claims.837"));
                Assert.Equal(TransferStatus.Failed, transfer.Status);
                return null;
            });
            Assert.True(ended > 0);
        }

        /// <summary>
        /// A receiver that answers only with headers whose CRC is wrong: the ZMODEM sender gives up
        /// instead of waiting for ever.
        /// </summary>
        [Fact]
        public void Zmodem_NoValidAnswer_GivesUp()
        {
            byte[] badHeader = System.Text.Encoding.ASCII.GetBytes("**\u0018B0100000000ffff\r\n");
            TransferException ex = Raw(TransferProtocol.Zmodem, far => { while (true) { far.Write(badHeader, 0, badHeader.Length); Thread.Sleep(5); } },
                transfer => Assert.ThrowsAny<TransferException>(() => transfer.Upload(new MemoryStream(data), "claims.837")));
            Assert.Contains("Error count exceeded", ex.Message);
        }

        /// <summary>
        /// Headers spoilt by line noise (wrong CRC) are asked for again at once: the receiver
        /// repeats its ZRINIT instead of reading on until its 8 s read time-out, and the sender
        /// repeats its ZFILE instead of giving the file up.
        /// </summary>
        [Fact]
        public void Zmodem_HeaderCrcError_AsksAgain()
        {
            long asksAgainAfter = -1;
            Raw<object>(TransferProtocol.Zmodem, far =>
            {
                StringBuilder line = new StringBuilder();
                AwaitOnLine(far, line, "\u0018B01", 1);
                SendOnLine(far, "**\u0018B04000000008907\r\n");
                Stopwatch wait = Stopwatch.StartNew();
                AwaitOnLine(far, line, "\u0018B01", 2);
                asksAgainAfter = wait.ElapsedMilliseconds;
                SendOnLine(far, "**\u0018B0800000000022d\r\nOO");
            }, transfer => Assert.Throws<TransferTooFewFilesException>(() => transfer.Download(new MemoryStream())));
            Assert.InRange(asksAgainAfter, 0, 4000);

            Raw<object>(TransferProtocol.Zmodem, far =>
            {
                StringBuilder line = new StringBuilder();
                AwaitOnLine(far, line, "\u0018B00", 1);
                SendOnLine(far, "**\u0018B0100000000aa51\r\n");
                AwaitOnLine(far, line, "\u0018A\u0004", 1);
                SendOnLine(far, "**\u0018B0900000000a87d\r\n");
                AwaitOnLine(far, line, "\u0018A\u0004", 2);
                SendOnLine(far, "**\u0018B05000000002357\r\n");
                AwaitOnLine(far, line, "\u0018A\u0008", 1);
                SendOnLine(far, "**\u0018B0800000000022d\r\n");
            }, transfer =>
            {
                transfer.Upload(new MemoryStream(data), "claims.837");
                return null;
            });
        }

        /// <summary>Reads the line until pattern has come count times.</summary>
        private static void AwaitOnLine(NetworkStream far, StringBuilder line, string pattern, int count)
        {
            while (Regex.Matches(line.ToString(), pattern).Count < count)
            {
                int b = far.ReadByte();
                if (b < 0)
                    throw new EndOfStreamException();
                line.Append((char)b);
            }
        }

        private static void SendOnLine(NetworkStream far, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            far.Write(bytes, 0, bytes.Length);
        }

        private static string NewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "ts-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>Runs a receiver and a sender at once; either one's failure fails the test.</summary>
        private static void Run(Action receive, Action send)
        {
            Task download = Task.Run(receive);
            send();
            Assert.True(download.Wait(30000), "The receiver did not finish.");
        }

        /// <summary>Two modem connections joined back to back through a loopback relay.</summary>
        private static T Pair<T>(TransferProtocol protocol, Func<Transfer2, Transfer2, T> body)
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            Environment.SetEnvironmentVariable("COMMSTUDIO_MODEM", "127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            try
            {
                using (ModemConnection sending = new ModemConnection())
                using (ModemConnection receiving = new ModemConnection())
                {
                    sending.Open();
                    TcpClient a = listener.AcceptTcpClient();
                    receiving.Open();
                    TcpClient b = listener.AcceptTcpClient();
                    Task.Run(() => { try { a.GetStream().CopyTo(b.GetStream()); } catch (IOException) { } });
                    Task.Run(() => { try { b.GetStream().CopyTo(a.GetStream()); } catch (IOException) { } });
                    Transfer2 sender = new Transfer2 { Connection = sending, Protocol = protocol, AutoShowStatusDialog = false };
                    Transfer2 receiver = new Transfer2 { Connection = receiving, Protocol = protocol, AutoShowStatusDialog = false };
                    return body(sender, receiver);
                }
            }
            finally
            {
                listener.Stop();
            }
        }

        /// <summary>One modem connection whose far side is the test's own socket.</summary>
        private static T Raw<T>(TransferProtocol protocol, Action<NetworkStream> far, Func<Transfer2, T> body)
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            Environment.SetEnvironmentVariable("COMMSTUDIO_MODEM", "127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            try
            {
                using (ModemConnection conn = new ModemConnection())
                {
                    conn.Open();
                    using (TcpClient client = listener.AcceptTcpClient())
                    {
                        Task.Run(() => { try { far(client.GetStream()); } catch (Exception) { } });
                        return body(new Transfer2 { Connection = conn, Protocol = protocol, AutoShowStatusDialog = false });
                    }
                }
            }
            finally
            {
                listener.Stop();
            }
        }

        /// <summary>lrzsz as the far side: socat runs the command on the connection, in folder.</summary>
        private static void FarSide(string command, string folder, Action<ModemConnection, Transfer2> body)
        {
            int port;
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            ProcessStartInfo psi = new ProcessStartInfo("socat", "TCP-LISTEN:" + port + ",bind=127.0.0.1,reuseaddr \"SYSTEM:" + command + " 2>/dev/null\"")
            {
                WorkingDirectory = folder,
                UseShellExecute = false
            };
            using (Process socat = Process.Start(psi))
            {
                Environment.SetEnvironmentVariable("COMMSTUDIO_MODEM", "127.0.0.1:" + port);
                try
                {
                    using (ModemConnection conn = new ModemConnection())
                    {
                        for (int i = 0; !conn.IsOpen; i++)
                        {
                            try { conn.Open(); }
                            catch (SocketException) { if (i > 50) throw; Thread.Sleep(100); }
                        }
                        body(conn, new Transfer2 { Connection = conn, Protocol = TransferProtocol.Zmodem, AutoShowStatusDialog = false });
                    }
                    Assert.True(socat.WaitForExit(10000), "lrzsz did not finish.");
                }
                finally
                {
                    if (!socat.HasExited)
                        socat.Kill();
                }
            }
        }
    }
}
