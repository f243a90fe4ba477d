namespace VALRATIA.Bibliotheque
{
    /// <summary>Dimensions used by the quick insertion (fonction K).</summary>
    public static class IConstante
    {
        /// <summary>Height of a standard toe board (0.15 m), in feet.</summary>
        public const double LARGEUR_PLINTHE_STANDARD_PIED = 0.15 / 0.3048;

        /// <summary>Share of a part's box that must lie in the searched box for the part to be taken.</summary>
        public const double LIMITE_INTERSECTION_POURCENTAGE = 0.5;

        /// <summary>Tolerance around a part's box when a snap point is tested against it, in feet.</summary>
        public const double MARGE_ERREUR_PIED = 0.05;
    }

    public static class SCUConstant
    {
        /// <summary>Height of the passage kept free under a deck, in metres.</summary>
        public const double HAUTEUR_PASSAGE_PAPIER = 2.0;
    }
}
