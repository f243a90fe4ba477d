/*
 * Bundles a NoemiUser, a PC description and the user activation code into one XML message for the
 * server. stringInfoXMLCrypto encrypts that message for URL use, and lireInfoURLString reads plain
 * XML back. Because XmlSerializer writes public fields by name, NoemiUser and PC must themselves
 * be serializable and the field names must stay as the server expects.
 */
using System;
using System.Xml;
using System.IO;
using System.Xml.Serialization;
using Noemi.Utilitaires;


// attention ne b pas modifier la structure de cette classe
// elle doit matcher exactement avec celle dans le webservice version 4.6.1
namespace Noemi.Activation
{
    public class infoEchangeServeur
    {
        public NoemiUser noemiUser;
        public PC pc;
        public string codeActivUser;
      
        [XmlIgnore]
        public Crypto cryptoInfoEchangeServeur ;

        public infoEchangeServeur()
        {
            cryptoInfoEchangeServeur = new Crypto("EXCHANGE_KEY_PLACEHOLDER", "EXCHANGE_IV_PLACEHOLDER");
            // codeActivUser starts as "" rather than null, so its element is written even when
            // unset; noemiUser and pc stay null until assigned and are then left out of the XML.
            codeActivUser = "";
        }

        public string stringUserXML
        {
            get
            {
                try
                {
                    // dans les deux cas, on veut la classe entiere et pas juste la partie serializable                    
                    System.Xml.Serialization.XmlSerializer ser = new XmlSerializer(typeof(infoEchangeServeur));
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

        public string stringInfoXMLCrypto
        {
            get
            {
                return cryptoInfoEchangeServeur.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Takes plain XML, not the encrypted URL form; deserialization errors are rethrown
        /// unchanged to the caller.
        /// </summary>
        public static infoEchangeServeur lireInfoURLString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer serial = new XmlSerializer(typeof(infoEchangeServeur));
                using (StringReader textReader = new StringReader(saveNoemiUser))
                {
                    return ((infoEchangeServeur)serial.Deserialize(textReader));
                }

            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }
    }
}
