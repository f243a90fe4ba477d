/*
 * Models a structure whose layout comes from a PRE calculation: construction loads the beam and
 * tower libraries, configures and calculates a default PRE, and turns its width and height spans
 * into the structure's rows and cells. Creating a DXF plan builds the base document, imports beam
 * blocks and layers, recalculates PRE, then addPP places each primary beam through
 * DessinerPoutrelle. Vues, the two dimension methods and Cartouches lay out paper-space viewports,
 * chained dimensions and title blocks. copier rebuilds an instance field by field. The small
 * classes after it hold Word tables, bitmaps and bookmark names, and a junction reference.
 */
using Noemi.DXF;
using System;
using System.Collections.Generic;

using System.Linq;

using System.Windows;

using System.Windows.Forms;
using System.Windows.Threading;
using System.Xml.Serialization;
using Noemi.Metier.Calcul;
using MigraDocCore.Rendering;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel;
using System.Drawing;
using DocumentFormat.OpenXml.Office2016.Drawing.Command;
using DocumentFormat.OpenXml.Presentation;
using Line = Noemi.DXF.Line;
using Color = System.Drawing.Color;

namespace Noemi.Metier
{
    /// <summary>
    /// Combines the om_TaldaNor structure with a PRE calculation and implements ICalculPrix; pre,
    /// prix and structure are the state read by layout, drawing and copying alike.
    /// </summary>
    public class om_TaldaNorPRE : om_TaldaNor, Noemi.Metier.Calcul.ICalculPrix
    {
        #region Calcul


        /// <summary>
        /// Calculation state, serialized with the object, unlike the libraries below;
        /// Initialisation replaces this instance and copier assigns the result of pre.copier().
        /// </summary>
        public PRE pre = new PRE();

        /// <summary>
        /// Primary beam library from BibPoutrelle_prim.xml; Initialisation takes its second entry
        /// as the default primary beam, so the file must hold at least two types.
        /// </summary>
        [XmlIgnore]
        public GestionPoutrelle bibPoutrellePrimaire;

        /// <summary>
        /// Library from BibPoutrelle.xml; initBlocsPoutrelle copies the block file of each of its
        /// dimensions into the DXF document.
        /// </summary>
        [XmlIgnore]
        public GestionPoutrelle bibPoutrelle;

        /// <summary>
        /// Price data read by Prix.lirePrixUser in Initialisation; copier takes it through
        /// prix.copier().
        /// </summary>
        public Prix prix { get; set; }

        /// <summary>
        /// Tower library; its first entry becomes pre's default tower type, so it must not be
        /// empty.
        /// </summary>
        [XmlIgnore]
        public Calcul.BibTour bibTour;
        #endregion
        /// <summary>
        /// Single colour returned by both getColor and ForeColor.
        /// </summary>
        public static readonly Color color = System.Drawing.Color.BlueViolet;

        /// <summary>
        /// Starts empty in Initialisation; copier does not assign it, so a copy keeps the fresh one
        /// from its own constructor.
        /// </summary>
        [XmlIgnore]
        public Decompte decompte;

        public override Color getColor => color;

        #region Prix
        /// <summary>
        /// The value lives in pre, which is serialized, so this wrapper is excluded from XML; get
        /// and set both go straight to pre.nbJoursLoc.
        /// </summary>
        [XmlIgnore]
        public int nbJoursLoc
        {
            get
            {
                return pre.nbJoursLoc;
            }
            set
            {
                pre.nbJoursLoc = value;
            }
        }
        /// <summary>
        /// Reset to false by Initialisation and carried over by copier.
        /// </summary>
        [XmlIgnore]
        public bool isPrixPs
        {
            get;
            set;
        }
        #endregion
        [XmlIgnore]
        public override Color ForeColor
        {
            get
            {
                return color;
            }
        }

        /// <summary>
        /// Both plan flags are fixed to true; DessinerPoutrelle writes to the DXF plan and to the
        /// Revit document through mesPlans.
        /// </summary>
        public override bool AUnPlanDXF
        {
            get
            {
                return true;
            }
        }

        public override bool AUnPlanRVT
        {
            get
            {
                return true;
            }
        }

        // constructeur sans parametres.
        public om_TaldaNorPRE() : base()
        {
            // Both constructors end in Initialisation, so every instance starts with loaded
            // libraries, a calculated PRE and a grid built from it.
            this.Initialisation();
        }



        // constructeur avec parametres.
        public om_TaldaNorPRE(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection)
        {

            // The base constructor runs first; Initialisation then replaces structure and resets
            // every field it lists.
            this.Initialisation();

        }


        /// <summary>
        /// Sets defaults and builds the starting layout; the steps are ordered because each reads
        /// what the earlier ones produced.
        /// </summary>
        private void Initialisation()
        {
            this.NomMateriel = "CALCUL TEC";
            this.tecType = TecType.volume;
            this.HauteurFFourche = (decimal)4.5;
            this.HauteurPlancher = 5;
            this.isUserHauteurPl = false;
            this.cmDefLongueurTec = 150;
            this.cmDefLargeurTec = 150;
            this.cmDefLongueurLiaison = 150;
            this.cmDefLargeurLiaison = 150;
            idGoupilles = 0;
            piedType = PiedType.verin;
            // First() throws InvalidOperationException when the verin library has no entry with
            // this id, so construction fails instead of leaving vPied null; the same holds for
            // vFourche.
            vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == (int)TypeVerinPied.Printemps).First();
            isFourche = true;
            vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == (int)TypeVerinTete.EdificeFourche).First();

            isPlatelage = false;

