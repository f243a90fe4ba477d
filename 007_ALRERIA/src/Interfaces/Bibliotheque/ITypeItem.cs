/*
 * A type entry with a CodeArt, file and image paths, and a link back to its Famille.
 */
namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface ITypeItem
    {
        string Name { get; set; }

        string CodeArt { get; set; }

        IFamilleItem Famille { get; set; }

        string PathFile { get; set; }

        string PathImage { get; set; }
    }
}
