/*
 * Family node of the library tree, standing for one .rfa file, the folder that holds it and the
 * types listed for it.
 */
using System.Collections.Generic;
using System.IO;
using ALRERIA.Interfaces.Bibliotheque;

namespace VALRATIA.Bibliotheque
{
    public class FamilleItem : IFamilleItem
    {
        public IDossierItem Parent { get; set; }

        /// <summary>
        /// The setter is ignored; for example, Portes.rfa gives Portes.
        /// </summary>
        public string Name { get { return Path.GetFileNameWithoutExtension(this.PathFile); } set { } }
        public string PathFile { get; set; }
        public bool IsVisible { get; set; }
        public string PathImage { get; set; }

        public List<ITypeItem> Items { get; set; }

    }

}
