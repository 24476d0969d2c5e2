// Stand-in for the CommStudio comm-port library's Connection: the link reaches its far side (modem, BBS) over a TCP socket.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace CommStudio.Connections
{
    /// <summary>
    /// Byte link to a device. Received bytes are gathered by a reader thread into an input buffer,
    /// so Available, Peek and WaitForInput can look ahead. The key argument of Read/Write/Peek is the
    /// caller's access token; the stand-in has one user per connection and does not check it.
    /// </summary>
    public class Connection : Component
    {
        private TcpClient client;
        private NetworkStream stream;
        private readonly List<byte> input = new List<byte>();
        private readonly object inputLock = new object();
        private bool remoteClosed;
        private TextWriter log;

        public Connection()
        {
        }

        public Connection(IContainer container) : this()
        {
            container.Add(this);
        }

        /// <summary>Raised when Open has connected.</summary>
        public event EventHandler Opened;

        /// <summary>Milliseconds a read or wait blocks before it gives up.</summary>
        public int ReadTimeOut { get; set; } = 1000;

        public bool IsOpen
        {
            get { return client != null; }
        }

        /// <summary>Bytes waiting in the input buffer.</summary>
        public int Available
        {
            get { lock (inputLock) { return input.Count; } }
        }

        /// <summary>Connects to host:port; the far side of the link.</summary>
        protected void Open(string address)
        {
            if (IsOpen)
                throw new InvalidOperationException("The connection is already open.");
            int colon = address.LastIndexOf(':');
            if (colon <= 0)
                throw new ArgumentException("The address must be host:port, not \"" + address + "\".");
            TcpClient tcp = new TcpClient();
            tcp.NoDelay = true;
            tcp.Connect(address.Substring(0, colon), int.Parse(address.Substring(colon + 1)));
            client = tcp;
            stream = tcp.GetStream();
            remoteClosed = false;
            lock (inputLock) { input.Clear(); }
            Thread reader = new Thread(ReadLoop);
            reader.IsBackground = true;
            reader.Start(stream);
            if (Opened != null)
                Opened(this, EventArgs.Empty);
        }

        public void Close()
        {
            TcpClient tcp = client;
            client = null;
            stream = null;
            if (tcp != null)
                tcp.Close();
            lock (inputLock)
            {
                remoteClosed = true;
                Monitor.PulseAll(inputLock);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
                EndLog();
            }
            base.Dispose(disposing);
        }

        /// <summary>Starts writing the traffic, both ways, as text to the file.</summary>
        public void BeginLog(string path)
        {
            EndLog();
            log = TextWriter.Synchronized(new StreamWriter(path, true, Encoding.GetEncoding(28591)) { AutoFlush = true });
        }

        public void EndLog()
        {
            TextWriter writer = log;
            log = null;
            if (writer != null)
                writer.Close();
        }

        private void Log(byte[] buffer, int offset, int count)
        {
            TextWriter writer = log;
            if (writer == null)
                return;
            try
            {
                writer.Write(Encoding.GetEncoding(28591).GetString(buffer, offset, count));
            }
            catch (ObjectDisposedException)
            {
                // EndLog closed the log meanwhile.
            }
        }

        private void ReadLoop(object state)
        {
            NetworkStream s = (NetworkStream)state;
            byte[] buffer = new byte[4096];
            try
            {
                int n;
                while ((n = s.Read(buffer, 0, buffer.Length)) > 0)
                {
                    Log(buffer, 0, n);
                    lock (inputLock)
                    {
                        for (int i = 0; i < n; i++)
                            input.Add(buffer[i]);
                        Monitor.PulseAll(inputLock);
                    }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            lock (inputLock)
            {
                // A reader left over from before a Close and new Open leaves the new link alone.
                if (stream == s)
                    remoteClosed = true;
                Monitor.PulseAll(inputLock);
            }
        }

        /// <summary>
        /// Waits until the input buffer holds at least count bytes, or the timeout passes or the far
        /// side closes. Call with inputLock held.
        /// </summary>
        private bool WaitLocked(int count, int timeout)
        {
            DateTime end = DateTime.UtcNow.AddMilliseconds(timeout);
            while (input.Count < count)
            {
                int left = (int)(end - DateTime.UtcNow).TotalMilliseconds;
                if (left <= 0 || remoteClosed)
                    return false;
                Monitor.Wait(inputLock, left);
            }
            return true;
        }

        /// <summary>True when at least count bytes are waiting within ReadTimeOut.</summary>
        public bool WaitForInput(int count)
        {
            lock (inputLock) { return WaitLocked(count, ReadTimeOut); }
        }

        /// <summary>The next byte, or -1 when none arrives within ReadTimeOut.</summary>
        public int Read(object key)
        {
            lock (inputLock)
            {
                if (!WaitLocked(1, ReadTimeOut))
                    return -1;
                byte b = input[0];
                input.RemoveAt(0);
                return b;
            }
        }

        /// <summary>Waits up to ReadTimeOut for count bytes and returns as many as arrived.</summary>
        public int Read(byte[] buffer, int offset, int count, object key)
        {
            lock (inputLock)
            {
                WaitLocked(count, ReadTimeOut);
                int n = Math.Min(count, input.Count);
                input.CopyTo(0, buffer, offset, n);
                input.RemoveRange(0, n);
                return n;
            }
        }

        /// <summary>The next byte without taking it, or -1 when none arrives within ReadTimeOut.</summary>
        public int Peek(object key)
        {
            lock (inputLock)
            {
                return WaitLocked(1, ReadTimeOut) ? input[0] : -1;
            }
        }

        public void Write(byte b, object key)
        {
            Write(new byte[] { b }, 0, 1, key);
        }

        public void Write(byte[] buffer, int offset, int count, object key)
        {
            if (stream == null)
                throw new InvalidOperationException("The connection is not open.");
            stream.Write(buffer, offset, count);
            Log(buffer, offset, count);
        }

        /// <summary>Sends the text, one byte a character (Latin-1).</summary>
        public void Write(string text)
        {
            byte[] bytes = Encoding.GetEncoding(28591).GetBytes(text);
            Write(bytes, 0, bytes.Length, null);
        }

        /// <summary>How ReadUntil waits; the stand-in always waits by timeout.</summary>
        public WaitMethod WaitMethod { get; set; }

        /// <summary>
        /// Reads text until the prompt arrives (found = true, the text ends with the prompt) or the
        /// timeout in ms passes (found = false, all text read so far). An empty prompt is found at once.
        /// </summary>
        public string ReadUntil(int timeout, string prompt, ref bool found)
        {
            int index = -1;
            string text = ReadUntil(timeout, new string[] { prompt }, ref index);
            found = index == 0;
            return text;
        }

        /// <summary>As above with several prompts: index is the one that arrived first, or -1.</summary>
        public string ReadUntil(int timeout, string[] prompts, ref int index)
        {
            StringBuilder text = new StringBuilder();
            DateTime end = DateTime.UtcNow.AddMilliseconds(timeout);
            while (true)
            {
                for (int i = 0; i < prompts.Length; i++)
                {
                    if (text.ToString().EndsWith(prompts[i], StringComparison.Ordinal))
                    {
                        index = i;
                        return text.ToString();
                    }
                }
                lock (inputLock)
                {
                    int left = (int)(end - DateTime.UtcNow).TotalMilliseconds;
                    if (!WaitLocked(1, Math.Max(left, 0)))
                    {
                        index = -1;
                        return text.ToString();
                    }
                    text.Append((char)input[0]);
                    input.RemoveAt(0);
                }
            }
        }

        /// <summary>
        /// true: drops the bytes waiting in the input buffer; false: pushes out pending output
        /// (the socket sends at once, so nothing is pending).
        /// </summary>
        public void Flush(bool purgeInput)
        {
            if (purgeInput)
            {
                lock (inputLock) { input.Clear(); }
            }
            else if (stream != null)
            {
                stream.Flush();
            }
        }

        public void Flush(bool purgeInput, int timeout)
        {
            Flush(purgeInput);
        }
    }
}
