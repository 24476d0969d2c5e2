// Stand-in for the Rebex networking library: TLS certificate types the program calls.
using System;
namespace Rebex.Net
{
    public enum TlsCertificateAcceptance { Accept, Other }
    public interface ICertificateVerifier
    {
        TlsCertificateAcceptance Verify(TlsSocket socket, string commonName, Rebex.Security.Certificates.CertificateChain certificateChain);
    }
    public class TlsSocket { }
    public class Ftp { }
    public class Sftp { }
}
namespace Rebex.Security.Certificates
{
    [Flags] public enum ValidationOptions { None = 0 }
    public class ValidationResult { public bool Valid { get; set; } }
    public class CertificateChain
    {
        public ValidationResult Validate(string commonName, ValidationOptions options) { throw new NotImplementedException(); }
    }
}
