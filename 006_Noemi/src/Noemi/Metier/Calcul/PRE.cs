/*
 * Sizes and checks a shoring structure over a rectangular area. calculer takes the decking load
 * from a continuous slab strip over the width meshes. It then groups the interior height meshes
 * into primary beams of one, two or three spans and keeps the most loaded beam. It also builds one
 * tower from the highest beam-to-neighbour reaction and the tower self weight. The
 * construireStructureAuto methods generate the mesh lists and keep adding meshes, recalculating
 * after each one, until the check passes or no mesh can be added. calculerHauteur must have set
 * HauteurPP before a calculation for the tower weight to include height.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    public class PRE : IGlobalVerif
    {
        #region constantes

        public const double HAUTEUR_MAX = 30;
        public const double ESP_RIVE_MIN = 0.15;
        public const double ESP_RIVE_MAX = 0.35;

        #endregion

        #region proprietes

        /// <summary>
        /// Constructor defaults: 30 days, height 5, spacing 2, a 5.4 by 4.4 area, maximum rive and
        /// 3 supports per beam.
        /// </summary>
        public bool isAutoDim;

        public int nbJoursLoc;

        public double hauteur;

        public double HauteurPP;

        public double espMax;

        public Charge charge;

        public double chargePreAuto;

        public double chargePreUser;
        public bool isChargePreUser;

        /// <summary>
        /// The user value replaces the computed decking reaction only when isChargePreUser is set.
        /// initCharge resets it to the computed value.
        /// </summary>
        public double ChargePre
        {
            get
            {
                if (isChargePreUser)
                    return chargePreUser;
                else
                    return chargePreAuto;
            }
        }

        public string StrChargePre { get { return ChargePre.ToString("N0") + " daN/m"; } }

        public TypePoutrelle typePoutrellePrimaire;

        public TypeTour typeTour;

        private double[] TecSizes = { 1, 1.5 };

        private double[] LiaisonSizes = { 0.35, 0.7, 1.0, 1.5, 2.0, 2.5, 3.0 };

        #endregion

        #region proprietes calculées

        [XmlIgnore]
        public System.Collections.Generic.List<Poutrelle> listPP;

        [XmlIgnore]
        public Poutrelle PP_Max;

        [XmlIgnore]
        public Tour tourMax;

        /// <summary>
        /// When true, getPoidsPropreTourMax adds a decking weight based on the largest
        /// non-structural meshes.
        /// </summary>
        [XmlIgnore]
        public bool isPlatelage;
        #endregion

        public ListMailleCalcul listWidth;

        public ListMailleCalcul listHeight;

        public double flAdmUser;

        public double width;

        public double height;       

        public double surface { get { return width * height; } }

        public double volume { get { return width * height * hauteur; } }

        public double maxRive;

        /// <summary>
        /// Supports per primary beam: 4 gives three-span beams, 3 gives two-span beams, and any
        /// other value gives single spans.
        /// </summary>
        public int ppNbApp;

        public double GlobalPrcMax { get { return new[] { PP_Max.PrcMax, tourMax.PrcRrd }.Max(); } }

        public string GlobalStrPrcMax { get { return GlobalPrcMax.ToString("P0"); } }

        public bool GlobalVerif { get { return PP_Max.Verif && tourMax.VerifRrd; } }

        public double getWidthStruct { get { return listWidth.getLengthStruct; } }

        public double getHeightStruct { get { return listHeight.getLengthStruct; } }

        /// <summary>
        /// The structural length must leave between 0.3 and 0.7 in total, which is twice
        /// ESP_RIVE_MIN and twice ESP_RIVE_MAX. Example: width 5.4 allows 4.7 to 5.1.
        /// </summary>
        public double getWidthStructMax { get { return Math.Round(width - 0.3, 2); } }

        public double getWidthStructMin { get { return Math.Round(width - 0.7, 2); } }

        public double getHeightStructMax { get { return Math.Round(height - 0.3, 2); } }

        public double getHeightStructMin { get { return Math.Round(height - 0.7, 2); } }

        public bool isWidthRiveOK { get { return getWidthStruct >= getWidthStructMin && getWidthStruct <= getWidthStructMax; } }

        public bool isHeightRiveOK { get { return getHeightStruct >= getHeightStructMin && getHeightStruct <= getHeightStructMax; } }

        public string StrHauteur { get { return hauteur.ToString("N2") + " m"; } }

        public string StrWidth { get { return width.ToString("N2") + " m"; } }

        public string StrHeight { get { return height.ToString("N2") + " m"; } }

        #region Constructeur(s)

        /// <summary>
        /// Default tower mesh sizes; the construireStructureAuto methods overwrite them from espMax
        /// and ppNbApp.
        /// </summary>
        double TecWidthDef = 1.5d;

        double TecHeightDef = 1.5d;

        public PRE()
        {
            isAutoDim = true;

            nbJoursLoc = 30;

            hauteur = 5;

            espMax = 2;

            initCharge();            

            flAdmUser = 300;

            width = 5.4;

            height = 4.4;            

            maxRive = ESP_RIVE_MAX;            

            ppNbApp = 3;            
        }

        public void initCharge()
        {
            charge = new Charge
            {
                EpaisseurDalle = 20,
                ChargeExecution = 150
            };

            chargePreUser = 0;
            isChargePreUser = false;
        }
        #endregion        

        #region Calcul PRE

        public void calculer()
        {
            #region Calcul platelage

            // The decking is a continuous beam over all the width meshes.
            double[] widths = new double[listWidth.Count];
            for (int i = 0; i < listWidth.Count; i++)
            {
                widths[i] = listWidth[i].Dim;
            }
            DistanceDAppuis da = new DistanceDAppuis(widths);

            // Stiffness of the slab strip, from 25e9 × 100 × thickness³ / 12. It is forced to 1
            // when the thickness is zero, so the matrix calculation never gets a zero stiffness.
            double eiPlatelage = 25 * Math.Pow(10, 9) * 100 * ToolBox.Pow(charge.EpaisseurDalle, 3) / 12;
            if (eiPlatelage <= 0)
                eiPlatelage = 1;

            CalculMatriciel cMatPlatelage = new CalculMatriciel();
            cMatPlatelage.calculer(charge.q, da, eiPlatelage);

            // The largest absolute support reaction of the decking becomes the line load for every
            // primary beam, unless the user overrides it.
            chargePreAuto = cMatPlatelage._ValRed.Max(r => Math.Abs(r));

            #endregion

            double ChargePoutrelles = ChargePre;

            listPP = new List<Poutrelle>();
            
            // The first and last height meshes are skipped; they only add an edge share to the
            // beams that touch them.
            for (int i = 1; i < listHeight.Count - 1; i++)
            {              
                double dimMaillesBordAdjacentes = 0;
                // A beam next to a leading rive mesh carries that mesh's length minus 0.1 as an
                // extra edge width.
                if (listHeight[i - 1].IsRive)
                {
                    dimMaillesBordAdjacentes = listHeight[i - 1].Dim - 0.1;
                }

                // Detects the last beam of the sequence for the current grouping, which also takes
                // the trailing mesh length minus 0.1.
                if (((ppNbApp == 4 && i == listHeight.Count - 4) || (ppNbApp == 3 && i == listHeight.Count - 3)
                    || (i == listHeight.Count - 2)))
                {
                    dimMaillesBordAdjacentes += listHeight[listHeight.Count - 1].Dim - 0.1;
                }

                if (ppNbApp == 4 && i < listHeight.Count - 3)
                {
                    DistanceDAppuis da3 = new DistanceDAppuis(
                        new double[] { listHeight[i].Dim, listHeight[i + 1].Dim, listHeight[i + 2].Dim });

                    Poutrelle pp3 = new PoutrelleMat(ChargePoutrelles, typePoutrellePrimaire, da3, (int)flAdmUser, dimMaillesBordAdjacentes);
                    pp3.calculer();
                    listPP.Add(pp3);
                    // Together with the loop increment, this moves past the three spans just used.
                    // Example: with 6 meshes and ppNbApp 3, i=1 covers meshes 1 and 2, and i=3
                    // covers meshes 3 and 4 plus the trailing edge.
                    i += 2;
                }
                else if (ppNbApp == 3 && i != listHeight.Count - 2)
                {
                    DistanceDAppuis da2 = new DistanceDAppuis(new double[] { listHeight[i].Dim, listHeight[i + 1].Dim });

                    Poutrelle pp2 = new PoutrelleMat(ChargePoutrelles, typePoutrellePrimaire, da2, (int)flAdmUser, dimMaillesBordAdjacentes);
                    pp2.calculer();
                    listPP.Add(pp2);
                    i++;
                }
                else
                {
                    DistanceDAppuis da1 = new DistanceDAppuis(new double[] { listHeight[i].Dim });

                    Poutrelle pp1 = new PoutrelleMat(ChargePoutrelles, typePoutrellePrimaire, da1, (int)flAdmUser, dimMaillesBordAdjacentes);
                    pp1.calculer();
                    listPP.Add(pp1);
                }
            }

            PP_Max = getPoutrellePrimaireMax();

            tourMax = getTourMax();
        }

        private Poutrelle getPoutrellePrimaireMax()
        {
            // First() needs at least one beam, so listHeight must hold at least three meshes.
            return listPP.OrderByDescending(p => p.PrcMax).First();
        }

        private Tour getTourMax()
        {
            double chargeMax = getChargeTourMax();
            double PoidsPropreMax = getPoidsPropreTourMax();
            return new Tour(chargeMax + PoidsPropreMax, PoidsPropreMax, typeTour);
        }

        /// <summary>
        /// Each beam is evaluated with its neighbours in order, because getChargeInfPoteau receives
        /// the previous and next beam. The result starts at 0 and never goes below it.
        /// </summary>
        private double getChargeTourMax()
        {
            double chargeMaxMax = 0;

            for (int i = 0; i < listPP.Count; i++)
            {
                Poutrelle ppPrec = null;
                if (i > 0)
                    ppPrec = listPP[i - 1];

                Poutrelle ppSuiv = null;
                if (i < listPP.Count - 1)
                    ppSuiv = listPP[i + 1];

                double charge = listPP[i].getChargeInfPoteau(ppPrec, ppSuiv);

                if (charge > chargeMaxMax)
                    chargeMaxMax = charge;
            }

            return chargeMaxMax;
        }

        private double getPoidsPropreTourMax()
        {
            double PoidsPropre = 0;
            if (isPlatelage)
            {
                // Decking share: the half meshes plus 0.75 on each axis, minus a 0.75 square, then
                // × 7 × 3 × 0.9. Example: both maxima 1.5 give (2.25 − 0.5625) × 18.9 ≈ 31.89.
                PoidsPropre += ((listWidth.Where(mc => !mc.IsStruct).Max(mc => mc.Dim) / 2 + 0.75)
                        * (listHeight.Where(mc => !mc.IsStruct).Max(mc => mc.Dim) / 2 + 0.75) - (0.75 * 0.75)) * 7 * 3 * 0.9;
            }
            // Tower weight only above 6: 21.5 per unit of height beyond 6, × 0.9. Example:
            // HauteurPP 8 gives 38.7.
            if (HauteurPP > 6)
            {
                PoidsPropre += 21.5 * (HauteurPP - 6) * 0.9;
            }
            return PoidsPropre;
        }        
               
        /// <summary>
        /// isDimLiais picks construireStructureAutoV6, which uses the repTecV7 and addTecV7
        /// partitioning; otherwise the V5 partitioning is used.
        /// </summary>
        public void construireStructureAuto(bool isDimLiais)
        {
            if(isDimLiais)
                construireStructureAutoV6(width, height);
            else
                construireStructureAutoV5(width, height);
        }

        /// <summary>
        /// Mesh sizes come from the longest beam type dimension. Example: 6 with maxRive 0.35 and
        /// ppNbApp 3 gives TecSize1 5.6 − 1.5 = 4.1 and TecSize2 5.45 − 1.5 = 3.95.
        /// </summary>
        private void construireStructureAutoV5(double width, double height)
        {
            double LiaisonSizeWidth = espMax;
            if (espMax < 1.5)
            {
                TecWidthDef = 1;
            }
            else
            {
                TecWidthDef = 1.5;
            }

            double TecSizeHeight1 = typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.4;
            double TecSizeHeight2 = typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.2 - maxRive;

            double TecSize1;
            double TecSize2;
            if (ppNbApp == 4)
            {
                TecHeightDef = 1; TecSize1 = 1; TecSize2 = 1;
            }
            else if (ppNbApp == 3)
            {
                TecHeightDef = 1.5; TecSize1 = TecSizeHeight1 - TecHeightDef; TecSize2 = TecSizeHeight2 - TecHeightDef;
            }
            else
            {
                TecHeightDef = 1.5; TecSize1 = TecSizeHeight1; TecSize2 = TecSizeHeight2;
            }

            Repartition repWidth = new Repartition(width, TecWidthDef, 1, LiaisonSizeWidth, LiaisonSizeWidth, maxRive, hauteur);
            Repartition repHeight = new Repartition(height, TecHeightDef, 1, TecSize1, TecSize2, maxRive, hauteur);

            listWidth = repWidth.repTecV5();
            listHeight = repHeight.repTecV5();

            calculer();

            // Adds meshes in the height direction first and only adds width meshes once height is
            // exhausted, running calculer after each change. The loop can stop with GlobalVerif
            // still false when neither direction accepts another mesh.
            while (!GlobalVerif && (repWidth.isAddPossible || repHeight.isAddPossible))
            {
                if (repWidth.isAddPossible && repHeight.isAddPossible)
                {
                    listHeight = repHeight.addTecV5();
                }
                else if (repHeight.isAddPossible)
                {
                    listHeight = repHeight.addTecV5();
                }
                else if (repWidth.isAddPossible)
                {
                    listWidth = repWidth.addTecV5();
                }

                calculer();
            }
        }

        private void construireStructureAutoV6(double width, double height)
        {
            double LiaisonSizeWidth = espMax;
            if (espMax < 1.5)
            {
                TecWidthDef = 1;
            }
            else
            {
                TecWidthDef = 1.5;
            }

            double TecSizeHeight1 = typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.4;
            double TecSizeHeight2 = typePoutrellePrimaire.Dimension.Max(p => p.Dimension) - 0.2 - maxRive;

            double TecSize1;
            double TecSize2;
            if (ppNbApp == 4)
            {
                // With four supports, two default tower meshes are taken from the span limits.
                // Example: 5.6 − 3 = 2.6.
                TecHeightDef = 1.5; TecSize1 = TecSizeHeight1 - 2 * TecHeightDef; TecSize2 = TecSizeHeight2 - 2 * TecHeightDef;
            }
            else if (ppNbApp == 3)
            {
                TecHeightDef = 1.5; TecSize1 = TecSizeHeight1 - TecHeightDef; TecSize2 = TecSizeHeight2 - TecHeightDef;
            }
            else
            {
                TecHeightDef = 1.5; TecSize1 = TecSizeHeight1; TecSize2 = TecSizeHeight2;
            }

            Repartition repWidth = new Repartition(width, TecWidthDef, 1, LiaisonSizeWidth, LiaisonSizeWidth, maxRive, hauteur);
            Repartition repHeight = new Repartition(height, TecHeightDef, 1, TecSize1, TecSize2, maxRive, hauteur);

            listWidth = repWidth.repTecV7();
            listHeight = repHeight.repTecV7();

            calculer();

            while (!GlobalVerif && (repWidth.isAddPossibleV7 || repHeight.isAddPossibleV7))
            {
                if (repWidth.isAddPossibleV7 && repHeight.isAddPossibleV7)
                {
                    listHeight = repHeight.addTecV7();
                }
                else if (repHeight.isAddPossibleV7)
                {
                    listHeight = repHeight.addTecV7();
                }
                else if (repWidth.isAddPossibleV7)
                {
                    listWidth = repWidth.addTecV7();
                }

                calculer();
            }
        }

        public int getNbTecWidth()
        {
            return listWidth.Count(d => d.IsStruct);
        }

        public int getNbTecHeight()
        {
            return listHeight.Count(d => d.IsStruct);
        }

        /// <summary>
        /// Tower count is the number of structural meshes across times the number of structural
        /// meshes along.
        /// </summary>
        public int getNbTec()
        {
            return getNbTecHeight() * getNbTecWidth();
        }
        #endregion

        public void calculerHauteur()
        {
            // Height left for the primary beams once their depth (Hauteur/100) is removed.
            // Example: 5 and 20 give 4.8.
            HauteurPP = hauteur - (typePoutrellePrimaire.Hauteur / 100);
        }

        public double getHauteurMin(double hauteurMinFF)
        {
            return hauteurMinFF + (typePoutrellePrimaire.Hauteur / 100);
        }

        /// <summary>
        /// Copies the inputs and the mesh lists. Computed results are not carried over, so run
        /// calculer on the copy. The type objects are shared, not duplicated.
        /// </summary>
        public PRE copier()
        {
            PRE pre = new PRE();

            pre.isAutoDim = isAutoDim;

            pre.nbJoursLoc = nbJoursLoc;

            pre.hauteur = hauteur;

            pre.HauteurPP = HauteurPP;
            
            pre.espMax = espMax;
            pre.charge = charge.copier();

            pre.chargePreUser = chargePreUser;

            pre.typePoutrellePrimaire = typePoutrellePrimaire;

            pre.typeTour = typeTour;

            pre.listWidth = listWidth.copier();
            pre.listHeight = listHeight.copier();

            pre.width = width;
            pre.height = height;            

            pre.maxRive = maxRive;

            pre.flAdmUser = flAdmUser;

            pre.ppNbApp = ppNbApp;

            return pre;
        }
    }
}
