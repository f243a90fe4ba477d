/*
 * Folder node of the library tree: it holds its subfolders and the families found in it, with a
 * parent link back up the tree, and its display name always comes from PathFile.
 */
using System.Collections.ObjectModel;
using System.IO;
using ALRERIA.Interfaces.Bibliotheque;

namespace VALRATIA.Bibliotheque
{
    public class DossierItem : IDossierItem
    {
        public IDossierItem Parent { get; set; }
        public ObservableCollection<IDossierItem> ListeSousDossier { get; set; }
        public ObservableCollection<IFamilleItem> ListeFamille { get; set; }
        public DossierItem()
        {
            this.ListeSousDossier = new ObservableCollection<IDossierItem>();
            this.ListeFamille = new ObservableCollection<IFamilleItem>();
        }
        /// <summary>
        /// The setter discards its value, so the name follows PathFile; for example, Lib\Portes
        /// gives Portes.
        /// </summary>
        public string Name { get { return Path.GetFileName(this.PathFile); } set { } }
        public string PathFile { get; set; }
        public bool IsVisible { get; set; }
        public string PathImage { get; set; }
    }
}
