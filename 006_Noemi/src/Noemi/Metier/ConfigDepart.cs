/*
 * Computes a jack opening for one start setup from a floor height, using the jack and shim heights
 * and whether the start is a facade start (0.085) or not (0.250). copier returns a new instance
 * with the same three values.
 */
using System;

namespace Noemi.Metier
{
    public class ConfigDepart
    {
        public float hauteurVerin;
        public float hauteurCale;
        public bool isDepartFacade { get; set; }
        public float HauteurDepartFacade
        {
            get
            {
                if (isDepartFacade) return 0.085f;
                else return 0.250f;
            }
        }
        public ConfigDepart(float hauteurVerin,float hauteurCale,bool isDepartFacade)
        {
            this.hauteurVerin = hauteurVerin;
            this.hauteurCale = hauteurCale;
            this.isDepartFacade = isDepartFacade;
        }

        public float calculOuvertureVerin(float hauteurPlancher)
        {
            float hauteurDepart;
            if (isDepartFacade) hauteurDepart = 0.085f;
            else hauteurDepart = 0.250f;

            float reste = hauteurPlancher - 0.0192f;
            // Keeps the fractional part of what remains above the stack plus 0.002, then lowers
            // values above 0.5 by 0.5. Floor 2.0, jack 0.086, shim 0.018, facade: 1.7918 minus 1
            // plus 0.002 gives 0.7938, which becomes 0.2938.
            float douze = reste - (this.hauteurVerin + this.hauteurCale) - hauteurDepart - (float)(Math.Truncate(reste - (this.hauteurVerin + this.hauteurCale) - (hauteurDepart))) + 0.002f;

            if (douze > 0.5f)
                douze = douze - 0.5f;
            return douze;
        }
        public ConfigDepart copier()
        {
            return new ConfigDepart(hauteurVerin, hauteurCale, isDepartFacade);
        }

    }

}
