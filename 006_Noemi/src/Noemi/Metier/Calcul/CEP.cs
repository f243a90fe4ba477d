/*
 * Sizes a formwork study from its inputs and picks its layout. The slab load (Charge), the CP
 * spacing and the beam and tower types come first. construireStructureAuto has Repartition split
 * width and height into span lists and then calls calculer. calculer cuts listWidth into secondary
 * beams of 2, 3 or 4 supports and loads them. It feeds their largest reaction to primary beams cut
 * from listHeight, then keeps the worst of each and builds a Tour from the largest primary
 * reaction. Layout building repeats calculer, adding spans until GlobalVerif holds or neither
 * direction can grow. The typePoutrelle*, typeTour and span lists must be set before calculer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Classe d'étude d'une Calcul (Charge, Poutrelle, Tour...)
    /// </summary>
    public class CEP : IGlobalVerif
    {
        private double[] TecSizes = { 1.0, 1.5 };
        private double[] LiaisonSizes = { 0.35, 0.7, 1.0, 1.5, 2.0, 2.5, 3.0 };
        /// <summary>
        /// Defaults only; both construireStructureAuto variants overwrite these before passing them
        /// to Repartition, so their value depends on psNbApp/ppNbApp at the last build.
        /// </summary>
        private double TecWidthDef = 1.5;
        private double TecHeightDef = 1.5;

        public const double HAUTEUR_MAX = 30.0;
        public const double ESP_RIVE_MIN = 0.15;
        public const double ESP_RIVE_MAX = 0.35;

        //----------------- Calcul ---------------------------

        public bool isAutoPoidsCoff;
        public bool isAutoDim;
        public int nbJoursLoc;
        public double hauteur;
        public double HauteurPP;
        public double HauteurPS;
        public CP cp;
        public Charge charge;
        public double chargeUser;
        public TypePoutrelle typePoutrelleSecondaire;
        public TypePoutrelle typePoutrellePrimaire;
        public TypeTour typeTour;

        //-----------------------------------------------------
        //----------------- Platelage ---------------------------

        public ListMailleCalcul listWidth;
        public ListMailleCalcul listHeight;
        public double flAdmUser;
        public double width;
        public double height;
        /// <summary>
        /// Reads the results of calculer, so PS_Max, PP_Max and tourMax must exist or this throws
        /// NullReferenceException. For ratios 0.82, 0.95 and 0.60 it gives 0.95, shown by
        /// GlobalStrPrcMax as "95 %".
        /// </summary>
        public double GlobalPrcMax => new double[] { PS_Max.PrcMax, PP_Max.PrcMax, tourMax.PrcRrd }.Max();
        public string GlobalStrPrcMax => GlobalPrcMax.ToString("P0");
        /// <summary>
        /// Acts as the stop condition of the construireStructureAuto loops, so all three checks
        /// must pass for a layout to be accepted.
        /// </summary>
        public bool GlobalVerif => PS_Max.Verif && PP_Max.Verif && tourMax.VerifRrd;
        public double getWidthStruct => listWidth.getLengthStruct;
        public double getHeightStruct => listHeight.getLengthStruct;
        public double maxRive;
        /// <summary>
        /// The structural length must fall between width minus 0.70 and width minus 0.30, rounded
        /// to 0.01: for the default width 5.4 that is 4.70 to 5.10.
        /// </summary>
        public double getWidthStructMax => Math.Round(width - 0.30, 2);
        public double getWidthStructMin => Math.Round(width - 0.70, 2);
        public double getHeightStructMax => Math.Round(height - 0.30, 2);
        public double getHeightStructMin => Math.Round(height - 0.70, 2);
        public bool isWidthRiveOK => getWidthStruct >= getWidthStructMin && getWidthStruct <= getWidthStructMax;
        public bool isHeightRiveOK => getHeightStruct >= getHeightStructMin && getHeightStruct <= getHeightStructMax;

        /// <summary>
        /// These computed results are not serialized; after reading from XML they are null until
        /// calculer runs again, and isPlatelage comes back false.
        /// </summary>
        [XmlIgnore]
        public List<Poutrelle> listPS;
        [XmlIgnore]
        public List<Poutrelle> listPP;
        [XmlIgnore]
        public Poutrelle PS_Max;
        [XmlIgnore]
        public Poutrelle PP_Max;
        [XmlIgnore]
        public Tour tourMax;
        [XmlIgnore]
        public bool isPlatelage;
        /// <summary>
        /// Support counts per beam: 4 and 3 have their own branches in calculer and the build
        /// methods, and any other value is treated as 2.
        /// </summary>
        public int ppNbApp;
        public int psNbApp;
        //-----------------------------------------------------
        //----------------- Associé à la vue ---------------------------

        public double surface => width * height;
        public double volume => width * height * hauteur;
        public string StrHauteur => hauteur.ToString("N2") + " m";
        public string StrWidth => width.ToString("N2") + " m";
        public string StrHeight => height.ToString("N2") + " m";
        /// <summary>
        /// typePoutrelleSecondaire, typePoutrellePrimaire, typeTour, listWidth and listHeight stay
        /// null here, and HauteurPP stays 0 until calculerHauteur runs.
        /// </summary>
        public CEP()
        {
            this.isAutoPoidsCoff = true;
            this.isAutoDim = true;
            this.nbJoursLoc = 30;
            this.hauteur = 5.0;
            initCP();
            initCharge();
            this.flAdmUser = 300;

            this.width = 5.4;
            this.height = 4.4;
            this.maxRive = ESP_RIVE_MAX;
            this.ppNbApp = 3;
            this.psNbApp = 3;
        }

        /// <summary>
        /// Initialise le CP
        /// <para/>(pour avoir un nouveau CP à nos modifications)
        /// </summary>
		public void initCP()
        {
            // A new CP resets spacing to automatic and EntraxeUser to 28.
            this.cp = new CP();
        }

        /// <summary>
        /// Initialise les charges
        /// <para/>(pour avoir de nouvelles charges à nos modifications)
        /// </summary>
		public void initCharge()
        {
            // Slab thickness is in cm, so q becomes 0.20 × 2500 + 150 = 650.
            this.charge = new Charge() { EpaisseurDalle = 20, ChargeExecution = 150 };
            this.chargeUser = 25;
        }

        /// <summary>
        /// Order matters: the CP spacing must be set before getPoidsCoffrage and chargeS use
        /// Entraxe_m, and secondary beams must be computed before primary ones, whose load is the
        /// largest secondary reaction.
        /// </summary>
        public void calculer()
        {
            // The secondary beam width enters the maximum spacing, so typePoutrelleSecondaire must
            // not be null.
            this.cp.calculer_entraxeMax(this.charge, this.typePoutrelleSecondaire.Largeur);
            this.cp.calculerAuto_entraxe();

            listPS = new List<Poutrelle>();
            listPP = new List<Poutrelle>();

            //CALCUL CHARGE SECONDAIRE
            double poidsCoffrage = getPoidsCoffrage();
            // One uniform line load is used for every secondary beam.
            double chargeS = this.charge.calculer_qSecondaires(cp.Entraxe_m, poidsCoffrage);
            double chargeMaxSecondaire;

            //CALCUL POUTRELLE SECONDAIRE
            for (int i = 1; i < listWidth.Count - 1; i++)
            {
                double distRive = 0;
                // Only the entry just before a beam's first span is tested for IsRive. Its length
                // minus 0.1 becomes extra cantilever on that beam.
                if (listWidth[i - 1].IsRive) distRive = listWidth[i - 1].Dim - 0.1;
                // Each test finds the beam whose last span is entry Count-2. It gets the last
                // entry's length minus 0.1 whatever that entry's IsRive flag.
                if ((psNbApp == 4 && i == listWidth.Count - 4) ||
                    (psNbApp == 3 && i == listWidth.Count - 3) ||
                    (i == listWidth.Count - 2))
                {
                    distRive += listWidth[listWidth.Count - 1].Dim - 0.1;
                }

                //Ça peut tenir sur plus
                if (psNbApp == 4 && i < listWidth.Count - 3)
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listWidth[i].Dim, listWidth[i + 1].Dim, listWidth[i + 2].Dim });
                    Poutrelle p = new Poutrelle4App(chargeS, typePoutrelleSecondaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPS.Add(p);
                    // Skips the two extra spans this beam took; the loop's i++ moves past the
                    // third.
                    i = i + 2;
                    continue;
                }
                else if (psNbApp == 3 && i < listWidth.Count - 2)
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listWidth[i].Dim, listWidth[i + 1].Dim });
                    Poutrelle p = new Poutrelle3App(chargeS, typePoutrelleSecondaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPS.Add(p);
                    i = i + 1;
                    continue;
                }
                else
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listWidth[i].Dim });
                    Poutrelle p = new Poutrelle2App(chargeS, typePoutrelleSecondaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPS.Add(p);
                }
            }

            // Every primary beam is computed with this one largest value, not with the reaction at
            // its own position.
            chargeMaxSecondaire = getChargeSecondaireMax();

            //POUTRELLE PRIMAIRE
            for (int i = 1; i < listHeight.Count - 1; i++)
            {
                // Same segmentation as the secondary loop, applied along listHeight.
                double distRive = 0;                                //Distance à rajouter si rive
                if (listHeight[i - 1].IsRive) distRive += listHeight[i - 1].Dim - 0.1;
                if ((ppNbApp == 4 && i == listHeight.Count - 4) ||
                    (ppNbApp == 3 && i == listHeight.Count - 3) ||
                    (i == listHeight.Count - 2))                     //Si rive à la poutre éloigné du tour
                {
                    distRive += listHeight[listHeight.Count - 1].Dim - 0.1;              //Distance à rajouter si rive
                }

                //Ça peut tenir sur plus
                if (ppNbApp == 4 && i < listHeight.Count - 3)
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listHeight[i].Dim, listHeight[i + 1].Dim, listHeight[i + 2].Dim });
                    Poutrelle p = new Poutrelle4App(chargeMaxSecondaire, typePoutrellePrimaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPP.Add(p);
                    i = i + 2;
                    continue;
                }
                else if (ppNbApp == 3 && i != listHeight.Count - 2)
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listHeight[i].Dim, listHeight[i + 1].Dim });
                    Poutrelle p = new Poutrelle3App(chargeMaxSecondaire, typePoutrellePrimaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPP.Add(p);
                    i = i + 1;
                    continue;

                }
                else
                {
                    DistanceDAppuis dda = new DistanceDAppuis(new double[] { listHeight[i].Dim });
                    Poutrelle p = new Poutrelle2App(chargeMaxSecondaire, typePoutrellePrimaire, dda, (int)flAdmUser, distRive);
                    p.calculer();
                    this.listPP.Add(p);
                }
            }

            // First() throws InvalidOperationException when a list is empty, so each span list
            // needs at least three entries.
            this.PS_Max = getPoutrelleSecondaireMax();
            this.PP_Max = getPoutrellePrimaireMax();
            this.tourMax = getTourMax();
        }
        private Poutrelle getPoutrelleSecondaireMax()
        {
            // OrderByDescending is stable, so among equal ratios the earliest beam is kept.
            return this.listPS.OrderByDescending(p => p.PrcMax).First();
        }
        private Poutrelle getPoutrellePrimaireMax()
        {
            return this.listPP.OrderByDescending(p => p.PrcMax).First();
        }
        /// <summary>
        /// Each beam gets its neighbours, null at either end, so its reaction can include the
        /// adjoining beams; returns 0 for an empty list.
        /// </summary>
        private double getChargeSecondaireMax()
        {
            double chargeMax = 0;
            for (int i = 0; i < this.listPS.Count; i++)
            {
                Poutrelle prev = null;
                if (i > 0) prev = this.listPS[i - 1];

                Poutrelle next = null;
                if (i < this.listPS.Count - 1) next = this.listPS[i + 1];

                // Beam spacing is passed in because getChargeInfPrimaire turns the result into a
                // load on the primary beam.
                double charge = this.listPS[i].getChargeInfPrimaire(cp.Entraxe_m, prev, next);
                if (charge > chargeMax) chargeMax = charge;
            }
            return chargeMax;
        }
        /// <summary>
        /// The Tour gets the worst primary reaction plus self weight as total load, and the self
        /// weight on its own.
        /// </summary>
        private Tour getTourMax()
        {
            double chargeMax = this.getChargeTourMax();
            double poidsPropre = this.getPoidsPropreTourMax();
            return new Tour(chargeMax + poidsPropre, poidsPropre, this.typeTour);
        }
        private double getChargeTourMax()
        {
            double chargeMax = 0;
            for (int i = 0; i < this.listPP.Count; i++)
            {
                Poutrelle prev = null;
                if (i > 0) prev = this.listPP[i - 1];

                Poutrelle next = null;
                if (i < this.listPP.Count - 1) next = this.listPP[i + 1];

                double charge = this.listPP[i].getChargeInfPoteau(prev, next);
                if (charge > chargeMax) chargeMax = charge;
            }
            return chargeMax;
        }

        /// <summary>
        /// Self weight is 0 unless isPlatelage is set or HauteurPP exceeds 6.
        /// </summary>
        private double getPoidsPropreTourMax()
        {
            double poidsTour = 0;
            //Plateau
            if (this.isPlatelage)
            {
                // Max throws on an empty sequence, so each span list needs a non-IsStruct entry.
                // For largest non-IsStruct dims 2.0 and 1.5: (1.75 × 1.5 − 0.5625) × 21 × 0.9 =
                // 38.98. The "− 1 * 0.75 * 0.75" subtracts only 0.5625.
                poidsTour += ((this.listWidth.Where(mc => (!mc.IsStruct)).Max(mc => (mc.Dim)) / 2 + 0.75) *
                              (this.listHeight.Where(mc => (!mc.IsStruct)).Max(mc => (mc.Dim)) / 2 + 0.75) - 1
                              * 0.75 * 0.75) * 21 * 0.9;
            }
            // HauteurPP is only set by calculerHauteur; without it this term is skipped. At 8.0 it
            // adds 21.5 × 2 × 0.9 = 38.7.
            if (HauteurPP > 6)
            {
                poidsTour += 21.5 * (HauteurPP - 6) * 0.9;
            }

            return poidsTour;
        }

        /// <summary>
        /// isDimLiais chooses the repTecV7 layout in V6 and the repTecV5 one in V5.
        /// </summary>
        public void construireStructureAuto(bool isDimLiais)
        {
            if (isDimLiais)
                this.construireStructureAutoV6(this.width, this.height);
            else
                this.construireStructureAutoV5(this.width, this.height);
        }

        /// <summary>
        /// With a longest secondary beam of 4.0 and maxRive 0.35, need is 3.6 and tec is 3.45. At 3
        /// supports, TecWidthDef 1.5 leaves 2.1 and 1.95. At 4 supports all three values are forced
        /// to 1.
        /// </summary>
        private void construireStructureAutoV5(double width, double height)
        {
            double maxWidthNeed = this.typePoutrelleSecondaire.Dimension.Max(p => p.Dimension) - 0.4;
            double maxWidthTec = this.typePoutrelleSecondaire.Dimension.Max(p => p.Dimension) - 0.2 - this.maxRive;

            double liaisWidthNeed;
            double liaisWidthTec;
            if (this.psNbApp == 4)
            {
                this.TecWidthDef = 1;
                liaisWidthNeed = 1;
                liaisWidthTec = 1;
            }
            else if (this.psNbApp == 3)
            {
                this.TecWidthDef = 1.5;
                liaisWidthNeed = maxWidthNeed - this.TecWidthDef;
                liaisWidthTec = maxWidthTec - this.TecWidthDef;
            }
            else
            {
                this.TecWidthDef = 1.5;
                liaisWidthNeed = maxWidthNeed;
                liaisWidthTec = maxWidthTec;
            }

            double maxHeightNeed = this.typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.4;
            double maxHeightTec = this.typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.2 - this.maxRive;

            double liaisHeightNeed;
            double liaisHeightTec;
            if (this.ppNbApp == 4)
            {
                this.TecHeightDef = 1;
                liaisHeightNeed = 1;
                liaisHeightTec = 1;
            }
            else if (this.ppNbApp == 3)
            {
                this.TecHeightDef = 1.5;
                liaisHeightNeed = maxHeightNeed - this.TecHeightDef;
                liaisHeightTec = maxHeightTec - this.TecHeightDef;
            }
            else
            {
                this.TecHeightDef = 1.5;
                liaisHeightNeed = maxHeightNeed;
                liaisHeightTec = maxHeightTec;
            }


            // The third argument is fixed at 1 for both directions.
            Repartition repWidth = new Repartition(width, TecWidthDef, 1, liaisWidthNeed, liaisWidthTec, maxRive, hauteur);
            Repartition repHeight = new Repartition(height, TecHeightDef, 1, liaisHeightNeed, liaisHeightTec, maxRive, hauteur);

            this.listWidth = repWidth.repTecV5();
            this.listHeight = repHeight.repTecV5();

            this.calculer();

            // Each pass adds to one direction and recomputes: height when PS_Max has the lower
            // ratio, width otherwise, ties included. The loop can end with GlobalVerif still false
            // once neither side can grow.
            while (!GlobalVerif && (repWidth.isAddPossible || repHeight.isAddPossible))
            {
                if (repWidth.isAddPossible && repHeight.isAddPossible)
                {
                    if (PS_Max.PrcMax < PP_Max.PrcMax)
                        this.listHeight = repHeight.addTecV5();
                    else
                        this.listWidth = repWidth.addTecV5();
                }
                else if (repHeight.isAddPossible)
                    this.listHeight = repHeight.addTecV5();
                else if (repWidth.isAddPossible)
                    this.listWidth = repWidth.addTecV5();

                this.calculer();
            }
        }

        /// <summary>
        /// Differs from V5 only at 4 supports, where TecWidthDef stays 1.5 and two of them are
        /// subtracted. It also uses the V7 methods of Repartition.
        /// </summary>
        private void construireStructureAutoV6(double width, double height)
        {
            double maxWidthNeed = this.typePoutrelleSecondaire.Dimension.Max(p => p.Dimension) - 0.4;
            double maxWidthTec = this.typePoutrelleSecondaire.Dimension.Max(p => p.Dimension) - 0.2 - this.maxRive;

            double liaisWidthNeed;
            double liaisWidthTec;
            if (this.psNbApp == 4)
            {
                this.TecWidthDef = 1.5;
                // With need 3.6 and TecWidthDef 1.5 this leaves 0.6.
                liaisWidthNeed = maxWidthNeed - 2 * this.TecWidthDef;
                liaisWidthTec = maxWidthTec - 2 * this.TecWidthDef;
            }
            else if (this.psNbApp == 3)
            {
                this.TecWidthDef = 1.5;
                liaisWidthNeed = maxWidthNeed - this.TecWidthDef;
                liaisWidthTec = maxWidthTec - this.TecWidthDef;
            }
            else
            {
                this.TecWidthDef = 1.5;
                liaisWidthNeed = maxWidthNeed;
                liaisWidthTec = maxWidthTec;
            }

            double maxHeightNeed = this.typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.4;
            double maxHeightTec = this.typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.2 - this.maxRive;

            double liaisHeightNeed;
            double liaisHeightTec;
            if (this.ppNbApp == 4)
            {
                this.TecHeightDef = 1.5;
                liaisHeightNeed = maxHeightNeed - 2 * this.TecHeightDef;
                liaisHeightTec = maxHeightTec - 2 * this.TecHeightDef;
            }
            else if (this.ppNbApp == 3)
            {
                this.TecHeightDef = 1.5;
                liaisHeightNeed = maxHeightNeed - this.TecHeightDef;
                liaisHeightTec = maxHeightTec - this.TecHeightDef;
            }
            else
            {
                this.TecHeightDef = 1.5;
                liaisHeightNeed = maxHeightNeed;
                liaisHeightTec = maxHeightTec;
            }


            Repartition repWidth = new Repartition(width, TecWidthDef, 1, liaisWidthNeed, liaisWidthTec, maxRive, hauteur);
            Repartition repHeight = new Repartition(height, TecHeightDef, 1, liaisHeightNeed, liaisHeightTec, maxRive, hauteur);

            this.listWidth = repWidth.repTecV7();
            this.listHeight = repHeight.repTecV7();

            this.calculer();

            // The stop test uses isAddPossibleV7, to match addTecV7.
            while (!GlobalVerif && (repWidth.isAddPossibleV7 || repHeight.isAddPossibleV7))
            {
                if (repWidth.isAddPossibleV7 && repHeight.isAddPossibleV7)
                {
                    if (PS_Max.PrcMax < PP_Max.PrcMax)
                        this.listHeight = repHeight.addTecV7();
                    else
                        this.listWidth = repWidth.addTecV7();
                }
                else if (repHeight.isAddPossibleV7)
                    this.listHeight = repHeight.addTecV7();
                else if (repWidth.isAddPossibleV7)
                    this.listWidth = repWidth.addTecV7();

                this.calculer();
            }
        }

        /// <summary>
        /// One entry per secondary beam in calculer order: its support count, and true for the beam
        /// held in PS_Max.
        /// </summary>
        public List<Tuple<int, bool>> getPoutrelleS()
        {
            List<Tuple<int, bool>> list = new List<Tuple<int, bool>>(this.listPS.Count);
            foreach (Poutrelle p in listPS)
            {
                list.Add(new Tuple<int, bool>(p.getNbApp(), p == this.PS_Max));
            }
            return list;
        }

        public List<Tuple<int, bool>> getPoutrelleP()
        {
            List<Tuple<int, bool>> list = new List<Tuple<int, bool>>(this.listPP.Count);
            foreach (Poutrelle p in listPP)
            {
                list.Add(new Tuple<int, bool>(p.getNbApp(), p == this.PP_Max));
            }
            return list;
        }

        /// <summary>
        /// Largeur is divided by 100 to get metres. For height 4.4, Largeur 8 and Entraxe_m 0.31:
        /// 4.32 / 0.31 gives 13, and the leftover 0.29 &gt; 0.08 makes 14. The result is 15 rows.
        /// </summary>
        public int getNbFilePoutrelleS()
        {
            double d = this.typePoutrelleSecondaire.Largeur / 100;
            int nbFile = (int)((height - d) / this.cp.Entraxe_m);
            if ((height - d) - (nbFile * this.cp.Entraxe_m) > d) nbFile = nbFile + 1;
            return nbFile + 1;
        }

        public int getNbTecWidth()
        {
            // Counts the IsStruct entries; end strips and gaps between them are not counted.
            return this.listWidth.Count(d => d.IsStruct);
        }

        public int getNbTecHeight()
        {
            return this.listHeight.Count(d => d.IsStruct);
        }

        public int getNbTec()
        {
            // Rows times columns of IsStruct entries.
            return getNbTecHeight() * getNbTecWidth();
        }

        /// <summary>
        /// Calcule le poids du coffrage
        /// </summary>
        /// <returns>Le poids du coffrage chargé par une poutrelle<para/>(soit un peu plus de 1 poutrelle car il y a un coef de 1.25)</returns>
        public double getPoidsCoffrage()
        {
            double poidsCoffrage;
            // The automatic value uses the current spacing, so calculer_entraxeMax and
            // calculerAuto_entraxe must have run; otherwise chargeUser is used, 25 by default.
            if (this.isAutoPoidsCoff)
                poidsCoffrage = this.charge.calculerPoidsCoffrage(this.cp.Entraxe_m, this.cp.Poids, this.typePoutrelleSecondaire.Poids);
            else
                poidsCoffrage = this.chargeUser;

            return poidsCoffrage;
        }

        /// <summary>
        /// Calcule l'épaisseur du coffrage
        /// </summary>
        /// <returns>l'épaisseur du coffrage<para/>Somme de: Epaisseur du CP + Hauteur de la poutrelle secondaire + Hauteur de la poutrelle primaire</returns>
        public double getEpaisseurCoffrage()
        {
            // Thicknesses in cm are summed and turned into metres; the CP thickness is in mm, as in
            // calculerHauteur, so it is first converted to cm.
            return (this.cp.Epaisseur / 10.0 + this.typePoutrelleSecondaire.Hauteur + this.typePoutrellePrimaire.Hauteur) / 100.0;
        }

        /// <summary>
        /// Epaisseur is in mm and beam heights in cm. With hauteur 5.0, a CP of 15 and beams of 20
        /// each, HauteurPS = 4.785 and HauteurPP = 4.585. getPoidsPropreTourMax reads HauteurPP.
        /// </summary>
        public void calculerHauteur()
        {
            this.HauteurPS = hauteur - cp.Epaisseur / 1000.0 - typePoutrelleSecondaire.Hauteur / 100.0;
            this.HauteurPP = HauteurPS - typePoutrellePrimaire.Hauteur / 100.0;
        }

        public double getHauteurMin(double hauteurMinFF)
        {
            // Reverses calculerHauteur: the same three thicknesses are added on top of the given
            // height.
            return (hauteurMinFF + this.cp.Epaisseur / 1000.0 + this.typePoutrelleSecondaire.Hauteur / 100.0 + this.typePoutrellePrimaire.Hauteur / 100.0);
        }

        public double getEntraxeMinPS()
        {
            if (this.typePoutrelleSecondaire == null) return 0.0;
            // Twice the secondary beam width; 0 when no secondary type is chosen.
            return this.typePoutrelleSecondaire.Largeur * 2.0;
        }

        /// <summary>
        /// Renvoi une copie de ce calcul
        /// </summary>
        public CEP copier()
        {
            // Only inputs are carried over: listPS, listPP, PS_Max, PP_Max and tourMax stay unset,
            // so the copy needs calculer before its checks are read. listWidth and listHeight must
            // not be null.
            CEP nouveauCEP = new CEP();
            nouveauCEP.isAutoPoidsCoff = this.isAutoPoidsCoff;
            nouveauCEP.isAutoDim = this.isAutoDim;
            nouveauCEP.nbJoursLoc = this.nbJoursLoc;
            nouveauCEP.hauteur = this.hauteur;
            nouveauCEP.HauteurPP = this.HauteurPP;
            nouveauCEP.HauteurPS = this.HauteurPS;
            // CP.copier does not carry the computed spacings, so they must be computed again on
            // the copy.
            nouveauCEP.cp = this.cp.copier();
            nouveauCEP.charge = this.charge.copier();
            nouveauCEP.chargeUser = this.chargeUser;
            nouveauCEP.typePoutrelleSecondaire = this.typePoutrelleSecondaire;
            nouveauCEP.typePoutrellePrimaire = this.typePoutrellePrimaire;
            nouveauCEP.typeTour = this.typeTour;

            nouveauCEP.listWidth = this.listWidth.copier();
            nouveauCEP.listHeight = this.listHeight.copier();
            nouveauCEP.flAdmUser = this.flAdmUser;
            nouveauCEP.isPlatelage = this.isPlatelage;
            nouveauCEP.width = this.width;
            nouveauCEP.height = this.height;
            nouveauCEP.maxRive = this.maxRive;
            nouveauCEP.ppNbApp = this.ppNbApp;
            nouveauCEP.psNbApp = this.psNbApp;
            return nouveauCEP;
        }
    }
}
