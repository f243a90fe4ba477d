/*
 * Computes the layout of straight bays placed around a circle, from a diameter, a floor-to-facade
 * distance, a coverage angle in degrees and a bay length. The constructor and PassageInt run the
 * same sequence: the half-angle of a bay, then the half-angle of the gap beside it, then how many
 * bay-plus-gap steps fit, then the leftover angle and the chord lengths it gives. PassageInt
 * overwrites the current instance and returns it, and it leaves angleMailleInt untouched. copier
 * ignores the current state and builds a fresh instance. The read-only properties only expose
 * fields that these two routines fill.
 */
using System;

namespace Noemi.Metier.Circulaire
{
    public class InfoConfigMaille
    {
        public double rayonPlusDistancePlancher;
        public double angleMaille;
        public double angleVario;
        public double nbMailleNonArrondi;
        public double angleOuvertureVario;
        public int nbMailleCellule;
        public int nbMailleVariopan;
        public double angleFM;
        public double distanceCentreMontantInterieur;
        public double distanceMontantFacade;
        public double longueurFMInterieur;
        public double longueurFMExterieur;
        public string nomMaille;
        public double perimetreExtStructure;
        public double angleMailleInt;

        public int NbMailleCellule
        {
            get
            {
                return this.nbMailleCellule;
            }
        }
        
        public int NbMailleVariopan
        {
            get
            {
                return this.nbMailleVariopan;
            }
        }

        public double DistanceMontantFacade
        {
            get
            {
                return this.distanceMontantFacade;
            }
        }

        public double LongueurFMInterieur
        {
            get
            {
                return this.longueurFMInterieur;
            }
        }

        public double LongueurFMExterieur
        {
            get
            {
                return this.longueurFMExterieur;
            }
        }

        public string NomMaille
        {
            get
            {
                return this.nomMaille;
            }
        }

        /// <summary>
        /// Computed on each read. The float literal is widened to double, so the added amount is
        /// not exactly 2.415.
        /// </summary>
        public double affichageMontantFacade
        {
            get
            {
                return this.distanceMontantFacade + 2.415F;
            }
        }

        public InfoConfigMaille()
        {
        }

        public InfoConfigMaille(double diametre, double distancePlancherFacade, double angleCouvertureStructure, double longueurMaille)
        {
            this.nomMaille = longueurMaille.ToString();
            // Worked example used below: diametre 20 and distancePlancherFacade 0.3 give 10.3.
            this.rayonPlusDistancePlancher = diametre / 2 + distancePlancherFacade;
            // The half bay length is measured against the radius pushed out by 0.7. For a bay
            // length of 2.5 this is atan(1.25 / 11.0), about 0.1131 rad.
            this.angleMaille = Math.Atan((longueurMaille / 2) / (this.rayonPlusDistancePlancher + 0.7F));
            // This is the hypotenuse of that triangle, sqrt(11² + 1.25²), about 11.071. The sine
            // goes through float, so some precision is lost.
            double longueurConcernI = (longueurMaille / 2) / (float)Math.Sin(this.angleMaille);
            // This is asin(0.75 / 11.071), about 0.0678 rad. It becomes NaN if longueurConcernI
            // drops below 0.75.
            this.angleVario = Math.Asin(0.75F / longueurConcernI);
            // One bay's angle is reserved, then each step is one bay plus one gap. For 360° this
            // is (6.2832 − 0.2262) / 0.3618, about 16.74.
            this.nbMailleNonArrondi = ((angleCouvertureStructure * (Math.PI / 180)) - 2 * this.angleMaille) / (2 * this.angleMaille + 2 * this.angleVario);
            // There is always one more bay than gaps, so 16.74 gives 17 bays and 16 gaps. A
            // negative value, when the coverage is smaller than one bay, truncates toward zero and
            // gives 1 bay and 0 gaps.
            this.nbMailleCellule = ((int)Math.Truncate(this.nbMailleNonArrondi)) + 1;
            this.nbMailleVariopan = (int)Math.Truncate(this.nbMailleNonArrondi);
            // The remainder is (fraction × step), in [0, step) when the count is non-negative. In
            // the example it is 6.2832 − (3.8454 + 2.1696), about 0.268 rad. It is negative in the
            // under-one-bay case.
            this.angleFM = (angleCouvertureStructure) * (Math.PI / 180) - (this.nbMailleCellule * 2 * this.angleMaille + this.nbMailleVariopan * 2 * this.angleVario);
            // sqrt(10.3² + 1.25²) is about 10.3756.
            this.distanceCentreMontantInterieur = Math.Sqrt(this.rayonPlusDistancePlancher * this.rayonPlusDistancePlancher + (longueurMaille / 2) * (longueurMaille / 2));
            // Both terms are scaled by 100: (10.3756 − 10.3) × 100 + 30 is about 37.56.
            this.distanceMontantFacade = (this.distanceCentreMontantInterieur - this.rayonPlusDistancePlancher) * 100 + (distancePlancherFacade) * 100;
            // This is a chord over angleFM on radius longueurConcernI: 2 × 11.071 × sin(0.134),
            // about 2.958.
            this.longueurFMExterieur = 2 * longueurConcernI * (float)Math.Sin(this.angleFM / 2);
            // This simplifies to angleVario + angleMaille.
            this.angleOuvertureVario = Math.PI / 2 - (Math.PI / 2 - this.angleVario - this.angleMaille);
            // This simplifies to tan(angleFM / 2 + angleMaille) × 0.7. In the example that is
            // tan(0.2471) × 0.7, about 0.1766.
            double longueurHauteurpensa = Math.Tan(Math.PI / 2 - (Math.PI / 2 - this.angleFM / 2 - this.angleMaille)) * 0.7F;
            // 2.958 − 2 × 0.1766 is about 2.605.
            this.longueurFMInterieur = this.longueurFMExterieur - 2 * longueurHauteurpensa;
            // The same as angleMaille but without the 0.7 offset. Only the constructor sets it.
            this.angleMailleInt = Math.Atan(longueurMaille / 2 / this.rayonPlusDistancePlancher);
            // 2.5 × 17 + 1.5 × 16 = 66.5.
            this.perimetreExtStructure = longueurMaille * this.nbMailleCellule + (1.5F * this.nbMailleVariopan);
        }

