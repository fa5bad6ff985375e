using System.Configuration;
using System.Linq;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace SealsServer.Utility
{
    /// <summary>
    /// Certificates of the TLS listener: the server certificate with its key, from the PKCS#12 file
    /// named by the AppSettings FiscalServerCertificate / FiscalServerCertificatePassword, and the
    /// CA that issues the clients' certificates, from the file named by FiscalServerClientCA.
    /// </summary>
    public static class Security
    {
        /// <summary>
        /// The server certificate, or null when the file can't be read or holds no key.
        /// </summary>
        public static X509Certificate2 getServerCertificate()
        {
            try
            {
                var file = new X509Certificate2Collection();
                file.Import(ConfigurationManager.AppSettings["FiscalServerCertificate"], ConfigurationManager.AppSettings["FiscalServerCertificatePassword"], X509KeyStorageFlags.Exportable);
                return file.Cast<X509Certificate2>().FirstOrDefault(c => c.HasPrivateKey);
            }
            catch (System.Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// A client is accepted when its certificate is valid and issued by the clients' CA.
        /// </summary>
        public static bool ValidateCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            if (certificate == null || (sslPolicyErrors & SslPolicyErrors.RemoteCertificateNotAvailable) != 0) return false;
            var authority = new X509Certificate2(ConfigurationManager.AppSettings["FiscalServerClientCA"]);
            var check = new X509Chain();
            check.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;
            check.ChainPolicy.VerificationFlags = X509VerificationFlags.AllowUnknownCertificateAuthority;
            check.ChainPolicy.ExtraStore.Add(authority);
            var client = new X509Certificate2(certificate);
            if (!check.Build(client) || check.ChainElements.Count < 2) return false;
            var root = check.ChainElements[check.ChainElements.Count - 1].Certificate;
            return root.Thumbprint == authority.Thumbprint;
        }
    }
}
