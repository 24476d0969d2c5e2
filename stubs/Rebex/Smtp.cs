// Stand-in for the Rebex SMTP client and mail message (Rebex.Net.Smtp, Rebex.Mail.MailMessage, Rebex.Mime.Headers addresses): hands the work on to MailKit/MimeKit.
using System;
using System.Collections.Generic;
using System.Linq;
using MailKit.Security;
using MimeKit;
namespace Rebex.Mime.Headers
{
    public class MailAddress
    {
        public MailAddress(string address) { Address = address; }
        public string Address { get; private set; }
        public static implicit operator MailAddress(string address) { return string.IsNullOrEmpty(address) ? null : new MailAddress(address); }
        public override string ToString() { return Address; }
    }

    public class MailAddressCollection : List<MailAddress>
    {
        /// <summary>Reads a comma- or semicolon-separated address list.</summary>
        public static implicit operator MailAddressCollection(string addresses)
        {
            var list = new MailAddressCollection();
            if (addresses != null)
                foreach (string a in addresses.Split(new[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries))
                    if (a.Trim().Length > 0) list.Add(new MailAddress(a.Trim()));
            return list;
        }
        public override string ToString() { return string.Join(", ", this.Select(a => a.Address)); }
    }
}
namespace Rebex.Mail
{
    using Rebex.Mime.Headers;

    public class MailMessage
    {
        public MailMessage()
        {
            From = new MailAddressCollection();
            To = new MailAddressCollection();
            Bcc = new MailAddressCollection();
        }
        public string Subject { get; set; }
        public string BodyText { get; set; }
        public MailAddressCollection From { get; set; }
        public MailAddress Sender { get; set; }
        public MailAddressCollection To { get; set; }
        public MailAddressCollection Bcc { get; set; }

        internal MimeMessage ToMime()
        {
            var m = new MimeMessage();
            foreach (MailAddress a in From ?? new MailAddressCollection()) m.From.Add(MailboxAddress.Parse(a.Address));
            if (Sender != null) m.Sender = MailboxAddress.Parse(Sender.Address);
            foreach (MailAddress a in To ?? new MailAddressCollection()) m.To.Add(MailboxAddress.Parse(a.Address));
            foreach (MailAddress a in Bcc ?? new MailAddressCollection()) m.Bcc.Add(MailboxAddress.Parse(a.Address));
            m.Subject = Subject ?? "";
            m.Body = new TextPart("plain") { Text = BodyText ?? "" };
            return m;
        }
    }
}
namespace Rebex.Net
{
    public class Smtp : IDisposable
    {
        private MailKit.Net.Smtp.SmtpClient _client;

        /// <summary>Opens a plain (unencrypted) SMTP session.</summary>
        public void Connect(string serverName, int serverPort)
        {
            Disconnect();
            var client = new MailKit.Net.Smtp.SmtpClient();
            try { client.Connect(serverName, serverPort, SecureSocketOptions.None); }
            catch { client.Dispose(); throw; }
            _client = client;
        }

        public void Login(string userName, string password) { Client.Authenticate(userName, password); }

        public void Send(Rebex.Mail.MailMessage mail) { Client.Send(mail.ToMime()); }

        private MailKit.Net.Smtp.SmtpClient Client
        {
            get { if (_client == null) throw new InvalidOperationException("Not connected."); return _client; }
        }

        public void Disconnect()
        {
            if (_client != null)
            {
                try { if (_client.IsConnected) _client.Disconnect(true); }
                finally { _client.Dispose(); _client = null; }
            }
        }

        public void Dispose() { Disconnect(); }
    }
}
