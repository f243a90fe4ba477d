/*
 * Carries a licence activation reply between the application and the server as XML. The public
 * fields are serialized with XmlSerializer, and stringInfoXMLCrypto encrypts that XML for use in a
 * URL. lireInfoURLString rebuilds an instance from plain XML, and copier duplicates the data
 * fields.
 */
using System;
using System.Xml;
using System.IO;
using System.Xml.Serialization;
using Noemi.Utilitaires;
using Noemi.Presentation;


// attention ne b pas modifier la structure de cette classe
// elle doit matcher exactement avec celle dans le webservice
namespace Noemi.Activation
{
    public class InfoRetourAddLicence
    {
        public string codeActivLicence;
        public DateTime dtExpiration;
        public DateTime codeExpirationLicence;
        /// <summary>
        /// Serialized with the other fields but not copied by copier.
        /// </summary>
        public Noemi.ServiceReferenceNoemi.CInfoActiv info;
        public string[] option;

        /// <summary>
        /// XmlIgnore keeps the Crypto out of the XML; deserialized instances still get one because
        /// XmlSerializer runs the parameterless constructor.
        /// </summary>
        [XmlIgnore]
        public Crypto cryptoInfoEchangeServeur ;

        public InfoRetourAddLicence() 
        {
            cryptoInfoEchangeServeur = new Crypto("EXCHANGE_KEY_PLACEHOLDER", "EXCHANGE_IV_PLACEHOLDER");
        }

        public string stringUserXML
        {
            get
            {
                try
                {
                    // dans les deux cas, on veut la classe entiere et pas juste la partie serializable                    
                    System.Xml.Serialization.XmlSerializer ser = new XmlSerializer(typeof(InfoRetourAddLicence));
                    string retour;
                    using (StringWriter textWriter = new StringWriter())
                    {
                        ser.Serialize(textWriter, this);
                        retour = textWriter.ToString();
                    }
                    return retour;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }                
            }
        }

        /// <summary>
        /// Each read serializes and encrypts the current field values again, so changes made after
        /// a previous read are included.
        /// </summary>
        public string stringInfoXMLCrypto
        {
            get
            {
                return cryptoInfoEchangeServeur.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Expects plain XML whose root matches this class; nothing is decrypted here, and
        /// XmlSerializer errors are rethrown to the caller.
        /// </summary>
        public static InfoRetourAddLicence lireInfoURLString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer serial = new XmlSerializer(typeof(InfoRetourAddLicence));
                using (StringReader textReader = new StringReader(saveNoemiUser))
                {
                    return ((InfoRetourAddLicence)serial.Deserialize(textReader));
                }

            }
            catch (System.Exception ex)
            {
                throw ex;
            }           
        }

        public InfoRetourAddLicence copier()
        {
            // The copy gets its own Crypto through the constructor and leaves info null.
            return new InfoRetourAddLicence() { codeActivLicence = codeActivLicence, dtExpiration = dtExpiration, codeExpirationLicence=codeExpirationLicence, option=option };
        }
    }
}
