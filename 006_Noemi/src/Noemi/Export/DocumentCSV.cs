using System.Collections.Generic;
using System.IO;

namespace Noemi.Export
{
    /// <summary>
    /// Classe définissant la base d'un CSV
    /// </summary>
    public class DocumentCSV
    {

        /// <summary>
        /// liste d'éléments à écrire dans le fichier
        /// </summary>
        protected List<ElementCSV> listElement;

        public DocumentCSV()
        {
            listElement = new List<ElementCSV>();
        }

        /// <summary>
        /// écrit le document
        /// </summary>
        /// <param name="path">path du dossier ou emplacement du fichier csv</param>
        public void writeDocument(string path)
        {
            // The path is the full file path. An existing file is overwritten, not appended to,
            // and the text is written in UTF-8.
            using (StreamWriter outputFile = new StreamWriter(path))
            {
                // One line per element, in the order the elements were added. An element whose
                // initLine was never called writes an empty line.
                foreach (ElementCSV item in listElement)
                { outputFile.WriteLine(item.Ligne); }
            }
        }

        /// <summary>
        /// vide la liste d'éléments du document
        /// </summary>
        public void clearDocument()
        {
            listElement.Clear();
        }
    }
}
