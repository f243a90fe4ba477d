/*
 * Keeps a set of price ratios in one XML file under the application data folder. Save serializes
 * the whole object over that file, and Load reads it back. Load returns an instance with every
 * price at 0 when the file does not exist.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    public class RatioPrix
    {
        /// <summary>
        /// Computed once, when the class is first used, from Constante.noemiAppDataPath.
        /// </summary>
        private static string PathXML = Constante.noemiAppDataPath + "\\prix_sauvegarde.xml";

        public double PrixM20 { get; set; }
        public double PrixP1 { get; set; }
        public double PrixP3 { get; set; }
        public double PrixMP1 { get; set; }
        public double PrixMP3 { get; set; }
        public double PrixP11 { get; set; }
        public double PrixSurfacePanneaux { get; set; }
        public double PrixPoidsMateriel { get; set; }
        public double PrixPoidsColisage { get; set; }

        public RatioPrix() { }
        /// <summary>
        /// Overwrites the file. Any failure becomes a new Exception whose text carries only the
        /// original message.
        /// </summary>
        public static void Save(RatioPrix ratioPrix)
        {
            try
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(RatioPrix));
                using (StreamWriter streamWriter = new StreamWriter(PathXML))
                {
                    xmlSerializer.Serialize(streamWriter, ratioPrix);
                }
            }
            catch (Exception ex)
            {
                throw new Exception($"Erreur lors de l'enregistrement des prix : {ex.Message}");
            }
        }

        public static RatioPrix Load()
        {
            try
            {
                // A missing file is not an error and returns defaults. A file that exists but
                // cannot be read or parsed throws.
                if (File.Exists(PathXML))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(RatioPrix));
                    using (StreamReader streamReader = new StreamReader(PathXML))
                    {
                        return (RatioPrix)xmlSerializer.Deserialize(streamReader);
                    }
                }
                else
                {
                    return new RatioPrix();
                }
            }
            catch (Exception ex)
            {
                throw new Exception($"Erreur lors du chargement des prix : {ex.Message}");
            }
        }
    }
}
