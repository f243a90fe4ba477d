/*
 * Holds a client's profile and moves it between the forms, the server and XML. XmlSerializer
 * writes the public properties and the public PathFileXml field to a file, to a string, or,
 * encrypted for a URL, through stringUserXMLCrypto; the Crypto field is excluded. enregistrerUser
 * copies the profile into the service's CUser, while recupererUser sends only Mail. testConnextion
 * reports whether the server can be reached without letting an exception escape.
 */
using Noemi.ServiceReferenceNoemi;
using Noemi.Utilitaires;
using System;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Activation
{
    /// <summary>
    /// Gestion d'un utilisateur client
    /// </summary>
    public class NoemiUser
    {
        #region fields
        /// <summary>
        /// Excluded from the XML and rebuilt by the constructor, which XmlSerializer also runs
        /// before filling a deserialized instance.
        /// </summary>
        [XmlIgnore]
        public Crypto cryptoUserNOEMI;
        #endregion


        public string login { get; set; }
        public string Mail { get; set; }
        public string Nom { get; set; }
        public string Prenom { get; set; }
        public string Societe { get; set; }
        public string Fonction { get; set; }
        public string Adresse { get; set; }
        public string CP { get; set; }
        public string Ville { get; set; }
        public string Pays { get; set; }
        public string TelBur { get; set; }
        public string TelPort { get; set; }
        public string Fax { get; set; }
        /// <summary>
        /// Set from Constante.societe in the constructor and serialized with the profile, but
        /// enregistrerUser and copier leave it out.
        /// </summary>
        public string nomSociete { get; set; }

        /// <summary>
        /// Serializes the current instance, fields and properties alike, with a new XmlSerializer
        /// each time; the result stays in memory and is not written to PathFileXml.
        /// </summary>
        public string stringUserXML
        {
            get
            {
                try
                {
                    // Create an instance of the XmlSerializer specifying type and namespace.
                    XmlSerializer serializer = new XmlSerializer(typeof(NoemiUser));

                    using (StringWriter strWrite = new StringWriter())
                    {
                        serializer.Serialize(strWrite, this);
                        return strWrite.ToString();
                    }

                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

        public string stringUserXMLCrypto
        {
            get
            {
                // Encrypts the XML with EncryptURLString so it can go in a URL; it relies on
                // cryptoUserNOEMI, which the constructor sets.
                return cryptoUserNOEMI.EncryptURLString(stringUserXML);
            }
        }

        /// <summary>
        /// Serialized with the profile because it is a public field; the path joins
        /// Constante.tempPath and the file name with a backslash.
        /// </summary>
        public string PathFileXml = Constante.tempPath + @"\info_user.xml";

        public NoemiUser()
        {
            // login defaults to the current user name; deserialization overwrites it when the XML
            // holds a value.
            login = ToolBox.getUserName();
            nomSociete = Constante.societe;
            cryptoUserNOEMI = new Crypto("USER_KEY_PLACEHOLDER", "USER_IV_PLACEHOLDER");           
        }

        /// <summary>
        /// Enregistrer l'utilisateur avec soin information au serveur
        /// </summary>
        public bool enregistrerUser(S_NoemiService nService)
        {
            // login and the contact fields are copied one to one. The company sent to the server
            // is Constante.societe, passed separately, not Societe or nomSociete.
            CUser user = new CUser();
            user.CLogin = login;
            user.CMail = Mail;
            user.CNom = Nom;
            user.CPrenom = Prenom;
            user.CSociete = Societe;
            user.CFonction = Fonction;
            user.CAdresse = Adresse;
            user.CCP = CP;
            user.CVille = Ville;
            user.CPays = Pays;
            user.CTelBureau = TelBur;
            user.CTelPortable = TelPort;
            user.CFax = Fax;

            return nService.srv.EnregistrerUser(user, Constante.societe);
        }

        public bool recupererUser(S_NoemiService nService)
        {
            // Only the mail and Constante.societe identify the account to recover.
            return nService.srv.RecupererUser(Mail, Constante.societe);
        }

        /// <summary>
        /// retourne True si la connection est en ligne
        /// </summary>
        public bool testConnextion(S_NoemiService nService)
        {
            try
            {
                // Any exception, such as an unreachable endpoint, becomes false, so callers can
                // branch on reachability without their own error handling.
                return nService.srv.TestConnexion();
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Lire les informations utilisateur depuis le fichier XML
        /// </summary>
        public static NoemiUser lireUserNOEMI(string filePath)
        {
            // Reads a profile written by saveUserNOEMI; the exception from a missing file or
            // malformed XML is rethrown to the caller.
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(NoemiUser));

                // Use the Deserialize method to restore the object's state.
                using (StreamReader reader = new StreamReader(filePath))
                    return (NoemiUser)serializer.Deserialize(reader);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static void saveUserNOEMI(string filePath, NoemiUser saveNoemiUser)
        {
            try
            {
                // Create an instance of the XmlSerializer specifying type and namespace.
                XmlSerializer serializer = new XmlSerializer(typeof(NoemiUser));

                // Overwrites any existing file at filePath.
                using (StreamWriter writer = new StreamWriter(filePath))
                    serializer.Serialize(writer, saveNoemiUser);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// String counterpart of saveUserNOEMI; lireUserNOEMIString reads its output back.
        /// </summary>
        public static string saveUserNOEMIString(NoemiUser saveNoemiUser)
        {
            try
            {
                // Create an instance of the XmlSerializer specifying type and namespace.
                XmlSerializer serializer = new XmlSerializer(typeof(NoemiUser));

                using (StringWriter strWrite = new StringWriter())
                {
                    serializer.Serialize(strWrite, saveNoemiUser);
                    return strWrite.ToString();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static NoemiUser lireUserNOEMIString(string saveNoemiUser)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(NoemiUser));

                // Use the Deserialize method to restore the object's state.
                using (StringReader strReader = new StringReader(saveNoemiUser))
                    return (NoemiUser)serializer.Deserialize(strReader);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Copies the thirteen profile values; nomSociete, PathFileXml and the crypto object keep
        /// this instance's values.
        /// </summary>
        public void copier(NoemiUser newUser)
        {
            login = newUser.login;
            Mail = newUser.Mail;
            Nom = newUser.Nom;
            Prenom = newUser.Prenom;
            Societe = newUser.Societe;
            Fonction = newUser.Fonction;
            Adresse = newUser.Adresse;
            CP = newUser.CP;
            Ville = newUser.Ville;
            Pays = newUser.Pays;
            TelBur = newUser.TelBur;
            TelPort = newUser.TelPort;
            Fax = newUser.Fax;
        }

    }
}