        public InfoConfigMaille copier(double diametre, double distancePlancherFacade, double angleCouvertureStructure, double longueurMaille)
        {
            return new InfoConfigMaille(diametre, distancePlancherFacade, angleCouvertureStructure, longueurMaille);
        }

        /// <summary>
        /// Mutates and returns this instance, so every holder of the reference sees the new values.
        /// angleMailleInt keeps its previous value.
        /// </summary>
        public InfoConfigMaille PassageInt(double diametre, double distancePlancherFacade, double angleCouvertureStructure, double longueurMaille)
        {
            this.nomMaille = longueurMaille.ToString();
            this.rayonPlusDistancePlancher = diametre / 2 + distancePlancherFacade;
            this.angleMaille = Math.Atan((longueurMaille / 2) / (this.rayonPlusDistancePlancher + 0.7F));
            double longueurConcernI = (longueurMaille / 2) / (float)Math.Sin(this.angleMaille);
            this.angleVario = Math.Asin(0.75F / longueurConcernI);
            this.nbMailleNonArrondi = ((angleCouvertureStructure * (Math.PI / 180)) - 2 * this.angleMaille) / (2 * this.angleMaille + 2 * this.angleVario);
            this.nbMailleCellule = ((int)Math.Truncate(this.nbMailleNonArrondi)) + 1;
            this.nbMailleVariopan = (int)Math.Truncate(this.nbMailleNonArrondi);
            this.angleFM = (angleCouvertureStructure) * (Math.PI / 180) - (this.nbMailleCellule * 2 * this.angleMaille + this.nbMailleVariopan * 2 * this.angleVario);
            this.distanceCentreMontantInterieur = Math.Sqrt(this.rayonPlusDistancePlancher * this.rayonPlusDistancePlancher + (longueurMaille / 2) * (longueurMaille / 2));
            this.distanceMontantFacade = (this.distanceCentreMontantInterieur - this.rayonPlusDistancePlancher) * 100 + (distancePlancherFacade) * 100;
            this.longueurFMExterieur = 2 * longueurConcernI * (float)Math.Sin(this.angleFM / 2);
            this.angleOuvertureVario = Math.PI / 2 - (Math.PI / 2 - this.angleVario - this.angleMaille);
            double longueurHauteurpensa = Math.Tan(Math.PI / 2 - (Math.PI / 2 - this.angleFM / 2 - this.angleMaille)) * 0.7F;
            this.longueurFMInterieur = this.longueurFMExterieur - 2 * longueurHauteurpensa;
            this.perimetreExtStructure = longueurMaille * this.nbMailleCellule + (1.5F * this.nbMailleVariopan); 
            return this;
        }
    }

}
