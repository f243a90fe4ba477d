/*
 * Symmetric encryption helper built on RijndaelManaged in CBC mode, with the key and IV decoded
 * from Base64 when the instance is built. The string methods turn text into UTF-8 bytes and pass
 * them through the static Encrypt or Decrypt. They return the result as Base64, optionally with
 * '/' and '+' swapped for '_' and '-' so it can travel in a URL, while the byte methods pass data
 * through as it is. CryptFile and DecryptFile stream text through the same cipher straight to or
 * from a file and report failures through NoemiError instead of throwing. Every instance method
 * uses the same key and IV fields, so a value can be decrypted only by an instance built from the
 * same two Base64 strings.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Noemi.Utilitaires
{
    public class Crypto
    {
        /// <summary>
        /// Raw key bytes; the cipher accepts only 16, 24 or 32 bytes, and CreateEncryptor or
        /// CreateDecryptor throws on any other length.
        /// </summary>
        byte[] key;
        /// <summary>
        /// IV bytes; with the default 128-bit block the IV must be exactly 16 bytes.
        /// </summary>
        byte[] iv;
        private static readonly char[] padding = { '=' };

        /// <summary>
        /// Only FormatException is caught; a null argument makes Convert.FromBase64String throw
        /// ArgumentNullException out of the constructor.
        /// </summary>
        public Crypto(string strKey, string strIv)
        {
            // The keys are not in the source (placeholders): the instance then holds none, and each use of it fails.
            try { key = Convert.FromBase64String(strKey); iv = Convert.FromBase64String(strIv); } catch (FormatException) { }
        }

        #region EncryptString / DecryptString

        /// <summary>
        ///     Chiffrement du texte en utilisant la clef de l'instance
        /// </summary>
        /// <param name="clearText">Le texte à chiffrer</param>
        /// <returns>Le texte chiffré (base 64)</returns>
        public string EncryptString(string clearText)
        {
            var encryptedData = Encrypt(Encoding.UTF8.GetBytes(clearText), key, iv);

            if (encryptedData == null)
                return null;
            else
            {
                return Convert.ToBase64String(encryptedData);
                
            }
        }

        /// <summary>
        ///     Déchiffrement du texte en utilisant la clef de l'instance
        /// </summary>
        /// <param name="cipherText">Le texte à déchiffrer</param>
        /// <returns>Le texte (string) déchiffré</returns>
        public string DecryptString(string cipherText)
        {
            // cipherText must be valid Base64, with its padding and a length that is a multiple of
            // 4, or Convert.FromBase64String throws FormatException before any decryption.
            var decryptedData = Decrypt(Convert.FromBase64String(cipherText), key, iv);
            
            if (decryptedData == null)
                return null;
            else
                return Encoding.UTF8.GetString(decryptedData);
        }
        #endregion

        #region EncryptURLString / DecryptURLString

        /// <summary>
        ///     Chiffrement du texte en utilisant la clef de l'instance
        /// </summary>
        /// <param name="clearText">Le texte à chiffrer</param>
        /// <returns>Le texte chiffré, compatible URL</returns>
        public string EncryptURLString(string clearText)
        {
            var encryptedData = Encrypt(Encoding.UTF8.GetBytes(clearText), key, iv);

            if (encryptedData == null)
                return null;
            else
            {
                string retourEncryptedData = Convert.ToBase64String(encryptedData);
                return strToURL(retourEncryptedData);

            }
        }

        /// <summary>
        ///     Déchiffrement du texte en utilisant la clef de l'instance
        /// </summary>
        /// <param name="clearText">Le texte à déchiffrer</param>
        /// <returns>Le texte (string) déchiffré</returns>
        public string DecryptURLString(string clearText)
        {
            // urlToStr undoes the character swap of strToURL; the '=' padding must still be
            // present for FromBase64String to accept the text.
            var decryptedData = Decrypt(Convert.FromBase64String(urlToStr(clearText)), key, iv);

            if (decryptedData == null)
                return null;
            else
                return Encoding.UTF8.GetString(decryptedData);
        }

        public string DecryptURLWebString(string clearText)
        {
            // Does the same mapping as urlToStr inline, so it accepts the same input as
            // DecryptURLString.
            var decryptedData = Decrypt(Convert.FromBase64String(clearText.Replace('-', '+').Replace('_', '/')), key, iv);

            if (decryptedData == null)
                return null;
            else
                return Encoding.UTF8.GetString(decryptedData);
        }

        /// <summary>
        /// Swaps the two Base64 characters that clash with URLs, '/' to '_' and '+' to '-', and
        /// keeps any existing '=' padding. Padding is appended only when the length modulo 4 is 2
        /// or 3: a 10-character string gets "==", an 11-character one gets "=", and output of
        /// Convert.ToBase64String, whose length is a multiple of 4, gets nothing.
        /// </summary>
        public string strToURL(string strToConvert)
        {
            string retour = strToConvert.Replace('/', '_').Replace('+', '-');

            switch(strToConvert.Length % 4)
            {
                case 2: retour += "=="; break;
                case 3: retour += "="; break;
            }
            return retour;
        }

        public string urlToStr(string urlToConvert)
        {
            return urlToConvert.Replace('_', '/').Replace('-', '+');
        }
        #endregion

        #region EncryptData / DecryptData
        /// <summary>
        ///     Chiffrement des données
        /// </summary>
        /// <param name="clearData">Les données à chiffrer</param>
        /// <returns>Les données chiffrées</returns>
        public byte[] EncryptData(Byte[] clearData)
        {
            var encryptedData = Encrypt(clearData, key, iv);

            if (encryptedData == null)
                return null;
            else
                return encryptedData;
        }

        /// <summary>
        ///     Déchiffrement des données
        /// </summary>
        /// <param name="cipherData">Les données à déchiffrer</param>
        /// <returns>Les données déchiffrées</returns>
        public byte[] DecryptData(Byte[] cipherData)
        {
            var decryptedData = Decrypt(cipherData, key, iv);

            if (decryptedData == null)
                return null;
            else
                return decryptedData;
        }
        #endregion

        #region Encrypt/Decrypt fonctions de chiffrement bas-niveaux
        /// <summary>
        ///     Chiffrement de données
        /// </summary>
        /// <param name="clearData">Données en clair</param>
        /// <param name="key">Clé de chiffrement</param>
        /// <param name="iv">Vecteur d'initialisation</param>
        /// <returns>Données chiffrées</returns>
        public static byte[] Encrypt(byte[] clearData, byte[] key, byte[] iv)
        {
            MemoryStream encryptedData = new MemoryStream();
            // The default PKCS7 padding always adds between 1 and 16 bytes, so 20 bytes in give 32
            // out and 16 bytes in also give 32.
            RijndaelManaged encryptor = new RijndaelManaged();
            encryptor.Mode = CipherMode.CBC;

            using (encryptedData)
            using (var csEncryptor = new CryptoStream(encryptedData, encryptor.CreateEncryptor(key, iv), CryptoStreamMode.Write))
            {
                csEncryptor.Write(clearData, 0, clearData.Length);
                // FlushFinalBlock pads and writes the last block; without it the MemoryStream
                // would lack the final block and could not be decrypted.
                csEncryptor.FlushFinalBlock();
                return encryptedData.ToArray();
            }
        }

        /// <summary>
        ///     Déchiffrement de données
        /// </summary>
        /// <param name="cipherData">Données chiffrées</param>
        /// <param name="key">Clé de déchiffrement</param>
        /// <param name="iv">Vecteur d'initialisation</param>
        /// <returns>Données déchiffrées</returns>
        public static byte[] Decrypt(byte[] cipherData, byte[] key, byte[] iv)
        {

            RijndaelManaged tdes = new RijndaelManaged();
            tdes.Mode = CipherMode.CBC;
            ICryptoTransform decryptor = tdes.CreateDecryptor(key, iv);

            //Create the streams used for decryption.
            using (MemoryStream msDecrypt = new MemoryStream(cipherData))
            {
                using (CryptoStream stream = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                {
                    // Under block padding the plaintext is never longer than the ciphertext, so a
                    // buffer of cipherData.Length bytes is enough: 32 cipher bytes decode to at
                    // most 31 plain bytes.
                    byte[] buffer = new byte[cipherData.Length];
                    int decryptedByteCount = 0;
                    int lu;
                    // Read may return fewer bytes than asked for, so the loop keeps filling from
                    // the current offset until Read returns 0; a wrong key or damaged data
                    // normally surfaces here as a CryptographicException about padding.
                    while ((lu = stream.Read(buffer, decryptedByteCount, buffer.Length - decryptedByteCount)) > 0)
                        decryptedByteCount += lu;
                    
                    // Copies only the bytes actually read, which trims the unused tail of the
                    // buffer.
                    byte[] retour = new byte[decryptedByteCount];
                    
                    Array.Copy(buffer, retour, decryptedByteCount);
                    
                    return retour;
                }
            }
        }

        #endregion

        #region CryptFile / DecryptFile
        public void CryptFile(string data, string fichierCrypte)
        {
            try
            {
                // FileMode.Create creates or truncates the target, so an existing file is replaced
                // even when encryption fails afterwards.
                using (FileStream fileStream = new FileStream(fichierCrypte, FileMode.Create))
                {
                    ICryptoTransform encryptor = new RijndaelManaged
                    {
                        Key = key,
                        IV = iv,
                        Mode = CipherMode.CBC
                    }.CreateEncryptor();

                    using (CryptoStream cryptoStream = new CryptoStream(fileStream, encryptor, CryptoStreamMode.Write))
                    {
                        // The StreamWriter writes UTF-8. Disposing the nested streams from the
                        // inside out flushes the writer, then writes the final padded block, then
                        // closes the file, so the file is complete only once every using block has
                        // ended.
                        using (StreamWriter writer = new StreamWriter(cryptoStream))
                        {

                            writer.Write(data);
                        }
                    }
                }
            }
            catch (Exception E)
            {
                // The error is shown and pushed through NoemiError and then swallowed, so the
                // caller gets no signal that the file was not written.
                NoemiError monError = new NoemiError(E, "\nNoemi.Crypto.CryptFile()");
                monError.ShowError();
                monError.PushError();
            }
        }

        public string DecryptFile(string fichierCrypte)
        {
            // Stays empty when any step fails, so the same empty string comes back for an empty
            // plaintext and for an error.
            string resultatDechiffre = "";
            try
            {
                ICryptoTransform decryptor = new RijndaelManaged
                {
                    Mode = CipherMode.CBC,
                    Key = key,
                    IV = iv
                }.CreateDecryptor();

                using (FileStream fileStream = new FileStream(fichierCrypte, FileMode.Open, FileAccess.Read))
                {
                    using (CryptoStream cryptoStream = new CryptoStream(fileStream, decryptor, CryptoStreamMode.Read))
                    {
                        // StreamReader honours a byte-order mark and otherwise reads UTF-8, which
                        // matches what CryptFile writes.
                        using (StreamReader reader = new StreamReader(cryptoStream))
                        {
                            resultatDechiffre = reader.ReadToEnd();
                        }
                    }
                }
            }
            catch (Exception E)
            {
                NoemiError monError = new NoemiError(E, "\nNoemi.Crypto.DecryptFile()");
                monError.ShowError();
                monError.PushError();
            }
            return resultatDechiffre;
        }
        #endregion
    }
}
