/*
 * Wraps a single mail validation return code for XML exchange with the server. It uses the same
 * serialize, encrypt-for-URL and deserialize steps as InfoRetourAddLicence. The field name must
 * match the server's class because XmlSerializer maps elements by name.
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
    public class InfoStrValidationMail
    {
        /// <summary>
        /// The only serialized member; when it is null, XmlSerializer writes no element for it.
        /// </summary>
        public string codeRetourMail;

        [XmlIgnore]
        public Crypto cryptoInfoEchangeServeur ;

        public InfoStrValidationMail() 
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
                    System.Xml.Serialization.XmlSerializer ser = new XmlSerializer(typeof(InfoStrValidationMail));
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
        /// Serializes and encrypts on every read, using the current value of codeRetourMail.
        /// </summary>
        public string stringInfoXMLCrypto
        {
            get
            {
                return cryptoInfoEchangeServeur.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Input must be plain XML with an InfoStrValidationMail root; malformed XML makes
        /// Deserialize throw InvalidOperationException, which is passed on to the caller.
        /// </summary>
        public static InfoStrValidationMail lireInfoURLString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer serial = new XmlSerializer(typeof(InfoStrValidationMail));
                using (StringReader textReader = new StringReader(saveNoemiUser))
                {
                    return ((InfoStrValidationMail)serial.Deserialize(textReader));
                }

            }
            catch (System.Exception ex)
            {
                throw ex;
            }           
        }
    }
}
