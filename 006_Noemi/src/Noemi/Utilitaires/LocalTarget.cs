/*
 * Holds named local target paths and saves or loads a list of them as one XML document through
 * XmlSerializer. LocalTarget is a name-and-path pair serialized as the nom and path_local_target
 * elements. The nested Local_Ini is the Ini_Local root that wraps the target_list array, and its
 * static lireIni and ecrireIni read or write the whole file at once.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Utilitaires
{
    public class LocalTarget
    {
        [XmlElement("nom")]
        public string nom;
        [XmlElement("path_local_target")]
        public string path_local_target;

        /// <summary>
        /// XmlSerializer needs this parameterless constructor to rebuild instances when it reads
        /// the file.
        /// </summary>
        public LocalTarget( )
        {
        }

        public LocalTarget(string nom, string path_local_target)
        {
            this.nom = nom;
            this.path_local_target = path_local_target;
        }



        [XmlRoot("Ini_Local")]
        public class Local_Ini
        {
            [XmlArray("target_list")]
            [XmlArrayItem("target")]
            public List<LocalTarget> target_list;

            public Local_Ini()
            {
                target_list = new List<LocalTarget>();

            }

            public void addElementList(LocalTarget target)
            {
                this.target_list.Add(target);
            }

            /// <summary>
            /// Any read or parse failure, such as a missing file or malformed XML, propagates to
            /// the caller.
            /// </summary>
            public static Local_Ini lireIni(string filePath)
            {
                try
                {
                    XmlSerializer mySerializer = new XmlSerializer(typeof(Local_Ini));

                    using (TextReader reader = new StreamReader(filePath))
                    {
                        // Call the Deserialize method and cast to the object type.
                        return (Local_Ini)mySerializer.Deserialize(reader);
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }


            /// <summary>
            /// Opening the StreamWriter on an existing path overwrites that file with the
            /// serialized list.
            /// </summary>
            public static void ecrireIni(string filePath, Local_Ini ini_maj)
            {
                try
                {
                    XmlSerializer mySerializer = new XmlSerializer(typeof(Local_Ini));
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
