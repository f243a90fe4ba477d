using ALRERIA.Interfaces.Bibliotheque;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// A type of a library family (from bib.xml), as GestionBibliotheque lists it.
    /// </summary>
    public class TypeItem : ITypeItem
    {
        public string Name { get; set; }
        public string CodeArt { get; set; }
        public IFamilleItem Famille { get; set; }
        public string PathFile { get; set; }
        public string PathImage { get; set; }
        public bool IsVisible { get; set; }
    }
}
