// Stand-in for the Rebex FTP/FTPS client (Rebex.Net.Ftp): hands the work on to FluentFTP.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using FluentFTP;
namespace Rebex.Net
{
    public class FtpSettings
    {
        public ICertificateVerifier SslServerCertificateVerifier { get; set; }
    }

    public class FtpItem
    {
        internal FtpItem(string name, bool isDirectory, bool isLink) { Name = name; IsDirectory = isDirectory; IsLink = isLink; }
        public string Name { get; private set; }
        public bool IsDirectory { get; private set; }
        public bool IsLink { get; private set; }
    }

    public class FtpItemCollection : List<FtpItem>
    {
        /// <summary>Sorts the items by name.</summary>
        public new void Sort() { base.Sort((a, b) => string.CompareOrdinal(a.Name, b.Name)); }
    }

    public class Ftp : IDisposable
    {
        private readonly FtpSettings _settings = new FtpSettings();
        private FtpClient _client;
        private string _host;
        private int _port;
        private SslMode _mode;

        public FtpSettings Settings { get { return _settings; } }

        public void Connect(string serverName, int serverPort) { Connect(serverName, serverPort, SslMode.None); }

        /// <summary>Checks that the server answers; the FTP session itself opens at Login.</summary>
        public void Connect(string serverName, int serverPort, SslMode security)
        {
            Disconnect();
            // Unlike Rebex's Connect, this opens no FTP control connection: the probe socket is
            // closed at once, and no server greeting is read and no TLS handshake is made. Refused
            // logins, FTP protocol errors and certificate checks therefore first show up in Login.
            using (var probe = new TcpClient()) { probe.Connect(serverName, serverPort); }
            _host = serverName;
            _port = serverPort;
            _mode = security;
        }

        public void Login(string userName, string password)
        {
            if (_host == null) throw new InvalidOperationException("Not connected.");
            var client = new FtpClient(_host, userName, password, _port);
            client.Config.EncryptionMode = _mode == SslMode.Implicit ? FtpEncryptionMode.Implicit
                : _mode == SslMode.Explicit ? FtpEncryptionMode.Explicit : FtpEncryptionMode.None;
            string host = _host;
            client.ValidateCertificate += (control, e) =>
            {
                ICertificateVerifier verifier = _settings.SslServerCertificateVerifier;
                if (verifier == null)
                    e.Accept = e.PolicyErrors == System.Net.Security.SslPolicyErrors.None;
                else
                    e.Accept = verifier.Verify(new TlsSocket(host), host,
                        new Rebex.Security.Certificates.CertificateChain(e.Certificate, e.PolicyErrors, host)) == TlsCertificateAcceptance.Accept;
            };
            try { client.Connect(); }
            catch { client.Dispose(); throw; }
            _client = client;
        }

        private FtpClient Client
        {
            get { if (_client == null) throw new InvalidOperationException("Not logged in."); return _client; }
        }

        /// <summary>Names of the entries in the current directory (the last part of each listed path).</summary>
        public string[] GetNameList()
        {
            string[] paths = Client.GetNameListing();
            var names = new string[paths.Length];
            for (int i = 0; i < paths.Length; i++)
            {
                string p = paths[i].TrimEnd('/');
                names[i] = p.Substring(p.LastIndexOf('/') + 1);
            }
            return names;
        }

        public void ChangeDirectory(string remotePath) { Client.SetWorkingDirectory(remotePath); }

        public string GetCurrentDirectory() { return Client.GetWorkingDirectory(); }

        public void GetFile(string remotePath, string localPath)
        {
            if (Client.DownloadFile(localPath, remotePath, FtpLocalExists.Overwrite) != FtpStatus.Success)
                throw new WebException("Download of '" + remotePath + "' failed.");
        }

        public void PutFile(string localPath, string remotePath)
        {
            if (Client.UploadFile(localPath, remotePath, FtpRemoteExists.Overwrite) != FtpStatus.Success)
                throw new WebException("Upload of '" + localPath + "' failed.");
        }

        public void DeleteFile(string remotePath) { Client.DeleteFile(remotePath); }

        public FtpItemCollection GetList()
        {
            var items = new FtpItemCollection();
            foreach (FtpListItem item in Client.GetListing())
                items.Add(new FtpItem(item.Name, item.Type == FtpObjectType.Directory, item.Type == FtpObjectType.Link));
            return items;
        }

        public IAsyncResult BeginGetList(AsyncCallback callback, object state) { return AsyncOp.Begin(GetList, callback, state); }

        public FtpItemCollection EndGetList(IAsyncResult asyncResult) { return AsyncOp.End<FtpItemCollection>(asyncResult); }

        public void Disconnect()
        {
            if (_client != null)
            {
                try { if (_client.IsConnected) _client.Disconnect(); }
                finally { _client.Dispose(); _client = null; }
            }
            _host = null;
        }

        public bool IsConnected { get { return _client != null && _client.IsConnected; } }

        public void Dispose() { Disconnect(); }
    }
}
