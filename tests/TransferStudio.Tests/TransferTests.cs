/*
 * Tests the transfer component: the two CRC routines are checked against their standard check
 * values, the designer is checked to save a Zmodem protocol choice, and XMODEM-CRC and Zmodem each
 * send a fixed payload through a loopback TCP relay and compare what arrives.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using CommStudio.Connections;
using TransferStudio;
using Xunit;

namespace TransferStudio.Tests
{
    public class TransferTests
    {
        /// <summary>
        /// Each byte is i*7 cut to 8 bits, so index 37 gives 259, which becomes 3; the pattern
        /// repeats every 256 bytes and is never constant.
        /// </summary>
        private static readonly byte[] data = Enumerable.Range(0, 3000).Select(i => (byte)(i * 7)).ToArray();

        [Fact]
        public void Crc16_XmodemCheckValue()
        {
            byte[] check = Encoding.ASCII.GetBytes("123456789");
            // Crc returns a short, so the expected value is cast to short.
            Assert.Equal(unchecked((short)0x31C3), newCrc16.Crc(check, 0, check.Length));
        }

        [Fact]
        public void Crc32_CheckValue()
        {
            byte[] check = Encoding.ASCII.GetBytes("123456789");
            Assert.Equal(0xCBF43926u, Crc32.QuickValue(check, 0, check.Length));
            // The stream overload reads the given count of bytes and must give the same value as
            // the array overload.
            Assert.Equal(0xCBF43926u, Crc32.QuickValue(new MemoryStream(check), check.Length));
        }

        /// <summary>A form's designer writes Zmodem out, as a new component starts with Ymodem.</summary>
        [Fact]
        public void Protocol_ZmodemChosenInTheDesignerIsSaved()
        {
            Transfer2 transfer = new Transfer2 { Protocol = TransferProtocol.Zmodem };
            Assert.True(TypeDescriptor.GetProperties(transfer)["Protocol"].ShouldSerializeValue(transfer));
        }

        /// <summary>XMODEM carries no length: the last block arrives padded with CTRL-Z.</summary>
        [Fact]
        public async Task XmodemCrc_UploadDownloadRoundTrip()
        {
            byte[] got = await RoundTrip(TransferProtocol.XmodemCrc);
            // 3000 bytes are padded up to the next whole block boundary, which adds 72 bytes.
            Assert.Equal(3072, got.Length);
            Assert.Equal(data, got.Take(data.Length).ToArray());
            Assert.All(got.Skip(data.Length), b => Assert.Equal(0x1A, b));
        }

        [Fact]
        public async Task Zmodem_UploadDownloadRoundTrip()
        {
            Assert.Equal(data, await RoundTrip(TransferProtocol.Zmodem));
        }

        /// <summary>
        /// Two modem connections joined back to back through a loopback relay: one Transfer2 sends
        /// the data, the other receives it into a stream.
        /// </summary>
        private static async Task<byte[]> RoundTrip(TransferProtocol protocol)
        {
            // Port 0 makes the system pick a free port, which is then read back from
            // LocalEndpoint.
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            Environment.SetEnvironmentVariable("COMMSTUDIO_MODEM", "127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            try
            {
                using (ModemConnection sending = new ModemConnection())
                using (ModemConnection receiving = new ModemConnection())
                {
                    // Each Open is followed by its own accept, so a is the sending side's socket
                    // and b is the receiving side's.
                    sending.Open();
                    TcpClient a = listener.AcceptTcpClient();
                    receiving.Open();
                    TcpClient b = listener.AcceptTcpClient();
                    // These two copies relay bytes in each direction; their tasks are discarded
                    // and are not awaited.
                    _ = Task.Run(() => a.GetStream().CopyTo(b.GetStream()));
                    _ = Task.Run(() => b.GetStream().CopyTo(a.GetStream()));

                    Transfer2 sender = new Transfer2 { Connection = sending, Protocol = protocol, AutoShowStatusDialog = false };
                    Transfer2 receiver = new Transfer2 { Connection = receiving, Protocol = protocol, AutoShowStatusDialog = false };
                    MemoryStream received = new MemoryStream();

                    // Upload is called synchronously on this thread, so the receiver has to be
                    // running on another task before it starts.
                    Task download = Task.Run(() => receiver.Download(received));
                    sender.Upload(new MemoryStream(data), "claims.txt");
                    // If the 30-second delay finishes first, this fails the test instead of
                    // hanging; the await below then rethrows any exception from Download.
                    Assert.Same(download, await Task.WhenAny(download, Task.Delay(30000)));
                    await download;

                    Assert.Equal(TransferStatus.Completed, sender.Status);
                    Assert.Equal(TransferStatus.Completed, receiver.Status);
                    return received.ToArray();
                }
            }
            finally
            {
                listener.Stop();
            }
        }
    }
}
