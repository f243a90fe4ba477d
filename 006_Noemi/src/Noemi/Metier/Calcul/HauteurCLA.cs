/*
 * Holds the heights of one pair of poutres: calculerHauteur subtracts the seat height from the
 * poutre altitude, then subtracts the poutrelle depth.
 */
namespace Noemi.Metier.Calcul
{
    public class HauteurCLA
    {
        private double hauteurFF;

        public double HauteurFF { get { return hauteurFF; } }

        public string StrHauteurFF { get { return hauteurFF.ToString("N2") + " m"; } }

        private double hauteurPoutres;

        public double HauteurPoutres { get { return hauteurPoutres; } }

        public string StrHauteurPoutres { get { return HauteurPoutres.ToString("N2") + " m"; } }

        public double altPoutres;

        /// <summary>
        /// Example: altPoutres 4, hauteurAssise 0.5 and hauteurPoutrelles 0.2 give HauteurPoutres
        /// 3.5 and HauteurFF 3.3.
        /// </summary>
        public void calculerHauteur(double hauteurPoutrelles, double hauteurAssise)
        {
            hauteurPoutres = altPoutres - hauteurAssise;
            hauteurFF = hauteurPoutres - hauteurPoutrelles;
        }

        public HauteurCLA copier()
        {
            return new HauteurCLA()
            {
                hauteurFF = hauteurFF,
                hauteurPoutres = hauteurPoutres,
                altPoutres = altPoutres
            };
        }
    }
}
