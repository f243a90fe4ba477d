/*
 * Saves the user's print options as XML in a file under the app data folder. getUserPrintParm
 * returns the saved options and writes a file of defaults when the file is missing or cannot be
 * read. setUserPrintParm overwrites the file with the caller's values. Properties marked XmlIgnore
 * are never saved, so after every load they hold their constructor defaults.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public class SavePrintParameters
    {
        /// <summary>
        /// Resolved once, when the type is first used, from Constante.noemiAppDataPath.
        /// </summary>
        static string pathXMLDataFile = Constante.noemiAppDataPath + @"\user_print_parameters.xml";

        /// <summary>
        /// The choices offered for format. They are not persisted, so they are always A4 and A3.
        /// </summary>
        [XmlIgnoreAttribute] public string[] formats { get; private set; }
        [XmlIgnoreAttribute] public bool isTarifVente { get; set; }
        [XmlIgnoreAttribute] public bool isTarifLoc { get; set; }
        [XmlIgnoreAttribute] public bool isTarifTonne { get; set; }
        [XmlIgnoreAttribute] public bool isTarifRemise { get; set; }
        public bool afficherImagePiece { get; set; }
        public bool isLigneTotal0 { get; set; }
        /// <summary>
        /// Defaults to "A4". If the file has no element for it, the constructor's value stays,
        /// because deserialization runs the constructor first.
        /// </summary>
        public string format { get; set; }
        public bool afficherUniquemetTotaux { get; set; }
        public bool afficherInfoPoutrelle { get; set; }

        

        /// <summary>
        /// The parameterless constructor XmlSerializer needs. isTarifRemise and
        /// afficherInfoPoutrelle are not set here and keep false.
        /// </summary>
        public SavePrintParameters()
        {
            formats = new string[2] { "A4", "A3" };
            isTarifVente = false;
            isTarifLoc = false;
            isTarifTonne = false;
            format = "A4";
            afficherUniquemetTotaux = false;
            isLigneTotal0 = false;
            afficherImagePiece = false;
        }

        /// <summary>
        /// Any failure, such as malformed XML or a read error, overwrites the file with defaults,
        /// so the earlier settings are discarded.
        /// </summary>
        private static SavePrintParameters lirePrintParameters(string filePath)
        {
            try
            {
                XmlSerializer reader = new XmlSerializer(typeof(SavePrintParameters));
                using (StreamReader iostrem = new StreamReader(filePath))
                {
                    return (SavePrintParameters)reader.Deserialize(iostrem);
                }
            }
            catch (Exception)
            {
                SavePrintParameters save = new SavePrintParameters();
                ecrirePrintParameters(filePath, save);
                return save;
            }
        }

        /// <summary>
        /// StreamWriter truncates and rewrites the file; any error is passed to the caller.
        /// </summary>
        private static void ecrirePrintParameters(string filePath, SavePrintParameters savePrintParameters)
        {
            try
            {
                XmlSerializer writer = new XmlSerializer(typeof(SavePrintParameters));
                using (StreamWriter iostrem = new StreamWriter(filePath))
                {
                    writer.Serialize(iostrem, savePrintParameters);
                }
            }
            catch (Exception e)
            {

                throw e;
            }

        }

        /// <summary>
        /// The first instance is replaced on both branches, by the file's contents or by fresh
        /// defaults that are also saved.
        /// </summary>
        public static SavePrintParameters getUserPrintParm()
        {
            SavePrintParameters savePrintParameters = new SavePrintParameters();
            if (File.Exists(pathXMLDataFile))
            {
                savePrintParameters = lirePrintParameters(pathXMLDataFile);
            }
            else
            {
                savePrintParameters = new SavePrintParameters();
                ecrirePrintParameters(pathXMLDataFile, savePrintParameters);
            }
            return savePrintParameters;
        }

        /// <summary>
        /// Overwrites the saved file with the given values, ignored properties excluded.
        /// </summary>
        public static void setUserPrintParm(SavePrintParameters savePrintParameters)
        {
            ecrirePrintParameters(pathXMLDataFile, savePrintParameters);
        }
    }
}
