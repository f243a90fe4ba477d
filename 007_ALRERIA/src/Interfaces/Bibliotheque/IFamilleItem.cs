/*
 * A family under a folder Parent, holding its types in a plain List that raises no change
 * notifications.
 */
using System.Collections.Generic;

namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface IFamilleItem
    {
        IDossierItem Parent { get; set; }

        string Name { get; set; }

        string PathFile { get; set; }

        List<ITypeItem> Items { get; set; }

        string PathImage { get; set; }
    }
}
