// Stand-in for the Rebex networking library: TLS certificate types the program calls (server certificate check).
using System;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
namespace Rebex.Net
{
    public enum TlsCertificateAcceptance { Accept, Other }

    public interface ICertificateVerifier
    {
        TlsCertificateAcceptance Verify(TlsSocket socket, string commonName, Rebex.Security.Certificates.CertificateChain certificateChain);
    }

    /// <summary>The TLS connection whose server certificate is being checked.</summary>
    public class TlsSocket
    {
        internal TlsSocket(string serverName) { ServerName = serverName; }
        public string ServerName { get; private set; }
    }
}
namespace Rebex.Security.Certificates
{
    [Flags] public enum ValidationOptions { None = 0 }

    public class ValidationResult
    {
        internal ValidationResult(bool valid) { Valid = valid; }
        public bool Valid { get; private set; }
    }

    /// <summary>The server's certificate with the verdict the TLS handshake reached on it.</summary>
    public class CertificateChain
    {
        private readonly X509Certificate2 _leaf;
        private readonly SslPolicyErrors _errors;
        private readonly string _serverName;

        internal CertificateChain(X509Certificate certificate, SslPolicyErrors errors, string serverName)
        {
            _leaf = certificate == null ? null : new X509Certificate2(certificate);
            _errors = errors;
            _serverName = serverName;
        }

        /// <summary>Valid when the chain is trusted and the certificate is issued to commonName.</summary>
        public ValidationResult Validate(string commonName, ValidationOptions options)
        {
            if (_leaf == null || (_errors & (SslPolicyErrors.RemoteCertificateNotAvailable | SslPolicyErrors.RemoteCertificateChainErrors)) != 0)
                return new ValidationResult(false);
            bool nameOk;
            if (string.Equals(commonName, _serverName, StringComparison.OrdinalIgnoreCase))
                nameOk = (_errors & SslPolicyErrors.RemoteCertificateNameMismatch) == 0;
            else
                nameOk = string.Equals(_leaf.GetNameInfo(X509NameType.DnsName, false), commonName, StringComparison.OrdinalIgnoreCase);
            return new ValidationResult(nameOk);
        }
    }
}