            isPlancherRAuto = true;
            this.idTypeConsole = 1;
            // Empty lists rather than null, because copier passes each of them to new
            // List<int>(...), which throws on null.
            indexConsoleWidth = new List<int>();
            indexConsoleHeight = new List<int>();
            indexExtensionWidth = new List<int>();
            indexExtensionHeight = new List<int>();
            isVueRealiste = false;
            nbPieds = 0;
            isMD = false;
            isPrixPs = false;
            //ossature
            structure = new TaldaNor.StructureTec();
            // Liaison settings of the new StructureTec; copier takes the whole structure through
            // structure.copier().
            structure.isGC = true;
            structure.liaisonDecHaut = 2;
            structure.liaisonIdHeight = 1;
            structure.liaisonPitch = 4;
            structure.isLiaisonInf = false;

            // The libraries must be loaded before pre is configured, since the lines below index
            // into them.
            bibPoutrellePrimaire = new GestionPoutrelle("BibPoutrelle_prim.xml");
            bibPoutrelle = new GestionPoutrelle("BibPoutrelle.xml");
            bibTour = BibTour.lireBibTour(Constante.CheminBase + "\\Calcul\\BibTour.xml");
            //config par defaut :


            pre = new PRE();

            // initCharge runs on the fresh PRE before its beam, tower and sizes are set.
            pre.initCharge();

            // Index 1, the second primary beam type, and index 0 of the towers are the defaults.
            pre.typePoutrellePrimaire = bibPoutrellePrimaire.bibPoutrelleAll.listPoutrelle[1];
            pre.typeTour = bibTour.listTour[0];

            // Default plan size for PRE. construireStructureAuto runs with isPlatelage, set false
            // above, then calculer; the grid loop reads pre.listWidth and pre.listHeight only
            // after both.
            pre.width = 5;
            pre.height = 9;
            pre.construireStructureAuto(this.isPlatelage);
            pre.calculer();
            // Prices come from the user's stored data, and decompte starts empty.
            prix = Prix.lirePrixUser();

