namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Classe permettant d'effectuer des recherches de la valeur minimale répandant à une contrainte
    /// </summary>
    class CalculRep
    {
        /// <summary>
        /// La valeur minimale de recherche (<0)
        /// </summary>
        public double min;
        /// <summary>
        /// La valeur maximale de recherche (>0)
        /// </summary>
        public double max;
        /// <summary>
        /// La valeur courante pour la recherche du min
        /// </summary>
        public double current;
        /// <summary>
        /// Le step de recherche
        /// </summary>
        public double step = 0.05;

        /// <summary>
        /// Constructeur par défaut de la calcul de recherches
        /// </summary>
        /// <param name="min">La valeur minimale</param>
        /// <param name="max">La valeur maximale</param>
        public CalculRep(double min, double max)
        {
            // Bisection search: the answer lies between min and max, and current is always their
            // midpoint.
            this.min = min;
            this.max = max;
            this.current = getMiddle();
        }

        /// <summary>
        /// Etape de recherche en rajoutant les tôles
        /// </summary>
        public void stepMore()
        {
            // Keeps the upper half of the interval; e.g. min 0, max 1, current 0.5 gives min 0.5,
            // current 0.75.
            this.min = this.current;
            this.current = this.getMiddle();
        }

        /// <summary>
        /// Etape de recherche en enlevant les tôles
        /// </summary>
        public void stepLess()
        {
            // Keeps the lower half of the interval.
            this.max = this.current;
            this.current = this.getMiddle();
        }
        /// <summary>
        /// Permet de vérifier si il faut continuer la recherche ou pas
        /// </summary>
        /// <returns>Si la recherche continue</returns>
        public bool isStep()
        {
            // Stops once the interval is 0.1 wide or less; the step field is not used here.
            return max - min > 0.1;
        }

        /// <summary>
        /// Permet d'avoir la valeur moyenne pour la recherche de la dimension
        /// </summary>
        private double getMiddle()
        {
            return (max + min) / 2;
        }
    }
}
