namespace Noemi.Metier.Helicrab
{
    /// <summary>
    /// enumeration avec les faces possibles d'une sortie 
    /// </summary>
    public enum faceSortie { AB, BC, CD, DA };

    /// <summary>
    /// Classe représentant les sorties des Alsazo
    /// </summary>
    public class Sortie
    {
        /// <summary>
        /// Constructeur de la classe Sortie
        /// </summary>
        /// <param name="hauteurSortie">la hauteur de la sortie</param>
        /// <param name="isSortie3marches">true si la sortie est de 3 marches ou false si elle de 2 marches</param>
        public Sortie(float hauteurSortie, bool isSortie3marches, faceSortie faceDeSortie = faceSortie.AB)
        {
            // faceDeSortie defaults to AB when not given.
            this.hauteurSortie = hauteurSortie;
            this.isSortie3marches = isSortie3marches;
            this.faceDeSortie = faceDeSortie;
        }

        public float hauteurSortie;
        public bool isSortie3marches;
        public faceSortie faceDeSortie;
        /// <summary>
        /// Constructeur par défaut de la classe Sortie
        /// </summary>
        public Sortie()
        {

        }

        /// <summary>
        /// Méthode de copie pour une instance de sortie
        /// </summary>
        /// <returns>une nouvelle sortie avec les mêmes paramètres</returns>
        public Sortie copier()
        {
            // Copy is field by field, so later changes on either object do not affect the other.
            return new Sortie
            {
                hauteurSortie = this.hauteurSortie,
                isSortie3marches = this.isSortie3marches,
                faceDeSortie = this.faceDeSortie
            };
        }

    }
}
