namespace Noemi.Metier.Calcul
{
    // Il s'agit des elements non vérifiables tel que les tube compresseur, les potelets, les ancrages etc...
    public interface IElementNonVerif
    {
        // identifiant unique
        long Id { get; set; }

        // Nom de l'element 
        string Nom { get; set; }

        // Commentaire (Longueur, taille..)
        string Comm { get; set; }
    }
}
