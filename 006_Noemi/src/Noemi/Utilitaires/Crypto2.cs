using System;
using System.Security.Cryptography;
using System.Text;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Checks the RSA signatures of the activation, demo and licence codes: the code is the
    /// base 64 signature, by the licence server's private key, of the data it stands for.
    /// Only the server's public key (RSA key in XML form) is needed here. None is at hand, and
    /// none may be taken from a place the user can write to (that would let anyone sign their
    /// own code), so CLE_PUBLIQUE stays empty and no signature is accepted.
    /// </summary>
    public class Crypto2
    {
        private const string CLE_PUBLIQUE = null;

        private string clePubliqueXml;

        public Crypto2()
        {
            clePubliqueXml = CLE_PUBLIQUE;
        }

        /// <summary>
        /// True when signatureBase64 is a valid signature of the data (UTF-8, SHA-1) for the
        /// public key; false for any other signature, an unreadable code or no key.
        /// </summary>
        public bool VerifySignedHash(string data, string signatureBase64)
        {
            if (string.IsNullOrEmpty(clePubliqueXml) || string.IsNullOrEmpty(data) || string.IsNullOrEmpty(signatureBase64))
            {
                return false;
            }
            try
            {
                byte[] signature = Convert.FromBase64String(signatureBase64);
                using (RSACryptoServiceProvider rsa = new RSACryptoServiceProvider())
                {
                    rsa.PersistKeyInCsp = false;
                    rsa.FromXmlString(clePubliqueXml);
                    return rsa.VerifyData(Encoding.UTF8.GetBytes(data), new SHA1CryptoServiceProvider(), signature);
                }
            }
            catch (FormatException)
            {
                return false;
            }
            catch (CryptographicException)
            {
                return false;
            }
        }
    }
}
