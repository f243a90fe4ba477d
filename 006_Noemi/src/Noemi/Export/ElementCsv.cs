using System.Collections.Generic;
using System.Text;

namespace Noemi.Export
{
    public abstract class ElementCSV
    {
        /// <summary>
        /// Values are not escaped, so a value that contains ';' shifts every column after it in the
        /// row.
        /// </summary>
        protected const string separator = ";";

        protected string ligne;
        public string Ligne { get { return ligne; } }

        /// <summary>
        /// constructeur par défaut d'élement de csv
        /// </summary>
        protected ElementCSV()
        {
        }

        /// <summary>
        /// initialise la ligne à partir de la liste d'éléments
        /// </summary>
        /// <param name="items"></param>
        public void initLine(List<string> items)
        {
            //on crée la string builder
            StringBuilder build = new StringBuilder();

            //on ajoute chaque élement à la string en les séparants par des ';'
            foreach (string item in items)
            {
                build.Append(item);
                build.Append(separator);
            }

            //on inialise ligne en enlevant le dernier séparateur en trop
            this.ligne = build.ToString(0, build.Length - 1);
        }
    }
}