            decompte = new Decompte();
            var ListW = pre.listWidth;
            var ListH = pre.listHeight;
            // One row per height span, one cell per width span; each size is kept in metres and,
            // truncated by the int cast, in whole centimetres: a Dim of 1.5 gives 150.
            for (int j = 0; j < ListH.Count; j++)
            {
                var r = new TaldaNor.StructureRowTec();
                structure.rows.Add(r);
                r.largeur = (float)ListH[j].Dim;
                r.Y1 = 0;
                r.cmLargeurMaille = (int)(100 * ListH[j].Dim);
                for (int i = 0; i < ListW.Count; i++)
                {
                    var m = new TaldaNor.MailleVolumeTec();
                    r.mailles.Add(m);

                    // A cell is floor only where its width span and height span are both
                    // structural; otherwise it is a liaison when platelage is on, else void. With
                    // isPlatelage false here, widths [struct, non, struct] on a structural row
                    // give floor, void, floor.
                    if (ListW[i].IsStruct && ListH[j].IsStruct)
                    {
                        m.isPlancher = true;
                    }
                    else if (isPlatelage)
                    {
                        m.isLiaison = true;
                    }
                    else
                    {
                        m.isVide = true;
                    }
                        
                    // X1 and Y1 stay 0 for every cell and row; only sizes are set here.
                    m.longueur = (float)ListW[i].Dim;
                    m.X1 = 0;
                    m.cmLongeurMaille = (int)(100 * ListW[i].Dim);
                }
            }

        }

        #region DXF
        /// <summary>
        /// Only delegates to the base title-block setup.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
        }

        

        /// <summary>
        /// Order matters: the base call creates ecrireDxf's document, initBlocsPoutrelle copies
        /// block files and adds layers before any beam refers to them, and pre is recalculated so
        /// addPP draws the current result. Freezing the secondary and text layers and setting
        /// lastCodeDXF come after the beams.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
            initBlocsPoutrelle();

            pre.calculer();
            addPP(0, 0);
            

            ecrireDxf.GelerCalqueGabarit("YPoutrellesSecondaires");
            ecrireDxf.GelerCalqueGabarit("YTextePoutrelleAlu");
            ecrireDxf.GelerCalqueGabarit("YTextePoutresBois");

            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Plan length and width come from the structure, but the height from pre.hauteur rather
        /// than HauteurFFourche.
        /// </summary>
        protected override void initDimensionPlan()
        {
            this.dxfLongueur = this.LongueurStructure;
            this.dxfLargeur = this.LargeurStructure;
            this.dxfHauteur = (float)pre.hauteur;
        }


        /// <summary>
        /// Pour reaniser les 3 vues principales : coté , dessus et plan d'entité avec les viewports ainsi que leur cotation
        /// </summary>
        private void Vues()
        {
            // Half the structure sizes, with half the fork height, are passed to every Viewport
            // constructor and also serve as the default view target.
            float Longueur = LongueurStructure / 2;
            float Largeur = LargeurStructure / 2;
            float HauteurCoupe = (float)(HauteurFFourche) / 2;

            // Paper area for the three views; width and height swap between portrait and
            // landscape.
            float xSizeVue, ySizeVue;
            if (ecrireDxf.portrait)
            {
                // vertical
                // format A3
                xSizeVue = 18;
                ySizeVue = 20.2f;
            }
            else
            {
                // format A3
                xSizeVue = 20.2f;
                ySizeVue = 18f;
            }

            // The view target defaults to 0.1 inside the half sizes; it then moves to the far
            // corner of the first access cell found, or failing that to the near corner of the
            // first cell that is neither wall nor void, scanning rows then cells.
            float ViewCentreX, ViewCentreY;
            ViewCentreX = Longueur - 0.1f;
            ViewCentreY = Largeur - 0.1f;


            bool isMurSol = false;
            foreach (var row in structure.rows)
            {
                foreach (var m in row.mailles)
                {
                    if (m.isAcces)
                    {
                        // break only leaves the cell loop; isMurSol is what stops the row loop
                        // too.
                        ViewCentreX = Longueur - m.X2 + 0.1f;

                        ViewCentreY = Largeur - row.Y2 + 0.1f;
                        isMurSol = true;
                        break;
                    }
                }
                if (isMurSol) break;
            }
            if (!isMurSol)
            {
                bool b = false;
                foreach (var row in structure.rows)
                {
                    foreach (var m in row.mailles)
                    {
                        if ((!m.isMur) && (!m.isVide))
                        {
                            ViewCentreX = Longueur - m.X1 - 0.1f;
                            ViewCentreY = Largeur - row.Y1 - 0.1f;
                            b = true;
                            break;
                        }

                    }
                    if (b)
                    {
                        break;
                    }
                }
            }
            // Each view gets 3 units of margin, and the scale is the smaller of two fits: length
            // plus width across, height plus width down. For L 5, W 9, fork 4.5 in landscape,
            // 20.2/20 = 1.01 and 18/19.5 ≈ 0.923, so 0.923 wins: side view ≈ 7.38 wide, top view ≈
            // 12.82 wide, both ≈ 6.92 high, and ≈ 11.08 left for the plan.
            float xViewPieceBrute, yViewPieceBrute;
            xViewPieceBrute = LongueurStructure + 3;
            yViewPieceBrute = LargeurStructure + 3;

            float hViewPieceBrute = (float)(HauteurFFourche) + 3f;
            float CoefReduction1 = xSizeVue / (xViewPieceBrute + yViewPieceBrute);
            float CoefReduction2 = ySizeVue / (hViewPieceBrute + yViewPieceBrute);
            float CoefReduction = Math.Min(CoefReduction1, CoefReduction2);
            float ViewPieceBruteX = xViewPieceBrute * CoefReduction;
            float ViewEntiteHlX = xSizeVue - ViewPieceBruteX;
            float ViewEntiteHlY = hViewPieceBrute * CoefReduction;
            float ViewPlanY = ySizeVue - ViewEntiteHlY;
            float PosX, PosY;
            // Centre of the upper-left view: 0.5 in from the left edge and 0.5 below the sheet
            // top, which is at 27.7 in portrait and at 19 in landscape.
            if (ecrireDxf.portrait)
            {
                PosX = ViewPieceBruteX / 2 + 0.5f;
                PosY = 27.7f - ViewEntiteHlY / 2 - 0.5f;
            }
            else
            {
                PosX = ViewPieceBruteX / 2 + 0.5f;
                PosY = 19f - ViewEntiteHlY / 2 - 0.5f;
            }


            List<string> CalqueMask = new List<string>();

            string lstyle = null;
            // This scans the first DXF table for layers by name and collects their handles (code
            // 5). The text and arrow layers are frozen in the side and top views. The handle of
            // the "NoemiAlsazo" entry is added as well when it exists.
            foreach (Noemi.DXF.Element ne in ecrireDxf.documentDxf.tables.elements[0].elements)
            {
                if ((String)ne.GetDataFor(2).value == "YTexteMR")
                    CalqueMask.Add((String)ne.GetDataFor(5).value);
                if ((String)ne.GetDataFor(2).value == "YFlecheplanDiagCrab")
                    CalqueMask.Add((String)ne.GetDataFor(5).value);
                if ((String)ne.GetDataFor(2).value == "YTextePoutrelleAlu")
                    CalqueMask.Add((String)ne.GetDataFor(5).value);
                if ((String)ne.GetDataFor(2).value == "YTextePoutresBois")
                    CalqueMask.Add((String)ne.GetDataFor(5).value);

                if ((String)ne.GetDataFor(2).value == "NoemiAlsazo")
                    lstyle = (String)ne.GetDataFor(5).value;
            }

            // Side view at the upper left. Group codes 10/20 place the viewport centre on paper
            // and 40/41 give its size; the 331 entries list frozen layer handles: the first of
            // CalqueGele, the style layer when found, then the masked text and arrow layers.
            Viewport VP1 = new Viewport(Longueur, Largeur, HauteurCoupe, 26); // Cote
            VP1.AddReplace(10, PosX);
            VP1.AddReplace(20, PosY);
            VP1.AddReplace(40, ViewPieceBruteX);
            VP1.AddReplace(41, ViewEntiteHlY);
            VP1.AddReplace(44, ViewCentreY);
            VP1.AddReplace(45, hViewPieceBrute);
            VP1.AddReplace(331, ecrireDxf.CalqueGele[0]);
            if (lstyle!=null) VP1.AddData(331, lstyle);
            foreach (String s in CalqueMask)
            {
                VP1.AddData(331, s);
            }

            ecrireDxf.documentDxf.entities.AddEntity(VP1);



            // Top view to the right of the side view: its centre is shifted by half of each view's
            // width, so the two touch.
            Viewport VP2 = new Viewport(Longueur, Largeur, HauteurCoupe, 16); //Dessus
            VP2.AddReplace(10, PosX + ViewPieceBruteX / 2 + ViewEntiteHlX / 2);
            VP2.AddReplace(20, PosY);
            VP2.AddReplace(40, ViewEntiteHlX);
            VP2.AddReplace(41, ViewEntiteHlY);
            VP2.AddReplace(44, ViewCentreX);
            VP2.AddReplace(45, hViewPieceBrute);
            VP2.AddReplace(331, ecrireDxf.CalqueGele[0]);
            if (lstyle != null) VP2.AddData(331, lstyle);
            foreach (String s in CalqueMask)
            {
                VP2.AddData(331, s);
            }

            ecrireDxf.documentDxf.entities.AddEntity(VP2);



            // Plan view under the side view, filling the remaining height. Scaling code 45 by
            // ViewPlanY/ViewEntiteHlY keeps the ratio of code 41 to code 45 equal to that of the
            // two upper views, so all three share one scale. It also freezes CalqueGele[3], but
            // not the text masks.
            Viewport VP3 = new Viewport(Longueur, Largeur, HauteurCoupe, 36); // Plan
            VP3.AddReplace(10, PosX);
            VP3.AddReplace(20, PosY - ViewEntiteHlY / 2 - ViewPlanY / 2);
            VP3.AddReplace(40, ViewPieceBruteX);
            VP3.AddReplace(41, ViewPlanY);
            VP3.AddReplace(45, hViewPieceBrute * ViewPlanY / ViewEntiteHlY);
            VP3.AddReplace(36, 1);
            VP3.AddReplace(331, ecrireDxf.CalqueGele[0]);
            VP3.AddData(331, ecrireDxf.CalqueGele[3]);
            if (lstyle != null) VP3.AddData(331, lstyle);

            VP3.AddReplace(90, 835616);
            ecrireDxf.documentDxf.entities.AddEntity(VP3);



            // Each dimension set is drawn around its view's paper centre with the shared scale:
            // plan sizes at the plan view, heights at the top view.
            DimensionCoupeDessus(CoefReduction, PosX, PosY - ViewEntiteHlY / 2 - ViewPlanY / 2, ecrireDxf.portrait);
            DimensionCoupeFlan(CoefReduction, PosX + ViewPieceBruteX / 2 + ViewEntiteHlX / 2, PosY, ecrireDxf.portrait);
        }


        /// <summary>
        /// Chains dimensions around the plan: one per cell of the first row along the bottom, one
        /// per row up the right side, each chain followed by an overall dimension when it has more
        /// than one span. Block names are "*DD" plus a running counter, so each is unique.
        /// structure.rows must hold a row, or rows[0] throws.
        /// </summary>
        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            int result = 0;
            float xView, yView;
            // Lower-left corner of the plan on paper: centre minus half the scaled length and
            // width.
            xView = xVue - LongueurStructure * Coef / 2;
            yView = yVue - LargeurStructure * Coef / 2;

            float xCotation1 = 0, xCotation2 = 0, yCotation1 = 0, yCotation2 = 0;

            xCotation2 = xCotation1 = xView;
            yCotation1 = yView;

            // Cell dimensions sit 0.45 below the plan and the overall one 0.85 below, so the two
            // lines stay apart.
            yCotation2 = yCotation1 - 0.45f;

            // xCotation2 advances by each scaled cell length while xCotation1 trails one cell
            // behind, so each call spans one cell: cells of 1.5 and 2 at scale 0.5 give 0 to 0.75
            // and 0.75 to 1.75.
            foreach (TaldaNor.MailleVolumeTec rw in structure.rows[0].mailles)
            {
                float longMaille = rw.longueur;
                float longRed = longMaille * Coef;
                xCotation2 += longRed;

                AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + result.ToString(), longMaille, xCotation1, yCotation1, xCotation2, yCotation2);
                result++;

                xCotation1 += longRed;
            }
            if (structure.rows[0].mailles.Count > 1)
            {
                xCotation1 = xView;
                yCotation1 = yView;

                yCotation2 = yCotation1 - 0.85f;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + result.ToString(), LongueurStructure, xCotation1, yCotation1, xCotation2, yCotation2);
                result++;
            }

            // The vertical chain starts at the right end reached by the horizontal chain, so it
            // runs 0.45 outside the right edge from the bottom up.
            yCotation1 = yCotation2 = yView;
            xCotation1 = xCotation2;

            xCotation2 = xCotation2 + 0.45f;

            foreach (TaldaNor.StructureRowTec mail in structure.rows)
            {
                float largMaille = mail.largeur;
                float largRed = largMaille * Coef;
                yCotation2 += largRed;

                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + result.ToString(), largMaille, xCotation1, yCotation1, xCotation2, yCotation2);
                result++;

                yCotation1 += largRed;
            }

            // The overall width keeps xCotation1 but moves 0.85 out, and reuses the top reached by
            // the chain as yCotation2.
            if (structure.rows.Count > 1)
            {
                yCotation1 = yView;

                xCotation2 = xCotation1 + 0.85f;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + result.ToString(), LargeurStructure, xCotation1, yCotation1, xCotation2, yCotation2);
                result++;
            }
        }

        /// <summary>
        /// Same chaining for heights beside the top view, one dimension per level of the first cell
        /// of the first row. Names use "*DF" with their own counter, so they never clash with the
        /// "*DD" names. The overall fork height is added even with a single level.
        /// </summary>
        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            int result = 0;

            // Origin is the view's bottom-left; the chain is placed 0.45 right of its right edge
            // at LargeurStructure*Coef.
            float yView = yVue - (float)HauteurFFourche * Coef / 2;
            float xView = xVue - LargeurStructure * Coef / 2;

            float xCotation1 = 0, xCotation2 = 0, yCotation1 = 0, yCotation2 = 0;

            //Decomposition horizontale
            yCotation2 = yCotation1 = yView;

            xCotation1 = xView + LargeurStructure * Coef;

            xCotation2 = xCotation1 + 0.45f;

            foreach (TaldaNor.INiveau niv in structure.rows[0].mailles[0].niveaux)
            {
                float HauteurMaille = niv.hauteur;
                float HauteurRed = HauteurMaille * Coef;
                yCotation2 += HauteurRed;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + result.ToString(), HauteurMaille, xCotation1, yCotation1, xCotation2, yCotation2);
                result++;

                yCotation1 += HauteurRed;
            }
            //Cotation GLOBAL
            yCotation1 = yView;

            xCotation2 = xCotation1 + 0.85f;
            AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + result.ToString(), (float)HauteurFFourche, xCotation1, yCotation1, xCotation2, yCotation2);
            result++;
        }


        /// <summary>
        /// Builds one horizontal dimension as a block: extension lines from 0.15 below Y1 to 0.10
        /// past Y2, the dimension line at Y2, filled arrowheads 0.15 long and 0.08 wide at each
        /// end, and the value centred 0.15 above the line. The block is registered before the
        /// Dimension entity that refers to it by name.
        /// </summary>
        private void AjouterBlockCotationBas(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Noemi.DXF.Block monBlock = new Noemi.DXF.Block(blockName);

            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.10f));
            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.10f));

            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y2, X2, Y2));
            monBlock.AddElement(new Noemi.DXF.Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
            monBlock.AddElement(new Noemi.DXF.Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));

            float TextLong = X1 + (X2 - X1) / 2;

            // The value is printed in centimetres rounded to the unit, so 1.25 gives "125"; spans
            // of 0.5 or less get text height 0.12 through group code 40.
            Noemi.DXF.MText mtext = new Noemi.DXF.MText((Math.Round(100 * longueur, 0)).ToString(), TextLong, Y2 + 0.15f, true);

            if (longueur <= 0.5f) mtext.AddReplace(40, 0.12f);

            monBlock.AddElement(mtext);

            MonPlanDxf.blocks.addBlock(monBlock);
            MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y2, TextLong, Y2 + 0.1f, X1, Y1));
        }

        /// <summary>
        /// Vertical counterpart: extension lines from 0.15 right of X1 to 0.10 past X2, the
        /// dimension line at X2 from Y1 to Y2, arrowheads at both ends, text 0.15 left of the line
        /// at mid-height, and the Dimension entity rotated by 90.
        /// </summary>
        private void AjouterBlockCotationGauche(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Noemi.DXF.Block monBlock = new Noemi.DXF.Block(blockName);

            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.10f, Y2));
            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.10f, Y1));

            monBlock.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1, X2, Y2));
            monBlock.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
            monBlock.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));

            float TextLong = Y1 + (Y2 - Y1) / 2;

            Noemi.DXF.MText mtext = new Noemi.DXF.MText((Math.Round(100 * longueur, 0)).ToString(), X2 - 0.15f, TextLong, false);

            if (longueur <= 0.5f) mtext.AddReplace(40, 0.12f);

            monBlock.AddElement(mtext);

            MonPlanDxf.blocks.addBlock(monBlock);

            MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y1, X2 - 0.1f, TextLong, X1, Y2, 90));
        }

        /// <summary>
        /// Inserts the four title blocks, plus the diagonal info block when isMD is set. Portrait
        /// lines them up along the bottom at x 6.5, 12.75 and 19 with the A4 frame at the origin;
        /// landscape stacks them at x 27.7 at heights 12.35, 6.1 and 0, with the frame rotated by
        /// 90.
        /// </summary>
        private void Cartouches()
        {
            Noemi.DXF.Insert inRC = null, inClient = null, inA4 = null, inCarac = null;
            float d;
            float PosXClient = 12.75f;
            float PosXSchema = 6.5f;
            float PosXCarac = 19f;
            float PosCarac;
            if (ecrireDxf.portrait)
            {

                inRC = new Noemi.DXF.Insert("cart_cadre_schema", PosXSchema, 0, 0);
                inClient = new Noemi.DXF.Insert("cart_cadre_client", PosXClient, 0, 0);
                inA4 = new Noemi.DXF.Insert("cart_cadre_A4", 0, 0, 0);   // vertical

                //A4
                PosCarac = PosXCarac - 0.4f;
                d = 7;
            }
            else
            {
                PosXCarac = 27.3f;
                inRC = new Noemi.DXF.Insert("cart_cadre_schema", PosXCarac + 0.4f, PosXClient - 0.4f, 0);
                inClient = new Noemi.DXF.Insert("cart_cadre_client", PosXCarac + 0.4f, PosXSchema - 0.4f, 0);
                inA4 = new Noemi.DXF.Insert("cart_cadre_A4", PosXCarac + 0.4f, 0, 0, 90);  // horizontal

                PosCarac = PosXCarac - PosXSchema;
                d = 0.5f;
            }

            if (ecrireDxf.portrait)
                inCarac = new Noemi.DXF.Insert("cart_cadre_caracteristique", PosXCarac, 0, 0);
            else
                inCarac = new Noemi.DXF.Insert("cart_cadre_caracteristique", PosXCarac + 0.4f, 0, 0);


            // Group code 67 with value 1 marks each insert as a paper-space entity; it goes in at
            // index 2 of the insert's data.
            inRC.InsertData(2, new Noemi.DXF.Data(67, 1));
            inClient.InsertData(2, new Noemi.DXF.Data(67, 1));
            inCarac.InsertData(2, new Noemi.DXF.Data(67, 1));
            inA4.InsertData(2, new Noemi.DXF.Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(inRC);
            ecrireDxf.documentDxf.entities.AddEntity(inClient);
            ecrireDxf.documentDxf.entities.AddEntity(inCarac);
            ecrireDxf.documentDxf.entities.AddEntity(inA4);

            // The diagonal info sits beside the characteristics block: at 18.6, 7 in portrait and
            // at 20.8, 0.5 in landscape.
            if (isMD)
            {
                Noemi.DXF.Insert inDiago = new Noemi.DXF.Insert("cart_info_diago", PosCarac, d, 0);
                inDiago.InsertData(2, new Noemi.DXF.Data(67, 1));
                ecrireDxf.documentDxf.entities.AddEntity(inDiago);
            }

        }

        /// <summary>
        /// decalage is 0 in all four wall overrides, so the x values reduce to 0.2 margins around
        /// the structure and the last argument is pre.hauteur. Top and bottom use pre.width plus
        /// 0.4, left and right use pre.height.
        /// </summary>
        protected override void DessinerMurTop()
        {
            float decalage = 0;

            float x1 = -decalage - 0.2f;
            float x2 = LargeurStructure + decalage + 0.2f;
            float y1 = (float)pre.width + 0.4f;
            float y2 = 0.2f;
            float y3 = (float)pre.hauteur;
            DessinerMur(x1, x2, 0, y1, y2, y3);
        }

        protected override void DessinerMurBottom()
        {
            float decalage = 0;

            float x1 = -decalage - 0.2f;
            float x2 = -decalage;
            float y1 = (float)pre.width + 0.4f;
            float y2 = 0.2f;
            float y3 = (float)pre.hauteur;
            DessinerMur(x1, x2, 0, y1, y2, y3);
        }

        protected override void DessinerMurLeft()
        {
            float decalage = 0;

            float x1 = -decalage - 0.2f;
            float x2 = LargeurStructure + decalage;
            float y1 = 0.2f;
            float y2 = (float)pre.height;
            float y3 = (float)pre.hauteur;
            DessinerMur(x1, x2, 0, y1, y2, y3);

        }

        protected override void DessinerMurRight()
        {
            float decalage = 0;

            float x1 = LongueurStructure + decalage;
            float x2 = LargeurStructure + decalage;
            float y1 = 0.2f;
            float y2 = (float)pre.height;
            float y3 = (float)pre.hauteur;
            DessinerMur(x1, x2, 0, y1, y2, y3);
        }

        /// <summary>
        /// Places the primary beams. Each beam takes getNbApp()-1 consecutive height spans from
        /// index 1 on, and SPIndex carries over to the next beam: spans [0.5, 1.5, 1.5, 1.5] and a
        /// first beam with 3 supports give dx 3.0 and leave SPIndex at 3. More supports than spans
        /// left makes HeightList throw.
        /// </summary>
        private void addPP(double xInit, double yInit)
        {
            var WidthList = pre.listWidth;
            var HeightList = pre.listHeight;

            var ppList = pre.listPP;

            bool RotPP = false; //premiere poutre primaire dans la longeur parallele aux plinthes

            int SPIndex = 1;
            // xPP starts after the first height span and advances by each beam's dx.
            double xPP = xInit + HeightList[0].Dim;
            foreach (var PP in pre.listPP)
            {
                int napp = PP.getNbApp();                                   //nombre d'appuis par poutres primaires

                double corrX = 0;
                double dx = 0;
                for (int j = 0; j < napp - 1; j++)
                {
                    dx += HeightList[SPIndex].Dim;
                    SPIndex++;
                }

                // Length is the catalogue dimension when one is chosen, else the supported span
                // dx; swampablePPDerive is half the overhang, so a 3.6 beam over dx 3.0 gives 0.3
                // at each end.
                double pplength = 0;
                if (PP.DPoutrelle != null)
                {
                    pplength = PP.DPoutrelle.Dimension;
                }
                else
                {
                    pplength = dx;
                }
                double swampablePPDerive = (pplength - dx) / 2;
                //premier niveau de mailles uniquement en largeur :

                double ppwidth = PP.TypePoutrelle.Largeur / 100d;
                double yPP = yInit + WidthList[0].Dim;

                // Angle in degrees is 90 plus the width-to-span slope: 10 cm over dx 3.0 gives
                // about 91.9. With a single support dx stays 0, the division gives infinity and
                // the angle becomes 180.
                double anglePP = 90 + Math.Atan(ppwidth / dx) * 180 / Math.PI;

                // One copy per interior width line: j runs from 1 to Count-1 and yPP sums spans
                // only up to Count-2, so widths [0.5, 2, 2, 0.5] give copies at 0.5, 2.5 and 4.5
                // from yInit. Subtracting and adding half the width leaves x equal to yPP.
                for (int j = 1; j <= WidthList.Count - 1; j++)
                {
                    double yPP_Tmp = yPP - ppwidth / 2;

                    // The first beam starts at yInit and the last ends at pre.height; any other is
                    // placed at xPP minus the overhang plus half its length, which works out to
                    // xPP + dx/2, the middle of its span.
                    if (PP == pre.listPP.First())
                    {
                        DessinerPoutrelle(PP.TypePoutrelle, PP.DPoutrelle, "YPoutrellesPrimaires", "Primaire", yPP_Tmp + ppwidth / 2, yInit + pplength / 2, pre.HauteurPP, anglePP);
                    }
                    else if(PP == pre.listPP.Last())
                    {
                        DessinerPoutrelle(PP.TypePoutrelle, PP.DPoutrelle, "YPoutrellesPrimaires", "Primaire", yPP_Tmp + ppwidth / 2, yInit + pre.height - pplength / 2, pre.HauteurPP, anglePP);
                    }
                    else
                    {
                        DessinerPoutrelle(
                        PP.TypePoutrelle,PP.DPoutrelle,
                        "YPoutrellesPrimaires", "Primaire",
                        yPP_Tmp + ppwidth / 2,
                        xPP + corrX - swampablePPDerive + pplength / 2,
                        pre.HauteurPP, anglePP);
                    }
                    

                    if (j <= WidthList.Count - 2)
                        yPP += WidthList[j].Dim;
                }
                xPP += dx;

                RotPP = !RotPP;
            }
        }

        /// <summary>
        /// Draws nothing when the type or the dimension is missing. The generic block becomes a
        /// parametric Revit insert with length, height and width (the last two converted from cm by
        /// /100) and a supplier code, and is counted as one piece with its weight; commas are
        /// replaced by dots so a decimal-comma culture still writes "0.1". Any other block is only
        /// added to the plan by name.
        /// </summary>
        void DessinerPoutrelle(TypePoutrelle typePoutrelle, DimensionPoutrelle DPoutrelle, string layer, String millsView, double x, double y, double z, double angle)
        {
            if (typePoutrelle == null) return;
            if (DPoutrelle == null) return;
            string NomBloc = DPoutrelle.NomBloc;
            PointInsert point = new PointInsert();
            point.X = (float)x;
            point.Y = (float)y;
            point.Z = (float)z;
            point.angle = (float)angle;
            if (NomBloc == "POUTRELLE_GENERIQUE")
            {
                var rvtArgs = new List<Tuple<string, string>>();
                rvtArgs.Add(new Tuple<string, string>("length", DPoutrelle.Dimension.ToString().Replace(",", ".")));
                rvtArgs.Add(new Tuple<string, string>("height", (typePoutrelle.Hauteur / 100d).ToString().Replace(",", ".")));
                rvtArgs.Add(new Tuple<string, string>("width", (typePoutrelle.Largeur / 100d).ToString().Replace(",", ".")));
                rvtArgs.Add(new Tuple<string, string>("supplier_code", DPoutrelle.Reference.ToString().Replace(",", ".")));
                mesPlans.docRvt.addInsert(NomBloc, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, millsView, rvtArgs);

                addPieceCompteurs(DPoutrelle.Reference, DPoutrelle.Reference, (Decimal)DPoutrelle.Poids, 1);


            }
            else
            {
                mesPlans.AddEntity(NomBloc,  point, layer, millsView);
            }
        }

        /// <summary>
        /// Copies the block file of every dimension of every type in bibPoutrelle, then adds the
        /// beam layers, all before addPP inserts anything.
        /// </summary>
        private void initBlocsPoutrelle()
        {
            foreach (var t in bibPoutrelle.bibPoutrelleAll.listPoutrelle)
            {
                foreach (var Dim in t.Dimension)
                {
                    ecrireDxf.CopierFichier(Dim.NomBloc);
                }
            }
            //import des calques necessaires
            ecrireDxf.addLayer("YPoutrellesPrimaires");
            ecrireDxf.addLayer("YPoutrellesSecondaires");
            ecrireDxf.addLayer("YPoutrellesSecondaires3Files");
        }
        #endregion

        /// <summary>
        /// The parameterless constructor already runs Initialisation, loading libraries and
        /// calculating a default PRE, and each assignment below overwrites those defaults.
        /// Structure, pre and prix come from their own copier methods, the index lists are new
        /// lists, and the piece counters are rebuilt against the new owner with both counts.
        /// Libraries, catalogue, collection, vPied and vFourche are assigned directly.
        /// </summary>
        public override om_Structure copier()
        {
            om_TaldaNorPRE nouvelObjet = new om_TaldaNorPRE();

            nouvelObjet.cataloguePiece = this.cataloguePiece;
            nouvelObjet.collecPiece = this.collecPiece;
            nouvelObjet.structure = this.structure.copier();
            nouvelObjet.NomMateriel = this.NomMateriel;
            nouvelObjet.Commentaire = Commentaire;
            nouvelObjet.FichierPlan3D = this.FichierPlan3D;
            nouvelObjet.NomStructure = this.NomStructure;
            nouvelObjet.NbStructures = this.NbStructures;
            nouvelObjet.loaded = this.loaded;
            nouvelObjet.ListeVide = this.ListeVide;
            nouvelObjet.isLock = this.isLock;
            nouvelObjet.LargeurStructure = this.LargeurStructure;
            nouvelObjet.LongueurStructure = this.LongueurStructure;
            nouvelObjet.HauteurPlancher = HauteurPlancher;
            nouvelObjet.HauteurMax = this.HauteurMax;
            nouvelObjet.HauteurMin = this.HauteurMin;
            nouvelObjet.isPlintheAcier = this.isPlintheAcier;
            nouvelObjet.typeCalage = typeCalage;
            foreach (om_Structure.CompteurPiece c in this.mesCompteursPiece)
            {
                om_Structure.CompteurPiece c_temp = new om_Structure.CompteurPiece(nouvelObjet, c.piece);
                c_temp.nombreAuto = c.nombreAuto;
                c_temp.nombreUser = c.nombreUser;
                nouvelObjet.mesCompteursPiece.Add(c_temp);
            }
            nouvelObjet.tecType = this.tecType;
            nouvelObjet.nbNiv = nbNiv;
            nouvelObjet.HauteurFFourche = HauteurFFourche;
            nouvelObjet.isUserHauteurPl = isUserHauteurPl;
            nouvelObjet.isMiniTour = isMiniTour;
            nouvelObjet.cmDefLongueurTec = cmDefLongueurTec;
            nouvelObjet.cmDefLargeurTec = cmDefLargeurTec;
            nouvelObjet.cmDefLongueurLiaison = cmDefLongueurLiaison;
            nouvelObjet.cmDefLargeurLiaison = cmDefLargeurLiaison;
            nouvelObjet.isPlancherRAuto = isPlancherRAuto;
            nouvelObjet.isPlatelage = isPlatelage;
            nouvelObjet.piedType = piedType;
            nouvelObjet.vPied = this.vPied;
            nouvelObjet.isNiv50 = isNiv50;
            nouvelObjet.isFourche = isFourche;
            nouvelObjet.vFourche = vFourche;
            nouvelObjet.isFourcheVerticale = isFourcheVerticale;
            nouvelObjet.idTypeConsole = idTypeConsole;
            nouvelObjet.indexConsoleWidth = new List<int>(indexConsoleWidth);
            nouvelObjet.indexConsoleHeight = new List<int>(indexConsoleHeight);
            nouvelObjet.indexExtensionWidth = new List<int>(indexExtensionWidth);
            nouvelObjet.indexExtensionHeight = new List<int>(indexExtensionHeight);

            nouvelObjet.isVueRealiste = this.isVueRealiste;
            nouvelObjet.nbPieds = this.nbPieds;
            nouvelObjet.isMD = this.isMD;
            nouvelObjet.isPrixPs = this.isPrixPs;

            nouvelObjet.NomMateriel = this.NomMateriel;

            nouvelObjet.bibPoutrellePrimaire = bibPoutrellePrimaire;
            nouvelObjet.bibPoutrelle = bibPoutrelle;
            nouvelObjet.bibTour = bibTour;       
            nouvelObjet.pre = this.pre.copier();
            nouvelObjet.prix = this.prix.copier();
            return nouvelObjet;
        }
    }


    /// <summary>
    /// Pairs a Word table with a bookmark name and an id; only the id and the table have getters.
    /// </summary>
    public class TableauCasSpecifiqueEtaiement
    {
        String signet;
        String id;
        DocumentFormat.OpenXml.Wordprocessing.Table tableEtai;

        public TableauCasSpecifiqueEtaiement(String _signet, String _id, DocumentFormat.OpenXml.Wordprocessing.Table _tableEtai)
        {
            signet = _signet;
            id = _id;
            tableEtai = _tableEtai;
        }

        public String getId()
        {
            return this.id;
        }

        public DocumentFormat.OpenXml.Wordprocessing.Table getTable()
        {
            return this.tableEtai;
        }
    }

    /// <summary>
    /// Holds a beam's Word table and bitmap with its bookmark. The first constructor sets at most
    /// one of the four case flags, matching the table type; any other type leaves all four false.
    /// The second one records a beam name instead, leaving id null and the type at its default
    /// value.
    /// </summary>
    public class TableauImagePoutrelle
    {
        String signet;
        String id;
        public String nomPoutrelle;
        DocumentFormat.OpenXml.Wordprocessing.Table tablePoutrelle;
        Bitmap imagePoutrelle;
        TypePoutrelleTableau typePoutrelle;
        Boolean isSF = false;
        Boolean isCasPartPP = false;
        Boolean isCasPartPS = false;
        Boolean isCasPartSF = false;

        public TableauImagePoutrelle(String _signet, String _id, TypePoutrelleTableau _typePoutrelle, DocumentFormat.OpenXml.Wordprocessing.Table _tablePoutrelle, Bitmap _imagePoutrelle)
        {
            signet = _signet;
            id = _id;
            tablePoutrelle = _tablePoutrelle;
            imagePoutrelle = _imagePoutrelle;
            this.typePoutrelle = _typePoutrelle;
            if (_typePoutrelle == TypePoutrelleTableau.sousFilante)
            {
                this.isSF = true;
            }
            else
            {
                if (_typePoutrelle == TypePoutrelleTableau.casPartPrimaire)
                {
                    this.isCasPartPP = true;
                }
                else
                {
                    if (_typePoutrelle == TypePoutrelleTableau.casPartSecondaire)
                    {
                        this.isCasPartPS = true;
                    }
                    else
                    {
                        if (_typePoutrelle == TypePoutrelleTableau.CasPartSousFilante)
                        {
                            this.isCasPartSF = true;
                        }
                    }
                }

            }
        }

        public TableauImagePoutrelle(String _signet, String _nomPoutrelle, DocumentFormat.OpenXml.Wordprocessing.Table _tablePoutrelle, Bitmap _imagePoutrelle)
        {
            signet = _signet;
            tablePoutrelle = _tablePoutrelle;
            imagePoutrelle = _imagePoutrelle;
            nomPoutrelle = _nomPoutrelle;
        }

        public TypePoutrelleTableau getTypePoutrelleTableau()
        {
            return this.typePoutrelle;
        }


        public Bitmap getImage()
        {
            return this.imagePoutrelle;
        }

        public DocumentFormat.OpenXml.Wordprocessing.Table getTable()
        {
            return this.tablePoutrelle;
        }

        public String getSignet()
        {
            return this.signet;
        }

        public String getId()
        {
            return this.id;
        }


    }






    /// <summary>
    /// Holds a bitmap together with its bookmark name.
    /// </summary>
    public class ImagePoutrelle
    {
        String signet;
        Bitmap imagePoutrelle;
        public ImagePoutrelle(String _signet, Bitmap _imagePoutrelle)
        {
            signet = _signet;
            imagePoutrelle = _imagePoutrelle;
        }
        public Bitmap getImage()
        {
            return this.imagePoutrelle;
        }

        public String getSignet()
        {
            return this.signet;
        }

    }


    /// <summary>
    /// Junction data: an id, a name and a reference; the empty constructor leaves all three null.
    /// </summary>
    public class TypeJonctionMontant
    {
        public String idp { get; set; }
        public String nomp { get; set; }
        public String reference { get; set; }

        public TypeJonctionMontant()
        {

        }

        public TypeJonctionMontant(String id, String nom,String reference)
        {
            this.idp = id;
            this.nomp = nom;
            this.reference = reference;
        }
    }
        
}
