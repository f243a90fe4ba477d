/*
 * Checks a four-beam structure resting on eight towers. calculer models each enabled poutre as a
 * single span carrying half its own weight at midspan. It then gives each poutre two corner
 * towers, loaded by that span's support reaction, a self-weight share from the first or last mesh
 * sizes and a height-based tower weight. It keeps the worst span and the worst tower. listWidth
 * and listHeight must be assigned, with at least two meshes each, before calculer runs. The
 * Global* members need a finished calculer with at least one enabled poutre.
 */
using Noemi.Utilitaires;
using System;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    public class CLA : IGlobalVerif
    {
        #region Constantes        

        const double HAUTEUR_MAX = 30;

        public const double ESP_RIVE_MIN = 0.15;
        public const double ESP_RIVE_MAX = 0.35;

        #endregion

        #region Proprietes

        private double[] TecSizes = new double[] { 1, 1.5 };

        private double[] LiaisonSizes = new double[] { 0.35, 0.7, 1.0, 1.5, 2.0, 2.5, 3.0 };

        /// <summary>
        /// Subtracted from altPoutres in both HauteurCLA objects when calculerHauteur runs.
        /// </summary>
        public double hauteurAssise;

        /// <summary>
        /// Heights for poutres A and C; their HauteurFF sizes the tower weight added for those two
        /// poutres.
        /// </summary>
        public HauteurCLA hauteurAC;

        /// <summary>
        /// Heights for poutres B and D; calculerHauteur also copies its altPoutres onto hauteurAC.
        /// </summary>
        public HauteurCLA hauteurBD;

        /// <summary>
        /// Copied into every Poutre at the start of calculer, so Poutre.Poids reflects this value
        /// only after a calculation.
        /// </summary>
        public double MasseVolBeton = 2500;

        public string StrMasseVolBeton { get { return MasseVolBeton.ToString("N0") + " kg/m³"; } }

        /// <summary>
        /// Offset used by getEspB, which divides it by 100 and uses its absolute value, so the sign
        /// has no effect on the span.
        /// </summary>
        public double decalageHaut;

        public double decalageBas;

        /// <summary>
        /// Four poutres named A to D; the index decides the span: 1 uses getEspB, 3 uses getEspD, 0
        /// and 2 use getEspAC.
        /// </summary>
        public Poutre[] poutres;

        public TypePoutrelle typePoutrelle;

        public TypeTour typeTour;

        #endregion

        #region Proprietes calculées

        [XmlIgnore]
        public Poutrelle[] listPoutrelle;

        [XmlIgnore]
        public Poutrelle PoutrelleMax;

        [XmlIgnore]
        public Tour[] listTour;

        [XmlIgnore]
        public Tour tourMax;        

        #endregion

        /// <summary>
        /// Worst usage ratio over the critical span and the critical tower; formatted as a whole
        /// percentage by GlobalStrPrcMax.
        /// </summary>
        public double GlobalPrcMax { get { return new[] { PoutrelleMax.PrcMax, tourMax.PrcRrd }.Max(); } }

        public string GlobalStrPrcMax { get { return GlobalPrcMax.ToString("P0"); } }

        /// <summary>
        /// True only when both the critical span and the critical tower pass.
        /// </summary>
        public bool GlobalVerif { get { return PoutrelleMax.Verif && tourMax.VerifRrd; } }

        public ListMailleCalcul listWidth;

        public ListMailleCalcul listHeight;

        #region Constructeur(s)

        public CLA()
        {
            hauteurAssise = 0;
            // Both height sets start with the poutres at altitude 4.
            hauteurAC = new HauteurCLA() { altPoutres = 4 };

            hauteurBD = new HauteurCLA() { altPoutres = 4 };

            // Creates the four default poutres so poutres is never null after construction.
            initPoutres();
        }

        public void initPoutres()
        {
            poutres = new Poutre[4];
            poutres[0] = new Poutre { Nom = "A" };
            poutres[1] = new Poutre { Nom = "B" };
            poutres[2] = new Poutre { Nom = "C" };
            poutres[3] = new Poutre { Nom = "D" };
        }
        #endregion

        /// <summary>
        /// Reads listWidth[1] and listHeight[1], so each list needs at least two meshes.
        /// </summary>
        public void calculer()
        {
            double espB = getEspB();
            double espD = getEspD();
            double espAC = getEspAC();

            listPoutrelle = new Poutrelle[poutres.Length];
            for (int i = 0; i < poutres.Length; i++)
            {
                poutres[i].MasseVolBeton = MasseVolBeton;
                if (poutres[i].enable)
                {
                    // Half the poutre weight goes to this span. It is applied below as one point
                    // load of -q*10 at midspan. Example: Poids 250 gives q 125, a load of -1250 at
                    // esp/2.
                    double q = poutres[i].Poids / 2;

                    double esp;
                    if (i == 1)
                        esp = espB;
                    else if (i == 3)
                        esp = espD;
                    else
                        esp = espAC;
                    
                    // Single span of length esp, so the resulting Poutrelle has two supports.
                    DistanceDAppuis da = new DistanceDAppuis(new double[] { esp });

                    double[,] Rep = new double[1, 3];
                    // No distributed load: one row of zeros keeps the array shape that
                    // PoutrelleMat expects.
                    Rep[0, 0] = 0; Rep[0, 1] = 0; Rep[0, 2] = 0;

                    double[,] Ponct = new double[1, 2];
                    Ponct[0, 0] = -q * 10;
                    Ponct[0, 1] = esp / 2;

                    Poutrelle pp = new PoutrelleMat(q, Rep, Ponct, typePoutrelle, da, 300, 0);
                    pp.calculer();

                    listPoutrelle[i] = pp;
                }
                else
                {
                    listPoutrelle[i] = null;
                }
            }

            // Tower weight depends on the free height of each pair: A and C use hauteurAC, B and D
            // use hauteurBD.
            double PoidsTourAC = getPoidsTour(hauteurAC.HauteurFF);
            double PoidsTourBD = getPoidsTour(hauteurBD.HauteurFF);

            listTour = new Tour[8];
            // Each poutre feeds two towers at opposite corners, sized with the first or last width
            // and height meshes. Poutre A uses the first height mesh with the first and last width
            // meshes.
            listTour[0] = getTour(listPoutrelle[0], listWidth.First().Dim, listHeight.First().Dim, PoidsTourAC);
            listTour[1] = getTour(listPoutrelle[0], listWidth.Last().Dim, listHeight.First().Dim, PoidsTourAC);
            listTour[2] = getTour(listPoutrelle[1], listWidth.Last().Dim, listHeight.First().Dim, PoidsTourBD);
            listTour[3] = getTour(listPoutrelle[1], listWidth.Last().Dim, listHeight.Last().Dim, PoidsTourBD);
            listTour[4] = getTour(listPoutrelle[2], listWidth.Last().Dim, listHeight.Last().Dim, PoidsTourAC);
            listTour[5] = getTour(listPoutrelle[2], listWidth.First().Dim, listHeight.Last().Dim, PoidsTourAC);
            listTour[6] = getTour(listPoutrelle[3], listWidth.First().Dim, listHeight.Last().Dim, PoidsTourBD);
            listTour[7] = getTour(listPoutrelle[3], listWidth.First().Dim, listHeight.First().Dim, PoidsTourBD);

            // Both maxima skip null entries and come back null when every poutre is disabled.
            PoutrelleMax = getPoutrelleMax();

            tourMax = getTourMax();
        }

        /// <summary>
        /// Span for poutre B. With an offset it is the hypotenuse of the width mesh and the offset
        /// divided by 100. Example: Dim 1.5 and decalageHaut 20 give sqrt(2.25 + 0.04) ≈ 1.513.
        /// </summary>
        public double getEspB()
        {
            if (decalageHaut != 0)
            {
                double dcs = Math.Abs(decalageHaut) / 100;
                double ls = listWidth[1].Dim;
                double hy = Math.Sqrt((Math.Pow(ls, 2) + Math.Pow(dcs, 2)));
                return hy;
            }
            return listWidth[1].Dim;
        }

        /// <summary>
        /// Same computation as getEspB, driven by decalageBas, giving the span for poutre D.
        /// </summary>
        public double getEspD()
        {
            if (decalageBas != 0)
            {
                double dcs = Math.Abs(decalageBas) / 100;
                double ls = listWidth[1].Dim;
                double hy = Math.Sqrt((Math.Pow(ls, 2) + Math.Pow(dcs, 2)));
                return hy;
            }
            return listWidth[1].Dim;
        }

        public double getEspAC()
        {
            return listHeight[1].Dim;
        }

        private Poutrelle getPoutrelleMax()
        {
            return listPoutrelle.Where(p => p != null).OrderByDescending(p => p.PrcMax).FirstOrDefault();
        }

        private Tour getTourMax()
        {
            return listTour.Where(p => p != null).OrderByDescending(p => p.PrcRrd).FirstOrDefault();
        }

        /// <summary>
        /// A null poutrelle, meaning a disabled poutre, yields a null tower. The self weight is a
        /// quarter of longueur*largeur*200 plus the tower weight. Example: 1.5 by 2 gives 150 +
        /// pTour.
        /// </summary>
        private Tour getTour(Poutrelle p, double longueur, double largeur, double pTour)
        {
            if (p == null)
                return null;

            double chargeInfPoteau = p.getChargeInfPoteau(null, null);
            double poidsPropre = (longueur * largeur) * 200 / 4 + pTour;

            return new Tour(chargeInfPoteau + poidsPropre, poidsPropre, typeTour);
        }

        /// <summary>
        /// Zero below 6; at or above 6 it adds 21.5 per unit of height beyond 6. Example: h 10
        /// gives 86.
        /// </summary>
        public double getPoidsTour(double h)
        {
            double poidsPropre = 0;
            if (h >= 6)
            {
                poidsPropre = 21.5 * (h - 6);
            }
            return poidsPropre;
        }

        /// <summary>
        /// Aligns both height sets on hauteurBD.altPoutres first. Typepoutrelle.Hauteur/100 is
        /// subtracted from heights shown in metres. Example: altitude 4, assise 0, Hauteur 20 give
        /// 4 and 3.8.
        /// </summary>
        public void calculerHauteur()
        {
            hauteurAC.altPoutres = hauteurBD.altPoutres;
            hauteurAC.calculerHauteur(typePoutrelle.Hauteur / 100, hauteurAssise);
            hauteurBD.calculerHauteur(typePoutrelle.Hauteur / 100, hauteurAssise);
        }

        /// <summary>
        /// Lowest allowed height: the poutre minimum plus 0.05 plus the poutrelle depth
        /// (Hauteur/100).
        /// </summary>
        public double getHauteurMin(double hauteurMinPoutre)
        {
            return hauteurMinPoutre + 0.05 + (typePoutrelle.Hauteur / 100);
        }

        public double getHauteurMax()
        {
            return HAUTEUR_MAX;
        }

        /// <summary>
        /// Copies the inputs only. Computed results (listPoutrelle, listTour and the maxima) are
        /// left unset, so call calculer on the copy. The type objects are shared, not duplicated.
        /// </summary>
        public CLA copier()
        {
            CLA cla = new CLA();
            cla.hauteurAssise = hauteurAssise;
            cla.hauteurAC = hauteurAC.copier();
            cla.hauteurBD = hauteurBD.copier();
            cla.MasseVolBeton = MasseVolBeton;
            cla.decalageHaut = decalageHaut;
            cla.decalageBas = decalageBas;
            cla.poutres = new Poutre[poutres.Length];
            for (int i = 0; i < poutres.Length; i++)
            {
                cla.poutres[i] = poutres[i].copier();
            }
            cla.typePoutrelle = typePoutrelle;
            cla.typeTour = typeTour;
            cla.listWidth = listWidth.copier();
            cla.listHeight = listHeight.copier();
            return cla;
        }
    }
}
