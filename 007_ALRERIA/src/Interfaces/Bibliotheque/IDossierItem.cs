/*
 * A tree node that links to its Parent and keeps child folders and families in observable
 * collections, which notify bound views of changes.
 */
using System.Collections.ObjectModel;

namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface IDossierItem
    {
        IDossierItem Parent { get; set; }

        ObservableCollection<IDossierItem> ListeSousDossier { get; set; }

        ObservableCollection<IFamilleItem> ListeFamille { get; set; }

        string PathFile { get; set; }

        string PathImage { get; set; }

        string Name { get; set; }
    }
}
