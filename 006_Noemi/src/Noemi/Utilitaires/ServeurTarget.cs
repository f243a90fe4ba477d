/*
 * Describes update targets as XML-serializable records and saves or loads a table of them as one
 * document. Each ServeurTarget carries deletion flags, a server path, local path settings, version
 * and duplicate-file names, and update metadata, each mapped to an element of the same name. The
 * nested Ini_Maj is the Ini_Maj root holding target_list. Targets are placed by index with
 * addElementList, and the whole table is read or written at once by lireIni and ecrireIni.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Utilitaires
{
    public class ServeurTarget
    {
       
        /// <summary>
        /// sup_do_vide and sup_file are the only boolean settings; all the others, including
        /// relancer and verouiller, are stored as text.
        /// </summary>
        [XmlElement("sup_do_vide")]
        public bool sup_do_vide;
        [XmlElement("sup_file")]
        public bool sup_file;
        [XmlElement("serveur_path")]
        public string serveur_path;
        [XmlElement("path_local_reg_cle")]
        public string path_local_reg_cle;
        [XmlElement("path_local_reg_nom")]
        public string path_local_reg_nom;
        [XmlElement("path_local_defaut")]
        public string path_local_defaut;
        [XmlElement("path_local_sous_dossier")]
        public string path_local_sous_dossier;
        [XmlElement("version_txt")]
        public string version_txt;
        [XmlElement("bib_double_sous_dossier")]
        public string bib_double_sous_dossier;
        [XmlElement("fichier_double")]
        public string fichier_double;


        [XmlElement("id_maj")]
        public string id_maj;
        [XmlElement("nom")]
        public string nom;
        [XmlElement("remarque")]
        public string remarque;
        [XmlElement("maj_file_xml")]
        public string maj_file_xml;
        [XmlElement("relancer")]
        public string relancer;
        [XmlElement("verouiller")]
        public string verouiller;

        /// <summary>
        /// XmlSerializer needs this parameterless constructor when it reads the file.
        /// </summary>
        public ServeurTarget()
        {
        }

        /// <summary>
        /// Sets every field except path_local_reg_cle, path_local_reg_nom and path_local_defaut,
        /// which stay null until assigned separately.
        /// </summary>
        public ServeurTarget(bool sup_do_vide, bool sup_file, string serveur_path, string path_local_sous_dossier, string version_txt, string bib_double_sous_dossier, string fichier_double, string id_maj, string nom,
            string remarque, string maj_file_xml, string relancer, string verouiller)
        {
            this.sup_do_vide = sup_do_vide;
            this.sup_file = sup_file;
            this.serveur_path = serveur_path;
            this.path_local_sous_dossier = path_local_sous_dossier;
            this.version_txt = version_txt;
            this.bib_double_sous_dossier = bib_double_sous_dossier;
            this.fichier_double = fichier_double;

            this.id_maj = id_maj;
            this.nom = nom;
            this.remarque = remarque;
            this.maj_file_xml = maj_file_xml;
            this.relancer = relancer;
            this.verouiller = verouiller;


        }

        [XmlRoot("Ini_Maj")]
        public class Ini_Maj
        {
            [XmlArray("target_list")]
            [XmlArrayItem("target")]
            public ServeurTarget[] target_list;

            public Ini_Maj()
            {
                // A fixed table of seven slots, all null until addElementList fills them.
                target_list = new ServeurTarget[7];

            }

            /// <summary>
            /// Replaces whatever target is at pos. pos must lie within the array, 0 to 6 for a
            /// freshly constructed table, or IndexOutOfRangeException is thrown.
            /// </summary>
            public void addElementList(ServeurTarget target, int pos)
            {
                this.target_list[pos] = target;
            }

            /// <summary>
            /// Any failure, such as a missing file or XML that does not match the Ini_Maj layout,
            /// propagates to the caller.
            /// </summary>
            public static Ini_Maj lireIni(string filePath)
            {
                try
                {
                    XmlSerializer mySerializer =
                        new XmlSerializer(typeof(Ini_Maj));

                    using (TextReader reader = new StreamReader(filePath))
                    {
                        // Call the Deserialize method and cast to the object type.
                        return (Ini_Maj)mySerializer.Deserialize(reader);
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }


            /// <summary>
            /// The StreamWriter replaces any existing file at filePath with the serialized table.
            /// </summary>
            public static void ecrireIni(string filePath, Ini_Maj ini_maj)
            {
                try
                {
                    // Create an XmlSerializer to serialize the data
                    // to an XML file.
                    XmlSerializer mySerializer =
                        new XmlSerializer(typeof(Ini_Maj));
                    // To write to a file, create a StreamWriter object.

                    using (StreamWriter streamWriter = new StreamWriter(filePath))
                    {
                        mySerializer.Serialize(streamWriter, ini_maj);
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }

            }

        }





    }
}
