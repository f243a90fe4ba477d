/*
 * Two licence message classes each hold public string fields, write themselves to XML with
 * XmlSerializer, pass that XML to their own Crypto instance for encryption, and can be rebuilt
 * from an XML string. InfoAddLicenceServeur carries a company, an activation code and a serial
 * number. InfoLicenceServeur carries a company, an activation code, an agency name and a message
 * for the user. Both constructors create the Crypto with the same key and IV arguments, so every
 * instance can encrypt, including one made by deserialization.
 */
using System;

namespace Noemi.Activation
{
    using Noemi.Utilitaires;
    using System.IO;
    using System.Xml.Serialization;

    public class InfoAddLicenceServeur
    {

        public string societe;
        public string codeActivUser;
        public string numSerie;

        /// <summary>
        /// XmlIgnore keeps the Crypto object out of the XML, so only the public string fields above
        /// are written, as elements in declaration order; a null field gets no element.
        /// </summary>
        [XmlIgnore]
        public Crypto cryptoInfoEchangeServeur;

        /// <summary>
        /// Constructeur pour la lecture et l'écriture des messageUser Licences serveur
        /// </summary>
        public InfoAddLicenceServeur()
        {
            // XmlSerializer also calls this parameterless constructor when it deserializes, so a
            // rebuilt instance gets its Crypto too.
            cryptoInfoEchangeServeur = new Crypto("<CRYPTO_KEY>", "<CRYPTO_IV>");
        }

        /// <summary>
        /// Retourne un String Xml
        /// </summary>
        public string stringUserXML
        {
            get
            {
                try
                {
                    // The whole current instance is serialized each time the property is read, so
                    // later changes to the fields show up in the next read.
                    XmlSerializer serialiser = new XmlSerializer(typeof(InfoAddLicenceServeur));
                    string infoUserXML;
                    using (StringWriter textWriter = new StringWriter())
                    {
                        serialiser.Serialize(textWriter, this);
                        infoUserXML = textWriter.ToString();
                    }
                    return infoUserXML;
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

        public string stringInfoXMLCrypto
        {
            get
            {
                // Encrypts the XML from stringUserXML; if the Crypto field has been set to null,
                // this throws.
                return  cryptoInfoEchangeServeur.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Expects plain XML like stringUserXML produces; nothing here decrypts, so text from
        /// stringInfoXMLCrypto must be decrypted first. Malformed XML makes Deserialize throw
        /// InvalidOperationException, and a null argument makes StringReader throw
        /// ArgumentNullException; the catch rethrows both.
        /// </summary>
        public static InfoAddLicenceServeur lireInfoURLString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer bufferSerialiser = new XmlSerializer(typeof(InfoAddLicenceServeur));
                using (TextReader textReader = new StringReader(saveNoemiUser))
                {
                    InfoAddLicenceServeur infoUser = (InfoAddLicenceServeur)bufferSerialiser.Deserialize(textReader);
                    return infoUser;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    /// <summary>
    /// Follows the same pattern as InfoAddLicenceServeur, with an agency name and a user message in
    /// place of the serial number.
    /// </summary>
    public class InfoLicenceServeur
    {
        /// <summary>
        /// Message a retourner à l'utilisateur
        /// </summary>
        public string msgUser;
        public string societe;
        public string codeActivUser;
        public string nomAgence;

        [XmlIgnore]
        public Crypto cryptoInfoEchangeServeur;

        /// <summary>
        /// Constructeur pour la lecture et l'écriture des messageUser Licences serveur
        /// </summary>
        public InfoLicenceServeur()
        {
            cryptoInfoEchangeServeur = new Crypto("<CRYPTO_KEY>", "<CRYPTO_IV>");
        }

        /// <summary>
        /// Retourne un String Xml
        /// </summary>
        public string stringUserXML
        {
            get
            {
                try
                {
                    XmlSerializer serialiser = new XmlSerializer(typeof(InfoLicenceServeur));
                    string infoUserXML;
                    using (StringWriter textWriter = new StringWriter())
                    {
                        serialiser.Serialize(textWriter, this);
                        infoUserXML = textWriter.ToString();
                    }
                    return infoUserXML;
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

       
          

        public string stringInfoXMLCrypto
        {
            get
            {
                // Takes the same encryption path as above, over this class's four fields.
                return cryptoInfoEchangeServeur.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Takes plain XML in and returns a new instance; the root element must be named
        /// InfoLicenceServeur, or Deserialize throws.
        /// </summary>
        public static InfoLicenceServeur lireInfoURLString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer bufferSerialiser = new XmlSerializer(typeof(InfoLicenceServeur));
                using (TextReader textReader = new StringReader(saveNoemiUser))
                {
                    InfoLicenceServeur infoUser = (InfoLicenceServeur)bufferSerialiser.Deserialize(textReader);
                    return infoUser;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
