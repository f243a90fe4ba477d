using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// Classe représentant la bibliothèque des familles Revit.
    /// </summary>
    [XmlRoot("familleRevit")]
    public class bd_BibListRevit
    {
        /// <summary>
        /// Dictionnaire associant un nom de famille à une liste de types Revit.
        /// </summary>
        public Noemi.Persistance.SerializableDictionary<string, List<TypeRevit>> dicoFamilleRevit;

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="bd_BibListRevit"/>.
        /// </summary>
        public bd_BibListRevit()
        {
            // Starts empty so a new library serialises with an empty dictionary.
            dicoFamilleRevit = new Noemi.Persistance.SerializableDictionary<string, List<TypeRevit>>();
        }
        

        /// <summary>
        /// Lit une bibliothèque de familles Revit depuis un fichier XML.
        /// </summary>
        /// <param name="filePath">Le chemin du fichier XML.</param>
        /// <returns>Une instance de <see cref="bd_BibListRevit"/> désérialisée depuis le fichier.</returns>
        /// <exception cref="Exception">Propage les exceptions survenues pendant la lecture du fichier.</exception>
        public static bd_BibListRevit lireFamilleRevite(string filePath)
        {
            // The rethrow keeps failures, including a missing or malformed file, with the caller;
            // no default library is returned.
            try
            {
                var serializer = new XmlSerializer(typeof(bd_BibListRevit));
                using (var reader = new StreamReader(filePath))
                {
                    return (bd_BibListRevit)serializer.Deserialize(reader);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Écrit une bibliothèque de familles Revit dans un fichier XML.
        /// </summary>
        /// <param name="filePath">Le chemin du fichier XML.</param>
        /// <param name="bdFamilleRevit">L'instance de la bibliothèque à sérialiser.</param>
        /// <exception cref="Exception">Propage les exceptions survenues pendant l'écriture du fichier.</exception>
        public static void ecrireFamilleRevite(string filePath, bd_BibListRevit bdFamilleRevit)
        {
            try
            {
                var serializer = new XmlSerializer(typeof(bd_BibListRevit));
                // StreamWriter overwrites any existing file at filePath.
                using (var writer = new StreamWriter(filePath))
                {
                    serializer.Serialize(writer, bdFamilleRevit);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }


    
    
        /// <summary>
        /// Classe représentant un type Revit.
        /// </summary>
        public class TypeRevit
        {
            private string nom;

            /// <summary>
            /// Obtient ou définit le nom du type Revit.
            /// </summary>
            public string Nom
            {
                get { return nom; }
                set { nom = value; }
            }

            /// <summary>
            /// Obtient ou définit le code article du type Revit.
            /// </summary>
            public string CodeArt
            {
                get { return codeArt; }
                set { codeArt = value; }
            }

            /// <summary>
            /// Defaults to "" so a type built without a code still has a non-null CodeArt.
            /// </summary>
            private string codeArt="";

            /// <summary>
            /// Initialise une nouvelle instance vide de la classe <see cref="TypeRevit"/>.
            /// </summary>
            public TypeRevit()
            {

            }

            /// <summary>
            /// Initialise une nouvelle instance de la classe <see cref="TypeRevit"/>.
            /// </summary>
            /// <param name="nom">Le nom du type Revit.</param>
            /// <param name="codeArt">Le code article du type Revit.</param>
            public TypeRevit(string nom, string codeArt)
            {
                Nom = nom;
                CodeArt = codeArt;
            }
        }
    
}
