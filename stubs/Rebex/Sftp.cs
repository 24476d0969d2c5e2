// Stand-in for the Rebex SFTP client (Rebex.Net.Sftp and its SSH settings/exceptions): hands the work on to SSH.NET.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using Renci.SshNet;
using Renci.SshNet.Sftp;
namespace Rebex.Net
{
    [Flags]
    public enum SshKeyExchangeAlgorithm
    {
        None = 0,
        DiffieHellmanGroup1SHA1 = 1,
        DiffieHellmanGroup14SHA1 = 2,
        DiffieHellmanGroupExchangeSHA1 = 4,
        Any = ~0,
        All = Any
    }

    public enum SshExceptionStatus { OperationFailure, ChangePasswordRequest }

    public enum SshPasswordChangeResult { PasswordChanged, PasswordUpdateRequired, RejectedByServer }

    public class SshException : Exception
    {
        public SshException(string message, SshExceptionStatus status, Exception innerException) : base(message, innerException) { Status = status; }
        public SshExceptionStatus Status { get; private set; }
    }

    public class SftpException : Exception
    {
        public SftpException(string message, Exception innerException) : base(message, innerException) { }
    }

    public class SshParameters
    {
        public SshParameters() { KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.Any; Compression = true; }
        public SshKeyExchangeAlgorithm KeyExchangeAlgorithms { get; set; }
        public bool Compression { get; set; }
    }

    public class SftpSettings
    {
        private readonly SshParameters _sshParameters = new SshParameters();
        public SshParameters SshParameters { get { return _sshParameters; } }
    }

    public class SftpItem
    {
        internal SftpItem(string name, bool isDirectory, bool isLink) { Name = name; IsDirectory = isDirectory; IsLink = isLink; }
        public string Name { get; private set; }
        public bool IsDirectory { get; private set; }
        public bool IsLink { get; private set; }
    }

    public class SftpItemCollection : List<SftpItem>
    {
        /// <summary>Sorts the items by name.</summary>
        public new void Sort() { base.Sort((a, b) => string.CompareOrdinal(a.Name, b.Name)); }
    }

    /// <summary>The SSH session under an Sftp client: password change and authentication.</summary>
    public class SshSession
    {
        private readonly Sftp _owner;
        internal SshSession(Sftp owner) { _owner = owner; }

        /// <summary>Logs in with the old password and answers the server's change request with the new one.</summary>
        public SshPasswordChangeResult ChangePassword(string userName, string oldPassword, string newPassword)
        {
            bool asked = false;
            var auth = new PasswordAuthenticationMethod(userName, oldPassword);
            auth.PasswordExpired += (s, e) => { asked = true; e.NewPassword = System.Text.Encoding.UTF8.GetBytes(newPassword ?? ""); };
            try
            {
                _owner.Open(auth);
            }
            catch (Renci.SshNet.Common.SshAuthenticationException)
            {
                return SshPasswordChangeResult.RejectedByServer;
            }
            return asked ? SshPasswordChangeResult.PasswordChanged : SshPasswordChangeResult.PasswordUpdateRequired;
        }

        public void Authenticate(string userName, string password) { _owner.Login(userName, password); }
    }

    public class Sftp : IDisposable
    {
        private static readonly Dictionary<SshKeyExchangeAlgorithm, string> KexNames = new Dictionary<SshKeyExchangeAlgorithm, string>
        {
            { SshKeyExchangeAlgorithm.DiffieHellmanGroup1SHA1, "diffie-hellman-group1-sha1" },
            { SshKeyExchangeAlgorithm.DiffieHellmanGroup14SHA1, "diffie-hellman-group14-sha1" },
            { SshKeyExchangeAlgorithm.DiffieHellmanGroupExchangeSHA1, "diffie-hellman-group-exchange-sha1" },
        };

        private readonly SftpSettings _settings = new SftpSettings();
        private SftpClient _client;
        private string _host;
        private int _port;

        public Sftp() { Session = new SshSession(this); }

        public SftpSettings Settings { get { return _settings; } }

        public SshSession Session { get; private set; }

        /// <summary>Checks that the server answers; the SSH session itself opens at Login.</summary>
        public void Connect(string serverName, int serverPort)
        {
            Disconnect();
            // Unlike Rebex's Connect, this makes no SSH handshake: the probe socket is closed at
            // once, so no key exchange or host key check happens here. Errors in the algorithm
            // settings, in negotiation or in authentication all first appear in Login or
            // ChangePassword, when Open builds the SSH.NET client.
            using (var probe = new TcpClient()) { probe.Connect(serverName, serverPort); }
            _host = serverName;
            _port = serverPort;
        }

        public void Login(string userName, string password)
        {
            bool changeRequested = false;
            var auth = new PasswordAuthenticationMethod(userName, password);
            auth.PasswordExpired += (s, e) => { changeRequested = true; };
            try
            {
                Open(auth);
            }
            catch (Exception ex)
            {
                var status = changeRequested ? SshExceptionStatus.ChangePasswordRequest : SshExceptionStatus.OperationFailure;
                string message = changeRequested ? "The server asks for a password change." : ex.Message;
                throw new SftpException(message, new SshException(message, status, ex));
            }
        }

        internal void Open(PasswordAuthenticationMethod auth)
        {
            if (_host == null) throw new InvalidOperationException("Not connected.");
            CloseClient();
            var info = new ConnectionInfo(_host, _port, auth.Username, auth);
            SshParameters p = _settings.SshParameters;
            if (p.KeyExchangeAlgorithms != SshKeyExchangeAlgorithm.Any)
            {
                var keep = new HashSet<string>(KexNames.Where(k => (p.KeyExchangeAlgorithms & k.Key) != 0).Select(k => k.Value));
                foreach (string name in info.KeyExchangeAlgorithms.Keys.ToList())
                    if (!keep.Contains(name)) info.KeyExchangeAlgorithms.Remove(name);
            }
            if (!p.Compression)
            {
                foreach (string name in info.CompressionAlgorithms.Keys.ToList())
                    if (name != "none") info.CompressionAlgorithms.Remove(name);
            }
            var client = new SftpClient(info);
            try { client.Connect(); }
            catch { client.Dispose(); throw; }
            _client = client;
        }

        private SftpClient Client
        {
            get { if (_client == null) throw new InvalidOperationException("Not logged in."); return _client; }
        }

        public void ChangeDirectory(string remotePath) { Client.ChangeDirectory(remotePath); }

        public void GetFile(string remotePath, string localPath)
        {
            using (var stream = File.Create(localPath)) { Client.DownloadFile(remotePath, stream); }
        }

        public void DeleteFile(string remotePath) { Client.DeleteFile(remotePath); }

        /// <summary>Uploads a local file, replacing a remote file of that name.</summary>
        public void PutFile(string localPath, string remotePath)
        {
            using (var stream = File.OpenRead(localPath)) { Client.UploadFile(stream, remotePath, true); }
        }

        public SftpItemCollection GetList(string remotePath)
        {
            var items = new SftpItemCollection();
            foreach (ISftpFile f in Client.ListDirectory(string.IsNullOrEmpty(remotePath) ? Client.WorkingDirectory : remotePath))
                items.Add(new SftpItem(f.Name, f.IsDirectory, f.IsSymbolicLink));
            return items;
        }

        public IAsyncResult BeginGetList(string remotePath, AsyncCallback callback, object state)
        {
            return AsyncOp.Begin(() => GetList(remotePath), callback, state);
        }

        public SftpItemCollection EndGetList(IAsyncResult asyncResult) { return AsyncOp.End<SftpItemCollection>(asyncResult); }

        private void CloseClient()
        {
            if (_client != null)
            {
                try { if (_client.IsConnected) _client.Disconnect(); }
                finally { _client.Dispose(); _client = null; }
            }
        }

        public void Disconnect()
        {
            CloseClient();
            _host = null;
        }

        public bool IsConnected { get { return _client != null && _client.IsConnected; } }

        public void Dispose() { Disconnect(); }
    }
}
