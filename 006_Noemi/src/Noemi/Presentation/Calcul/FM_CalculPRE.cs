/*
 * Edits a rectangular grid of cells for the om_TaldaNorPRE it receives and shows the resulting
 * drawing, checks, quantities and prices. Column and row strips bound the cells, and a post sits
 * at every corner. The constructor loads the grid from omTecPRE.structure while init blocks
 * redraws, then calls afficherPRE once. Every later edit ends in afficherPRE: strip labels, plus
 * and minus boxes, context menus and parameter controls. afficherPRE recomputes pre in automatic
 * or manual sizing, redraws through updatePanel, writes the grid back with
 * EnregistrementStructure, regenerates the DXF and recounts. The strip lists, cell grid and post
 * grid are shared state that must change together.
 */
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Metier.TaldaNor;
using Noemi.Presentation.Calcul;
using Noemi.Presentation.Calcul.Graph;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.TaldaNor.Graph;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
	/// <summary>
	/// Grid lists are indexed [row][column] with row 0 at the top of the drawing.
	/// omTecPRE.structure stores its rows from the bottom up, so loading and saving both reverse
	/// the row order. The post grid is built with one more row and one more column than the cell
	/// grid.
	/// </summary>
	public class FM_CalculPRE : Form
	{
        protected ResourceManager RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Looks up by key the localized messages, labels and file filters this form shows.
        /// </summary>
        protected ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Read only by buttonNoteCalcul_Click, for the client, site, file and plan references
        /// written into the calculation note.
        /// </summary>
        private om_Liste omListe;
        /// <summary>
        /// Model being edited. ChargementStructure reads from it once, and afficherPRE writes the
        /// whole grid back into it after each redraw, so it follows what is displayed.
        /// </summary>
        public om_TaldaNorPRE omTecPRE;
        /// <summary>
        /// Same object as omTecPRE.pre, taken once in the constructor. It holds the overall width
        /// and height in metres, the strip lists used for the calculation, and the results (listPP,
        /// PP_Max, tourMax) that are drawn and counted here.
        /// </summary>
        private PRE pre;
        /// <summary>
        /// Snapshot of isRotationPlancher per maille, taken in afficherPRE before the grid is
        /// rebuilt. setOldRotation restores it when the grid size has not changed. It starts as the
        /// empty grid's snapshot, since afficherPRE takes none while the grid is empty.
        /// </summary>
        private bool[,] tabRotation = new bool[0, 0];
        /// <summary>
        /// Free-size text box placed at the top of the strip menu. majContextMenuDimension shows it
        /// only for strips that carry no tower, liaison, extension or console cell. timerUserDim
        /// applies its value.
        /// </summary>
        private ToolStripTextBox contextMenuUserDim;
        /// <summary>
        /// Cell last right-clicked in manual mode; the floor and rotation menu items act on it.
        /// </summary>
        private InfoMaille currentMaille;
        /// <summary>
        /// Strip whose size menu was opened last. The preset sizes, the free size and the tower,
        /// liaison, void and wall items all act on it.
        /// </summary>
        private InfoRangee currentRangee;
        /// <summary>
        /// True when currentRangee is a column from widthRangeeList, false when it is a row from
        /// heightRangeeList.
        /// </summary>
        private bool currentRangeeIsWidth;
        /// <summary>
        /// Builds the minus and plus picture boxes attached to the strips.
        /// </summary>
        private InfoStructureTec iStructureTec;
        /// <summary>
        /// Height settings, copied from omTecPRE in ChargementStructure and back in
        /// EnregistrementStructure. The same instance is passed to uC_PRE_Param1.initParam.
        /// </summary>
        private InfoHauteur iHauteur;
        /// <summary>
        /// Columns from left to right. The first and last are edge strips, whose size riveAuto
        /// derives in manual mode.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Rows from the top of the drawing to the bottom, with the same edge rule as the columns.
        /// </summary>
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cells [row][column], one row per entry of heightRangeeList and one cell per entry of
        /// widthRangeeList. Each cell is built with references to its column and row strip.
        /// </summary>
        private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        /// <summary>
        /// Posts [row][column], built with one more row and column than the cell grid, because
        /// getPoteauMaille reads [i+1][j+1] for the bottom-right corner of cell [i][j].
        /// </summary>
        private List<List<InfoPoteau>> listInfoPoteau = new List<List<InfoPoteau>>();
        /// <summary>
        /// Built in the constructor on these same list instances, so it follows every insertion and
        /// removal. That is why removeAllPan only clears the lists: reassigning them would leave
        /// configPlancher working on the old ones.
        /// </summary>
        private ConfigPlancher configPlancher;
        /// <summary>
        /// Drawables rebuilt by each updatePanel pass. panelStruct_Paint draws them in list order,
        /// and getMailleClick returns the first one that reports a hit.
        /// </summary>
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        /// <summary>
        /// Column plus boxes, one per boundary between two columns, so there are columns minus one
        /// of them. updateControlWidth places box k at the left edge of column k+1.
        /// </summary>
        private List<Control> widthPbMore = new List<Control>();
        /// <summary>
        /// Row plus boxes, rows minus one of them. updateControlHeight places box k at the top edge
        /// of row k+1.
        /// </summary>
        private List<Control> heightPbMore = new List<Control>();
        /// <summary>
        /// Preset size items built from InfoStructureTec.cmLiaisonSizes, each carrying its size in
        /// centimetres as Tag.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        /// <summary>
        /// Tower groups by post count, emptied and refilled by majListTypeTour on each updatePanel
        /// pass, then read by majCadreEntree and majMailleTourIsolee.
        /// </summary>
        private List<Tour4P> listTour4P = new List<Tour4P>();
        private List<Tour6P> listTour6P = new List<Tour6P>();
        private List<Tour9P> listTour9P = new List<Tour9P>();
        /// <summary>
        /// Default sizes read from omTecPRE and written back unchanged. Only the two Tec values are
        /// used here: as the size of a new column (cmDefLongueurTec) or row (cmDefLargeurTec), and
        /// as the reset size in paramModifTecWidth and paramModifTecHeight.
        /// </summary>
        private int cmDefLongueurLiaison;
        private int cmDefLargeurLiaison;
        private int cmDefLongueurTec;
        private int cmDefLargeurTec;
        /// <summary>
        /// Set by uC_Planchers1_ParamChanged, so the next majMaille makes each liaison cell's floor
        /// follow the platelage setting. updatePanel clears it at its end.
        /// </summary>
        private bool changementPlancher = false;
        /// <summary>
        /// True until the constructor has loaded the grid. afficherPRE returns at once while it is
        /// set, so control events raised during loading do not redraw a half-built grid.
        /// </summary>
        private bool init = true;
        /// <summary>
        /// True for the whole constructor, including the first afficherPRE, so that majMaille does
        /// not overwrite the stored floor flags of liaison cells while loading.
        /// </summary>
        private bool chargementStructure = false;
        private System.ComponentModel.IContainer components;
        private DoubleBufferedPanel panelStruct;
        private PictureBox pictureBoxMurGauche;
        private PictureBox pictureBoxMurHaut;
        private PictureBox pictureBoxMurDroite;
        private PictureBox pictureBoxMurBas;
        private Panel panelVolume;
        private ToolTip toolTip1;
        private Timer timerResize;
        private Panel panelLTec;
        private Label labelLTec;
        private Label labelLLiaison;
        private Panel panelLLiaison;
        private Panel panel6;
        private Label lb_Responsabilite;
        private Button bt_Annuler;
        internal Button bt_Valider;
        private GroupBox groupBoxLegende;
        private PictureBox pb_Legende;
        private Label labelLegende6;
        private Label labelLegende5;
        private Label labelLegende4;
        private Label labelLegende3;
        private Label labelLegende2;
        private Label labelLegende1;
        private Panel panel2;
        private ContextMenuStrip contextMenuStripRangee;
        private System.Windows.Forms.ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterLiaisonRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterTourechafRangeeToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator3;
        private Label labelLegende8;
        private Label labelLegende7;
        private UC_PRE_Param uC_PRE_Param1;
        private Panel panel3;
        private GroupBox groupBoxDec;
        private TableLayoutPanel tableLayoutPanel1;
        private Label label_mm2;
        private Label labelVal_mm2PP;
        private Label labelNbPP;
        private Label labelVal_mPP;
        private Label label_m;
        private UC_VerifGlobal uC_VerifGlobal1;
        private UC_VerifTour uC_VerifTour1;
        private UC_VerifPoutrelles uC_VerifPoutrellesPrimaires;
        private Label labelValPoidsVol;
        private Label labelPoidsVol;
        private Label labelValTonnageTour;
        private Label labelTonnageTour;
        private UC_Prix uC_Prix1;
        private Panel panel4;
        private Button buttonNoteCalcul;
        private SaveFileDialog saveFileDialogNoteCalcul;
        private UC_Liaison uC_Liaison1;
        private UC_Planchers uC_Planchers1;
        private RadioButton rb_DessinAuto;
        private RadioButton rb_DessinManu;
        private Timer timerUserDim;
        private Label label1;
        private Panel panelLPre;
        public UC_Prix_Param uC_Prix_Param1;
        private Label labelLegende9;
        private GroupBox groupBoxPlinthes;
        private CheckBox checkBoxPlinthes;
        private ContextMenuStrip contextMenuStripMaille;
        private ToolStripMenuItem ajouterPlancherToolStripMenuItem;
        private ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private Label labelErreur;
        private Button btConfigAuto;

        /// <summary>
        /// InitializeComponent must run first. The constructor then wires the grid lists into
        /// configPlancher and the size menu, and loads the structure with init still true. Only
        /// then does it allow and run the first display. isNewStructure true recomputes floor
        /// orientation; false keeps the loaded orientation as long as the grid keeps its size.
        /// </summary>
        public FM_CalculPRE(om_TaldaNorPRE omTaldaNorPRE, bool isVolume, om_Liste omListe, bool isNewStructure)
		{
			InitializeComponent();

			ToolBox.initSocieteForm(this);
			lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
			ToolBox.loadPictureBox(pb_Legende, Constante.CheminResource + "\\LegendeTecVol.png");

            uC_VerifPoutrellesPrimaires.text = this.maRM.GetString("VerifPP");
            this.omListe = omListe;
			omTecPRE = omTaldaNorPRE;
			pre = omTaldaNorPRE.pre;

            uC_PRE_Param1.uC_Planchers1 = uC_Planchers1;
            uC_PRE_Param1.omTecPRE = omTecPRE;

            configPlancher = new ConfigPlancher(listInfoMaille, widthRangeeList, heightRangeeList);

			// Walking the sizes from the end and inserting each at index 0 leaves the items in
			// array order, above the designer items. For sizes a, b, c the inserts give c, then b
			// c, then a b c.
			for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; i--)
			{
				ToolStripMenuItem toolStripMenuItem = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
				toolStripMenuItem.Tag = InfoStructureTec.cmLiaisonSizes[i];
				toolStripMenuItem.Click += dimensionToolStripMenuItem_Click;
				contextMenuDimension.Insert(0, toolStripMenuItem);
				contextMenuStripRangee.Items.Insert(0, toolStripMenuItem);
			}
            // Inserted last at index 0, so the free-size box sits above all preset sizes.
            ToolStripTextBox toolStripTextBoxUserDim = new ToolStripTextBox();
            toolStripTextBoxUserDim.BackColor = Color.LightSteelBlue;
            toolStripTextBoxUserDim.TextChanged += userDimToolStripMenuItem_TextChanged;
            contextMenuUserDim = toolStripTextBoxUserDim;
            contextMenuStripRangee.Items.Insert(0, toolStripTextBoxUserDim);

            // The export button of the price control is routed to buttonExport_Click.
            uC_Prix1.Export_Click += buttonExport_Click;

			iStructureTec = new InfoStructureTec();
            // Cleared again at the very end of the constructor, after the first display.
            chargementStructure = true;
            ChargementStructure();

            // Redraws are allowed from here on. The first one checks the grid, draws it, writes it
            // back into omTecPRE and counts it.
            init = false;
			afficherPRE(isNewStructure);

            // Subscribed only after loading and the first display. Nothing raised while initParam
            // ran therefore reached afficherPRE through these two handlers.
            this.uC_PRE_Param1.ParamChanged += uC_PRE_Param1_ParamChanged;
            this.uC_PRE_Param1.ParamLongueurLargeurChanged += uC_PRE_Param1LongueurLargueur_ParamChanged;

            uC_Prix1.fenetreMateriel = this;
            chargementStructure = false;
		}

        /// <summary>
        /// Clears the parameter control's values; the grid is not redrawn here.
        /// </summary>
        public void viderParam()
        {
            this.uC_PRE_Param1.viderParam();

        }

        /// <summary>
        /// Asks for a file name and exports the counts and prices. The last constructor argument is
        /// the weight per square metre, tonnageMat over pre.surface times 1000: 2.4 t over 120 m²
        /// gives 20 kg/m².
        /// </summary>
        private void buttonExport_Click(object sender, EventArgs e)
        {
            SaveFileDialog saveFile = new SaveFileDialog();
            saveFile.Title = maRM.GetString("Enregistrement");
            saveFile.Filter = maRM.GetString("FilterXLSX");
            saveFile.FilterIndex = 1;
            if (saveFile.ShowDialog(this) == DialogResult.OK)
            {
                ExportPrix _exportPrix = new ExportPrix(omTecPRE.decompte, omTecPRE.prix, omTecPRE.nbJoursLoc, omTecPRE.decompte.tonnageMat / pre.surface * 1000.0);
                _exportPrix.exporter(saveFile.FileName, false);
            }
        }

 		/// <summary>
 		/// Loads the height and option settings into iHauteur and the controls, then the grid
 		/// itself. It runs while init is true, so the radio button and parameter events it triggers
 		/// do not redraw.
 		/// </summary>
 		protected void ChargementStructure()
		{
            iHauteur = new InfoHauteur();
            iHauteur.nbNiv = omTecPRE.nbNiv;
            iHauteur.hauteurFF = omTecPRE.HauteurFFourche;
            iHauteur.hauteurPl = omTecPRE.HauteurPlancher;
            iHauteur.verinTete = omTecPRE.vFourche;
            iHauteur.isFourcheVerticale = omTecPRE.isFourcheVerticale;
            iHauteur.verinPied = omTecPRE.vPied;
            iHauteur.reglageTete = omTecPRE.reglageTete;
            iHauteur.reglagePied = omTecPRE.reglagePied;
            iHauteur.isNiv50 = omTecPRE.isNiv50;

            this.checkBoxPlinthes.Checked = omTecPRE.isPlintheAcier;
            iHauteur.miniTour = omTecPRE.isMiniTour;

            uC_PRE_Param1.initParam(pre, omTecPRE.bibPoutrellePrimaire, omTecPRE.bibTour, iHauteur);
            uC_Prix_Param1.initParam(omTecPRE);

            // Checking a radio button raises rb_DessinAutoManu_CheckedChanged. That handler copies
            // rb_DessinAuto.Checked back into pre.isAutoDim, which is the same value read here, so
            // the mode is unchanged.
            if (pre.isAutoDim)
            {
                rb_DessinAuto.Checked = true;
            }
            else
            {
                rb_DessinManu.Checked = true;
            }

			cmDefLongueurLiaison = omTecPRE.cmDefLongueurLiaison;
			cmDefLargeurLiaison = omTecPRE.cmDefLargeurLiaison;
			cmDefLongueurTec = omTecPRE.cmDefLongueurTec;
			cmDefLargeurTec = omTecPRE.cmDefLargeurTec;
            uC_Planchers1.isPlatelage = omTecPRE.isPlatelage;
            // The four liaison values are set on iLiaison before majParamLiaison and
            // majDecHautLiaison refresh the control from them.
            uC_Liaison1.iLiaison.DecHaut = omTecPRE.structure.liaisonDecHaut;
            uC_Liaison1.iLiaison.Height = omTecPRE.structure.liaisonIdHeight;
            uC_Liaison1.iLiaison.Pitch = omTecPRE.structure.liaisonPitch;
            uC_Liaison1.iLiaison.IsLiaisonInf = omTecPRE.structure.isLiaisonInf;
            uC_Liaison1.majParamLiaison();
            uC_Liaison1.majDecHautLiaison(omTecPRE.isPlatelage);

			uC_Planchers1.isGc = omTecPRE.structure.isGC;

            // Cells come last, after the floor control flags. majGroupBoxLiaison then uses the
            // level count loaded into iHauteur above.
            ChargementMailles();
            majGroupBoxLiaison();
		}

        /// <summary>
        /// Rebuilds the strips, posts and cells from the stored rows, then copies each stored cell
        /// kind and strip flag onto them. Nothing is built when omTecPRE.structure is null.
        /// </summary>
        protected void ChargementMailles()
        {
            if (omTecPRE.structure != null)
            {
                // Stored rows are walked from the last one down and appended, so
                // heightRangeeList[0] is the last stored row, the top of the drawing. No column
                // exists yet, so the cell and post rows inserted here are still empty lists.
                for (int i = omTecPRE.structure.rows.Count - 1; i >= 0; i--)
                {
                    StructureRowTec structureRowTec = omTecPRE.structure.rows[i];

                    addHeightControls(structureRowTec.cmLargeurMaille);
                    insertHeightControlPoteau(0);
                    insertHeightControlMaille(0);
                }
                // One more post row, giving rows plus one.
                insertHeightControlPoteau(0);

                // Column sizes come from the first stored row. EnregistrementMailles writes every
                // column in every row, so all rows share them. Each column gets a cell in every
                // row and a post in each of the rows-plus-one post rows.
                if (omTecPRE.structure.rows.Count > 0)
                {
                    foreach (MailleVolumeTec mmt in omTecPRE.structure.rows[0].mailles)
                    {
                        addWidthControls(mmt.cmLongeurMaille);
                        insertWidthControlPoteau(widthRangeeList.Count - 1);
                        insertWidthControlMaille(widthRangeeList.Count - 1);
                    }
                }
                // Final post column, giving columns plus one.
                insertWidthControlPoteau(widthRangeeList.Count - 1);

                // Screen row i matches stored row Count-1-i. With 5 stored rows, screen row 0
                // reads stored row 4 and screen row 4 reads stored row 0.
                int indexMailleBD = listInfoMaille.Count - 1;
                for (int i = 0; i < listInfoMaille.Count; i++)
                {
                    for (int j = 0; j < listInfoMaille[i].Count; j++)
                    {
                        MailleVolumeTec mmt = omTecPRE.structure.rows[indexMailleBD].mailles[j];
                        InfoMaille infoMaille = listInfoMaille[i][j];
                        // The first matching kind wins, in this order: wall, beam or post, void,
                        // liaison, extension, console, else tower. Orientation (isPorteeX) and
                        // floor flags are restored only for the last four kinds.
                        if (mmt.isMur)
                        {
                            infoMaille.isMur = true;
                        }
                        else if ((mmt.isPoutre) || (mmt.isPoteau))
                        {
                            infoMaille.isPoutre = mmt.isPoutre;
                            infoMaille.isPoteau = mmt.isPoteau;
                        }
                        else if (mmt.isVide)
                        {
                            infoMaille.isVide = true;
                        }
                        else if (mmt.isLiaison)
                        {
                            infoMaille.isLiaison = true;
                            if (mmt.isPorteeX)
                            {
                                infoMaille.isRotationPlancher = true;
                            }
                            infoMaille.isPlancher = mmt.isPlancher;
                        }
                        else if (mmt.isExtension)
                        {
                            infoMaille.isExtension = true;
                            if (mmt.isPorteeX)
                            {
                                infoMaille.isRotationPlancher = true;
                            }
                            infoMaille.isPlancher = mmt.isPlancher;
                        }
                        else if (mmt.isConsole)
                        {
                            infoMaille.isConsole = true;
                            if (mmt.isPorteeX)
                            {
                                infoMaille.isRotationPlancher = true;
                            }
                            infoMaille.isPlancher = mmt.isPlancher;
                        }
                        else
                        {
                            infoMaille.isTec = true;
                            if (mmt.isPorteeX)
                            {
                                infoMaille.isRotationPlancher = true;
                            }
                            infoMaille.isPlancher = mmt.isPlancher;
                        }
                    }
                    indexMailleBD--;
                }
                // Strip flags were saved as positions in the screen lists. Width positions are
                // saved once per row, so each repeats, which only sets the same flag again.
                foreach (int indexHeight in omTecPRE.indexConsoleWidth)
                {
                    widthRangeeList[indexHeight].isConsole = true;
                }
                foreach (int indexHeight in omTecPRE.indexConsoleHeight)
                {
                    heightRangeeList[indexHeight].isConsole = true;
                }
                foreach (int indexHeight in omTecPRE.indexExtensionWidth)
                {
                    widthRangeeList[indexHeight].isExtension = true;
                }
                foreach (int indexHeight in omTecPRE.indexExtensionHeight)
                {
                    heightRangeeList[indexHeight].isExtension = true;
                }
            }
        }

        /// <summary>
        /// Copies the height and option settings from the form into omTecPRE, then rewrites its
        /// grid. The foot type is a fixed base when the foot jack's idInt is 1 and a jack
        /// otherwise.
        /// </summary>
        protected void EnregistrementStructure()
		{
			if (omTecPRE.structure != null)
			{
				omTecPRE.structure.clear();
			}
			omTecPRE.tecType = TecType.volume;
            if (iHauteur.verinPied.idInt == 1)
            {
                omTecPRE.piedType = PiedType.baseFix;
            }
            else
            {
                omTecPRE.piedType = PiedType.verin;
            }

            omTecPRE.vPied = iHauteur.verinPied;
            omTecPRE.isNiv50 = iHauteur.isNiv50;
            omTecPRE.nbNiv = iHauteur.nbNiv;
            omTecPRE.HauteurFFourche = iHauteur.hauteurFF;
			// iHauteur holds the floor height in another numeric type; omTecPRE keeps it as a
			// float.
			omTecPRE.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);
			omTecPRE.HauteurMin = iHauteur.hauteurMin;
			omTecPRE.HauteurMax = iHauteur.hauteurMax;
			omTecPRE.vFourche = iHauteur.verinTete;
            omTecPRE.isFourcheVerticale = iHauteur.isFourcheVerticale;
            omTecPRE.reglageTete = iHauteur.reglageTete;
            omTecPRE.reglagePied = iHauteur.reglagePied;
			// These two flags are given fixed values on every save from this form: isFourche true
			// and isVueRealiste false.
			omTecPRE.isFourche = true;
			omTecPRE.cmDefLongueurLiaison = cmDefLongueurLiaison;
			omTecPRE.cmDefLargeurLiaison = cmDefLargeurLiaison;
			omTecPRE.cmDefLongueurTec = cmDefLongueurTec;
			omTecPRE.cmDefLargeurTec = cmDefLargeurTec;
            omTecPRE.isPlatelage = uC_Planchers1.isPlatelage;
            omTecPRE.isPlintheAcier = checkBoxPlinthes.Checked;
            EnregistrementMailles();
			omTecPRE.isVueRealiste = false;
		}

        /// <summary>
        /// Replaces omTecPRE.structure with a new StructureTec filled from the grid. The ground and
        /// four wall flags are read from the old structure first and copied onto the new one.
        /// </summary>
        protected void EnregistrementMailles()
        {
            // The index lists are rebuilt from the strip flags on every save.
            omTecPRE.indexConsoleWidth.Clear();
            omTecPRE.indexConsoleHeight.Clear();
            omTecPRE.indexExtensionWidth.Clear();
            omTecPRE.indexExtensionHeight.Clear();
            bool isSol = omTecPRE.structure.isSol;
            bool isMurLeft = omTecPRE.structure.isMurLeft;
            bool isMurRight = omTecPRE.structure.isMurRight;
            bool isMurTop = omTecPRE.structure.isMurTop;
            bool isMurBottom = omTecPRE.structure.isMurBottom;

            omTecPRE.structure = new StructureTec();
            omTecPRE.structure.isGC = uC_Planchers1.isGc;
            omTecPRE.structure.liaisonDecHaut = uC_Liaison1.iLiaison.DecHaut;
            omTecPRE.structure.liaisonIdHeight = uC_Liaison1.iLiaison.Height;
            omTecPRE.structure.liaisonPitch = uC_Liaison1.iLiaison.Pitch;
            omTecPRE.structure.isLiaisonInf = uC_Liaison1.iLiaison.IsLiaisonInf;
            omTecPRE.structure.isSol = isSol;
            omTecPRE.structure.isMurLeft = isMurLeft;
            omTecPRE.structure.isMurRight = isMurRight;
            omTecPRE.structure.isMurTop = isMurTop;
            omTecPRE.structure.isMurBottom = isMurBottom;
            float yStart = 0.0f;
            float xStart = 0.0f;

            // Rows are written from the bottom screen row up, so stored row 0 is the bottom, and
            // Y1 and X1 are running sums in metres. With rows of 50, 150 and 100 cm from the top,
            // the stored rows are 100 cm at Y1 0, 150 cm at Y1 1.0 and 50 cm at Y1 2.5.
            for (int idRangeeHeight = heightRangeeList.Count - 1; idRangeeHeight >= 0; idRangeeHeight--)
            {
                InfoRangee iRangeeHeight = heightRangeeList[idRangeeHeight];

                xStart = 0.0f;

                if (iRangeeHeight.isConsole)
                {
                    omTecPRE.indexConsoleHeight.Add(idRangeeHeight);
                }

                if (iRangeeHeight.isExtension)
                {
                    omTecPRE.indexExtensionHeight.Add(idRangeeHeight);
                }

                StructureRowTec structureRow = new StructureRowTec();
                omTecPRE.structure.rows.Add(structureRow);
                structureRow.largeur = iRangeeHeight.cmDimension / 100.0f;
                structureRow.Y1 = yStart;
                structureRow.cmLargeurMaille = iRangeeHeight.cmDimension;
                for (int idRangeeWidth = 0; idRangeeWidth < widthRangeeList.Count; idRangeeWidth++)
                {
                    InfoRangee iRangeeWidth = widthRangeeList[idRangeeWidth];

                    // This runs inside every row, so each console or extension column index is
                    // added once per row.
                    if (iRangeeWidth.isConsole)
                    {
                        omTecPRE.indexConsoleWidth.Add(idRangeeWidth);
                    }

                    if (iRangeeWidth.isExtension)
                    {
                        omTecPRE.indexExtensionWidth.Add(idRangeeWidth);
                    }

                    InfoMaille infoMaille = listInfoMaille[idRangeeHeight][idRangeeWidth];
                    // Corners in the order top-left, top-right, bottom-right, bottom-left.
                    InfoPoteau[] tabPoteauMaille = getPoteauMaille(idRangeeHeight, idRangeeWidth);
                    MailleVolumeTec mailleStructTec = new MailleVolumeTec();
                    structureRow.mailles.Add(mailleStructTec);
                    mailleStructTec.longueur = iRangeeWidth.cmDimension / 100.0f;
                    mailleStructTec.X1 = xStart;
                    mailleStructTec.cmLongeurMaille = iRangeeWidth.cmDimension;

                    // Sides are renamed on the way out: Top becomes Int, Bottom becomes Ext, Left
                    // becomes G and Right becomes D. This applies to the frame, low and high
                    // entry, MD, liaison, extension and diagonal flags.
                    mailleStructTec.isAcces = infoMaille.isTec;
                    mailleStructTec.isPlancher = infoMaille.isPlancher;
                    mailleStructTec.isPorteeX = infoMaille.isRotationPlancher;
                    mailleStructTec.isMur = infoMaille.isMur;
                    mailleStructTec.isPoutre = infoMaille.isPoutre;
                    mailleStructTec.isPoteau = infoMaille.isPoteau;
                    mailleStructTec.isVide = infoMaille.isVide;
                    mailleStructTec.isLiaison = infoMaille.isLiaison;
                    mailleStructTec.isExtension = infoMaille.isExtension;
                    mailleStructTec.isConsole = infoMaille.isConsole;
                    mailleStructTec.isCadreInt = infoMaille.IsCadreTop;
                    mailleStructTec.isCadreExt = infoMaille.IsCadreBottom;
                    mailleStructTec.isCadreG = infoMaille.IsCadreLeft;
                    mailleStructTec.isCadreD = infoMaille.IsCadreRight;
                    mailleStructTec.isEntreeBasInt = infoMaille.IsEntreeBasTop;
                    mailleStructTec.isEntreeBasExt = infoMaille.IsEntreeBasBottom;
                    mailleStructTec.isEntreeBasG = infoMaille.IsEntreeBasLeft;
                    mailleStructTec.isEntreeBasD = infoMaille.IsEntreeBasRight;
                    mailleStructTec.isEntreeHautInt = infoMaille.IsEntreeHautTop;
                    mailleStructTec.isEntreeHautExt = infoMaille.IsEntreeHautBottom;
                    mailleStructTec.isEntreeHautG = infoMaille.IsEntreeHautLeft;
                    mailleStructTec.isEntreeHautD = infoMaille.IsEntreeHautRight;
                    mailleStructTec.isMDInt = infoMaille.IsMDTop;
                    mailleStructTec.isMDExt = infoMaille.IsMDBottom;
                    mailleStructTec.isMDG = infoMaille.IsMDLeft;
                    mailleStructTec.isMDD = infoMaille.IsMDRight;
                    mailleStructTec.isLiaisonInt = infoMaille.IsLiaisonTop;
                    mailleStructTec.isLiaisonExt = infoMaille.IsLiaisonBottom;
                    mailleStructTec.isLiaisonG = infoMaille.IsLiaisonLeft;
                    mailleStructTec.isLiaisonD = infoMaille.IsLiaisonRight;
                    mailleStructTec.isExtensionInt = infoMaille.IsExtensionTop;
                    mailleStructTec.isExtensionExt = infoMaille.IsExtensionBottom;
                    mailleStructTec.isExtensionG = infoMaille.IsExtensionLeft;
                    mailleStructTec.isExtensionD = infoMaille.IsExtensionRight;
                    mailleStructTec.isReversCadreMDInt = infoMaille.IsDiagoReversTop;
                    mailleStructTec.isReversCadreMDExt = infoMaille.IsDiagoReversBottom;
                    mailleStructTec.isReversCadreMDG = infoMaille.IsDiagoReversLeft;
                    mailleStructTec.isReversCadreMDD = infoMaille.IsDiagoReversRight;
                    mailleStructTec.isIntMDInt = infoMaille.IsDiagoIntTop;
                    mailleStructTec.isIntMDExt = infoMaille.IsDiagoIntBottom;
                    mailleStructTec.isIntMDG = infoMaille.IsDiagoIntLeft;
                    mailleStructTec.isIntMDD = infoMaille.IsDiagoIntRight;

                    // An extension cell records a single post at a corner when that corner's side
                    // has a frame or its neighbour is not structure. The pairs are top-left with
                    // the top side and the cell above (tMaille[1]), top-right with the right side
                    // (tMaille[3]), bottom-right with the bottom side (tMaille[5]) and bottom-left
                    // with the left side (tMaille[7]). Neighbours come from the last updatePanel
                    // pass.
                    if (infoMaille.isExtension)
                    {
                        if (tabPoteauMaille[0] != null)
                        {
                            if (tabPoteauMaille[0].IsPoteauSimple)
                            {
                                if ((infoMaille.IsCadreTop) || (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[1])))
                                {
                                    mailleStructTec.isPoteauSimpleIntG = true;
                                }
                            }
                        }
                        if (tabPoteauMaille[1] != null)
                        {
                            if (tabPoteauMaille[1].IsPoteauSimple)
                            {
                                if ((infoMaille.IsCadreRight) || (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3])))
                                {
                                    mailleStructTec.isPoteauSimpleIntD = true;
                                }
                            }
                        }
                        if (tabPoteauMaille[2] != null)
                        {
                            if (tabPoteauMaille[2].IsPoteauSimple)
                            {
                                if ((infoMaille.IsCadreBottom) || (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[5])))
                                {
                                    mailleStructTec.isPoteauSimpleExtD = true;
                                }
                            }
                        }
                        if (tabPoteauMaille[3] != null)
                        {
                            if (tabPoteauMaille[3].IsPoteauSimple)
                            {
                                if ((infoMaille.IsCadreLeft) || (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7])))
                                {
                                    mailleStructTec.isPoteauSimpleExtG = true;
                                }
                            }
                        }
                    }
                    // Console cells use the same corner and side pairs, but the neighbour on that
                    // side must be neither structure nor console. The side's frame is required
                    // only when the console type is not the standard one, that is when
                    // idTypeConsole is not 1.
                    if (infoMaille.isConsole)
                    {
                        Boolean isConsolStandard = omTecPRE.idTypeConsole == 1;
                        if (tabPoteauMaille[0] != null)
                        {
                            if (tabPoteauMaille[0].IsPoteauSimple)
                            {
                                if ((isConsolStandard) || (infoMaille.IsCadreTop))
                                {
                                    if ((InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[1])) &&
                                        (InfoMaille.MailleIsNotConsole(infoMaille.tMaille[1])))
                                    {
                                        mailleStructTec.isPoteauSimpleIntG = true;
                                    }
                                }
                            }
                        }
                        if (tabPoteauMaille[1] != null)
                        {
                            if (tabPoteauMaille[1].IsPoteauSimple)
                            {
                                if ((isConsolStandard) || (infoMaille.IsCadreRight))
                                {
                                    if ((InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3])) &&
                                        (InfoMaille.MailleIsNotConsole(infoMaille.tMaille[3])))
                                    {
                                        mailleStructTec.isPoteauSimpleIntD = true;
                                    }
                                }
                            }
                        }
                        if (tabPoteauMaille[2] != null)
                        {
                            if (tabPoteauMaille[2].IsPoteauSimple)
                            {
                                if ((isConsolStandard) || (infoMaille.IsCadreBottom))
                                {
                                    if ((InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[5])) &&
                                        (InfoMaille.MailleIsNotConsole(infoMaille.tMaille[5])))
                                    {
                                        mailleStructTec.isPoteauSimpleExtD = true;
                                    }
                                }
                            }
                        }
                        if (tabPoteauMaille[3] != null)
                        {
                            if (tabPoteauMaille[3].IsPoteauSimple)
                            {
                                if ((isConsolStandard) || (infoMaille.IsCadreLeft))
                                {
                                    if ((InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7])) &&
                                        (InfoMaille.MailleIsNotConsole(infoMaille.tMaille[7])))
                                    {
                                        mailleStructTec.isPoteauSimpleExtG = true;
                                    }
                                }
                            }
                        }
                    }
                    xStart += mailleStructTec.longueur;
                }
                yStart += structureRow.largeur;
            }
        }

		/// <summary>
		/// Lays out every cell and post at the scale that fits the panel. It then rebuilds the
		/// tower groups, cell sides and floor orientation, runs the floor and moise checks, places
		/// the strip labels and buttons, and collects everything to draw in lGraphControl.
		/// majPlancher true recomputes floor orientation; false keeps it unless the grid size
		/// changed since the last snapshot.
		/// </summary>
		private void updatePanel(bool majPlancher)
		{
            // A minimized window has no usable panel size. The Resize raised when it is restored
            // starts timerResize, which redraws.
            if (WindowState == FormWindowState.Minimized)
            {
                return;
            }

            if (pre == null)
			{
				return;
			}

			lGraphControl.Clear();

            panelStruct.SuspendLayout();
			// Overall sizes in centimetres.
			double widthStruct = pre.width * 100.0;
			double heightStruct = pre.height * 100.0;
			// The drawing area leaves 55 px on the left and top for the strip labels and plus
			// boxes, and 15 px on the right and bottom.
			int xL = 55;
			int yL = 55;
			int rightMargin = 15;
			int bottomMargin = 15;
			int areaWidth = panelStruct.Width - xL - rightMargin;
			int areaHeight = panelStruct.Height - yL - bottomMargin;
			double ratio;

			// ratio is centimetres per pixel, taken from the axis with less room, and the other
			// axis is centred. A 855 by 555 panel gives a 785 by 485 area. For a 12 m by 6 m
			// structure, 785/1200 = 0.65 is not above 485/600 = 0.81. So ratio = 1200/785 = 1.53,
			// and yL = (int)(242 - 196.2) + 55 = 100.
			if (areaWidth / widthStruct > areaHeight / heightStruct)
			{
				ratio = heightStruct / areaHeight;
				xL = (int)(areaWidth / 2 - widthStruct / (ratio * 2.0)) + yL;
			}
			else
			{
				ratio = widthStruct / areaWidth;
				yL = (int)(areaHeight / 2 - heightStruct / (ratio * 2.0)) + xL;
			}

			// Pens depend on the scale, so they are rebuilt on each pass. penWidth is 2/ratio,
			// about 1.3 px at 1.53 cm per pixel, and the thick pens are twice that.
			PENS.DisposePens();

			float penWidth = 1f / (0.5f * (float)ratio);
			float epaisseurM = penWidth * 2f;

			PENS.pMaille = new Pen(Brushes.Black, penWidth);
			PENS.pPlancher = new Pen(Brushes.LightSteelBlue, epaisseurM);
			PENS.pAcces = new Pen(Brushes.PaleVioletRed, epaisseurM);
			PENS.pLiaison1 = new Pen(Brushes.Black, penWidth);
			PENS.pLiaison1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
			PENS.pLiaison2 = new Pen(Brushes.Black, penWidth);
			PENS.pMD = new Pen(Brushes.Red, penWidth);
			PENS.pConsole = new Pen(Brushes.ForestGreen, penWidth);
			PENS.pMoisePlancher = new Pen(Brushes.LightSteelBlue, penWidth);
			PENS.Erreur = new Pen(Brushes.Red, epaisseurM);

            // Both error flags are cleared here and set again by the checks further down.
            configPlancher.reinitErreurPlancher();
            configPlancher.reinitErreurMoise();

            // Cells are placed left to right and top to bottom at running pixel offsets. Each cell
            // brings its top-left post, the last row adds the bottom posts, and the last column
            // adds the right posts, with the last cell also adding the bottom-right one. Each of
            // the (rows+1)×(columns+1) posts is thus added once.
            int yInit = yL;
            for (int i = 0; i < heightRangeeList.Count; i++)
			{
				int xInit = xL;
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille iMaille = listInfoMaille[i][j];
					// Neighbours are refreshed here, before the tower search and the checks below
					// read them.
					iMaille.tMaille = getMailleVoisine(i, j);
					iMaille.majGraph(xInit, yInit, (decimal)ratio);
					lGraphControl.Add(iMaille);

					InfoPoteau iPoteau = listInfoPoteau[i][j];
					iPoteau.majGraph(xInit, yInit, (decimal)ratio);
					lGraphControl.Add(iPoteau);

					// Bottom posts sit one cell height lower, using the Rectangle the cell has
					// just been given by majGraph.
					if (heightRangeeList.Count == (i + 1))
					{
                        InfoPoteau iPoteau4 = listInfoPoteau[listInfoPoteau.Count - 1][j];
                        iPoteau4.majGraph(xInit, yInit + iMaille.Rectangle.Height, (decimal)ratio);
                        lGraphControl.Add(iPoteau4);
					}

					xInit += iMaille.Rectangle.Width;

					if (widthRangeeList.Count == (j + 1))
					{
						InfoPoteau iPoteau2 = listInfoPoteau[i][listInfoPoteau[i].Count - 1];
						iPoteau2.majGraph(xInit, yInit, (decimal)ratio);
						lGraphControl.Add(iPoteau2);

						if (heightRangeeList.Count == (i + 1))
						{
							InfoPoteau iPoteau3 = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[i].Count - 1];
							iPoteau3.majGraph(xInit, yInit + iMaille.Rectangle.Height, (decimal)ratio);
							lGraphControl.Add(iPoteau3);
						}
						// The row offset moves once per row, after its last cell.
						yInit += iMaille.Rectangle.Height;
					}

				}
			}
            // Towers are found first. Then posts are reset and handed to their cells, cell sides
            // and entries are rebuilt, and tower cells are redone. The floor orientation steps
            // below read the result.
            majListTypeTour();
            majjPoteauMaille();
			majMaille();
			majMailleTourIsolee(majPlancher);
            // Orientation is recomputed when asked, or when the grid size differs from the
            // snapshot afficherPRE took. Otherwise, in automatic mode, the snapshot is put back,
            // because majRangeeListAuto replaced every cell and with it every orientation. In
            // manual mode the cells keep their own.
            if ((majPlancher) || (isNbMaillesDifferent()))
            {
                configPlancher.setRotationPlancherCasParticulierLiaison();
                configPlancher.majRotationPlancher();
                configPlancher.majRotationPlancherLiaison();
                configPlancher.optimisationPlancherLiaison();
                configPlancher.verifFinalePlancher();
            }
            else if (pre.isAutoDim)
            {
                setOldRotation();
            }
            // Entry frames are set on the towers only once the floor orientation is settled.
            majCadreEntree();
            configPlancher.reinitValidationRotationPlancher();
            configPlancher.verifSensPlancher();
            // Same condition that majAutoMaille receives: a lower liaison or more than three
            // levels.
            configPlancher.verifMoise((uC_Liaison1.iLiaison.IsLiaisonInf) || (iHauteur.nbNiv > 3));

            // Pixel offsets: the column plus boxes sit 3 px from the top and the row plus boxes 2
            // px from the left.
            updateControlWidth(3);
			updateControlHeight(2);

            majLabelChargePlancher();
            majLabelBoutonErreur();
            changementPlancher = false;

            Pen penCoffrage;
            // The outline turns red when either edge check in pre fails.
            if ((pre.isWidthRiveOK) && (pre.isHeightRiveOK))
            {
                penCoffrage = new Pen(Brushes.Black, penWidth);
            }
            else
            {
                penCoffrage = new Pen(Brushes.Red, penWidth);
            }
            // The outline and the PRE outline cover the same rectangle, the structure size scaled
            // to pixels.
            GCoffrage graphCoffrage = new GCoffrage(xL, yL,
                (int)Math.Round(pre.width * 100.0 / ratio), (int)Math.Round(pre.height * 100.0 / ratio), penCoffrage);
            graphCoffrage.IsMurTop = omTecPRE.structure.isMurTop;
            graphCoffrage.IsMurBottom = omTecPRE.structure.isMurBottom;
            graphCoffrage.IsMurLeft = omTecPRE.structure.isMurLeft;
            graphCoffrage.IsMurRight = omTecPRE.structure.isMurRight;
            lGraphControl.Add(graphCoffrage);

            GPRE graphPre = new GPRE(xL, yL,
                (int)Math.Round(pre.width * 100.0 / ratio), (int)Math.Round(pre.height * 100.0 / ratio), penCoffrage);
            lGraphControl.Add(graphPre);

            // addPP works in metres, so it receives metres per pixel: a ratio of 1.53 cm/px
            // becomes 0.0153.
            addPP(ratio / 100.0, xL, yL, (int)Math.Round(pre.height * 100.0 / ratio));

            panelStruct.ResumeLayout();
			// Refresh repaints at once through panelStruct_Paint.
			panelStruct.Refresh();
		}

        private void majCadreEntree()
        {
            foreach (Tour4P iTour in listTour4P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
            foreach (Tour6P iTour in listTour6P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
            foreach (Tour9P iTour in listTour9P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
        }

        /// <summary>
        /// True when the grid differs in row or column count from tabRotation, the only case where
        /// setOldRotation could not copy it back.
        /// </summary>
        private Boolean isNbMaillesDifferent()
        {
            if ((heightRangeeList.Count != tabRotation.GetLength(0)) ||
                (widthRangeeList.Count != tabRotation.GetLength(1)))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Shows the message for the floor and moise errors, the combined one taking precedence.
        /// The auto-configuration button appears only when there is an error, under the label and
        /// at its width; clicking it runs updatePanel(true).
        /// </summary>
        private void majLabelBoutonErreur()
        {
            if ((configPlancher.isErreurMoise) && (configPlancher.isErreurPlancher))
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurMoisePlancher");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurMoise)
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurMoise");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurPlancher");
                btConfigAuto.Visible = true;
            }
            else
            {
                labelErreur.Visible = false;
                btConfigAuto.Visible = false;
            }
            btConfigAuto.Location = new Point(labelErreur.Left, labelErreur.Bottom + 5);
            btConfigAuto.Width = labelErreur.Width;
        }

        /// <summary>
        /// Load text: 150 kg/m² as soon as one liaison cell is exactly 300 by 300 cm, 200 kg/m²
        /// otherwise.
        /// </summary>
        private void majLabelChargePlancher()
        {
            if (isLiaison3X3())
            {
                uC_Planchers1.labelCharge.Text = this.maRM.GetString("chargeRepartie") + " : " + "150 kg/m²";
            }
            else
            {
                uC_Planchers1.labelCharge.Text = this.maRM.GetString("chargeRepartie") + " : " + "200 kg/m²";
            }
        }

        private Boolean isLiaison3X3()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    if ((im.isLiaison) && (im.rHeight.cmDimension == 300) && (im.rWidth.cmDimension == 300))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private void setRotationPlancherCasParticulierLiaison()
        {
            suppValidationPlancher();
            
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    if ((im.isLiaison) && (im.rHeight.cmDimension == 300) && (im.rWidth.cmDimension == 300))
                    {
                        im.setRotationPlancherDamier(i, j);

                        if (im.tMaille[0] != null)
                        {
                            InfoMaille iMaille2 = im.tMaille[0];
                            iMaille2.setRotationPlancherDamier(i - 1, j - 1);
                            if (iMaille2.tMaille[0] != null)
                            {
                                iMaille2.tMaille[0].setRotationPlancherDamier(i - 2, j - 2);
                            }
                            if (iMaille2.tMaille[1] != null)
                            {
                                iMaille2.tMaille[1].setRotationPlancherDamier(i - 2, j - 1);
                            }
                            if (iMaille2.tMaille[7] != null)
                            {
                                iMaille2.tMaille[7].setRotationPlancherDamier(i - 1, j - 2);
                            }
                        }
                        if (im.tMaille[2] != null)
                        {
                            InfoMaille iMaille2 = im.tMaille[2];
                            iMaille2.setRotationPlancherDamier(i - 1, j + 1);
                            if (iMaille2.tMaille[1] != null)
                            {
                                iMaille2.tMaille[1].setRotationPlancherDamier(i - 2, j + 1);
                            }
                            if (iMaille2.tMaille[2] != null)
                            {
                                iMaille2.tMaille[2].setRotationPlancherDamier(i - 2, j + 2);
                            }
                            if (iMaille2.tMaille[3] != null)
                            {
                                iMaille2.tMaille[3].setRotationPlancherDamier(i - 1, j + 2);
                            }
                        }
                        if (im.tMaille[4] != null)
                        {
                            InfoMaille iMaille2 = im.tMaille[4];
                            iMaille2.setRotationPlancherDamier(i + 1, j + 1);
                            if (iMaille2.tMaille[3] != null)
                            {
                                iMaille2.tMaille[3].setRotationPlancherDamier(i + 1, j + 2);
                            }
                            if (iMaille2.tMaille[4] != null)
                            {
                                iMaille2.tMaille[4].setRotationPlancherDamier(i + 2, j + 2);
                            }
                            if (iMaille2.tMaille[5] != null)
                            {
                                iMaille2.tMaille[5].setRotationPlancherDamier(i + 2, j + 1);
                            }
                        }
                        if (im.tMaille[6] != null)
                        {
                            InfoMaille iMaille2 = im.tMaille[6];
                            iMaille2.setRotationPlancherDamier(i + 1, j - 1);
                            if (iMaille2.tMaille[5] != null)
                            {
                                iMaille2.tMaille[5].setRotationPlancherDamier(i + 2, j - 1);
                            }
                            if (iMaille2.tMaille[6] != null)
                            {
                                iMaille2.tMaille[6].setRotationPlancherDamier(i + 2, j - 2);
                            }
                            if (iMaille2.tMaille[7] != null)
                            {
                                iMaille2.tMaille[7].setRotationPlancherDamier(i + 1, j - 2);
                            }
                        }
                    }
                }
            }
        }

        private void suppValidationPlancher()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    im.isRotationPlancherValidée = false;
                }
            }
        }

        private void optimisationPlancherLiaison()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    if (im.isLiaison)
                    {
                        if (im.rWidth.cmDimension > im.rHeight.cmDimension)
                        {
                            if (im.isRotationPlancher)
                            {
                                if (((!InfoMaille.MailleIsTec(im.tMaille[7])) || (im.tMaille[7].isRotationPlancher)) &&
                                    ((!InfoMaille.MailleIsTec(im.tMaille[3])) || (im.tMaille[3].isRotationPlancher)))
                                {
                                    if ((InfoMaille.MailleIsLiaison(im.tMaille[7])) && (isChargeValide(im, im.tMaille[7], false)) &&
                                        (InfoMaille.MailleIsLiaison(im.tMaille[3])) && (isChargeValide(im, im.tMaille[3], false)))
                                    {
                                        im.isRotationPlancher = false;
                                        im.majGraphPlancher();
                                    }
                                    else if ((InfoMaille.MailleIsNotLiaison(im.tMaille[7])) && (InfoMaille.MailleIsLiaison(im.tMaille[3])) && (isChargeValide(im, im.tMaille[3], false)))
                                    {
                                        im.isRotationPlancher = false;
                                        im.majGraphPlancher();
                                    }
                                    else if ((InfoMaille.MailleIsNotLiaison(im.tMaille[3])) && (InfoMaille.MailleIsLiaison(im.tMaille[7])) && (isChargeValide(im, im.tMaille[7], false)))
                                    {
                                        im.isRotationPlancher = false;
                                        im.majGraphPlancher();
                                    }
                                }
                            }
                        }
                        else if (im.rWidth.cmDimension < im.rHeight.cmDimension)
                        {
                            if (!im.isRotationPlancher)
                            {
                                if (((InfoMaille.MailleIsTec(im.tMaille[1])) && (im.tMaille[1].isRotationPlancher)) ||
                                    ((InfoMaille.MailleIsTec(im.tMaille[5])) && (im.tMaille[5].isRotationPlancher)))
                                {
                                    if ((InfoMaille.MailleIsLiaison(im.tMaille[1])) && (isChargeValide(im, im.tMaille[1], true)) &&
                                        (InfoMaille.MailleIsLiaison(im.tMaille[5])) && (isChargeValide(im, im.tMaille[5], true)))
                                    {
                                        im.isRotationPlancher = true;
                                        im.majGraphPlancher();
                                    }
                                    else if ((InfoMaille.MailleIsNotLiaison(im.tMaille[1])) && (InfoMaille.MailleIsLiaison(im.tMaille[5])) && (isChargeValide(im, im.tMaille[5], true)))
                                    {
                                        im.isRotationPlancher = true;
                                        im.majGraphPlancher();
                                    }
                                    else if ((InfoMaille.MailleIsNotLiaison(im.tMaille[5])) && (InfoMaille.MailleIsLiaison(im.tMaille[1])) && (isChargeValide(im, im.tMaille[1], true)))
                                    {
                                        im.isRotationPlancher = true;
                                        im.majGraphPlancher();
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        private Boolean isChargeValide(InfoMaille iMaille, InfoMaille mailleVoisine, bool maillesVerticales)
        {
            if (maillesVerticales)
            {
                float widthMaille1 = iMaille.rWidth.cmDimension;
                float widthMaille2;
                if (mailleVoisine.isRotationPlancher)
                {
                    widthMaille2 = (iMaille.rHeight.cmDimension + mailleVoisine.rHeight.cmDimension) / 2;
                    if (((widthMaille1 == 250) && (widthMaille2 >= 250)) ||
                        ((widthMaille1 == 300) && (widthMaille2 >= 150)))
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
                else
                {
                    float heightMaille = iMaille.rHeight.cmDimension;

                    if ((widthMaille1 == 300) && (heightMaille == 300))
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }
            else if (!maillesVerticales)
            {
                float heightMaille1 = iMaille.rHeight.cmDimension;
                float heightMaille2;
                if (mailleVoisine.isRotationPlancher)
                {
                    float widthMaille = iMaille.rWidth.cmDimension;
                    if ((heightMaille1 == 300) && (widthMaille == 300))
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
                else
                {
                    heightMaille2 = ((iMaille.rWidth.cmDimension + mailleVoisine.rWidth.cmDimension) / 2);
                    if (((heightMaille1 == 250) && (heightMaille2 >= 250)) ||
                        ((heightMaille1 == 300) && (heightMaille2 >= 150)))
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private void majRotationPlancher()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    if (!im.isLiaison)
                    {
                        bool rotationPlancher = true;
                        if (im.isTec)
                        {
                            if ((im.iSideTop.IsEntreeBas) || (im.iSideBottom.IsEntreeBas))
                            {
                                rotationPlancher = false;
                            }
                            else if ((im.iSideLeft.IsEntreeBas) || (im.iSideRight.IsEntreeBas))
                            {
                                rotationPlancher = true;
                            }
                            else if ((InfoMaille.MailleIsTec(im.tMaille[0])) && (InfoMaille.MailleIsTec(im.tMaille[1])) &&
                                (InfoMaille.MailleIsTec(im.tMaille[7])) && (InfoMaille.MailleIsNotTec(im.tMaille[3])))
                            {
                                rotationPlancher = false;
                            }
                            else if ((im.rWidth.cmDimension == 100) && (im.rHeight.cmDimension == 150) && 
                                (InfoMaille.MailleIsNotTec(im.tMaille[7])) && ((im.tMaille[3] == null) || (!im.tMaille[3].IsMDLeft)))
                            {
                                rotationPlancher = false;
                            }
                            else if ((im.tMaille[1] != null) && (im.tMaille[1].IsMDBottom))
                            {
                                rotationPlancher = false;
                            }
                        }
                        else if ((im.isLiaison))
                        {
                            if (im.rWidth.isExtension)
                            {
                                rotationPlancher = true;
                            }
                            else if (im.rWidth.cmDimension < im.rHeight.cmDimension)
                            {
                                if (((im.tMaille[1] != null) && (im.tMaille[1].isTec) && (im.tMaille[1].isRotationPlancher)) ||
                                    ((im.tMaille[5] != null) && (im.tMaille[5].isTec) && (im.tMaille[5].isRotationPlancher)))
                                {
                                    rotationPlancher = false;
                                }
                                else
                                {
                                    rotationPlancher = true;
                                }
                            }
                            else
                            {
                                if (((im.tMaille[3] != null) && (im.tMaille[3].isTec) && (!im.tMaille[3].isRotationPlancher)) ||
                                    ((im.tMaille[7] != null) && (im.tMaille[7].isTec) && (!im.tMaille[7].isRotationPlancher)))
                                {
                                    rotationPlancher = true;
                                }
                                else
                                {
                                    rotationPlancher = false;
                                }
                            }
                        }
                        else if ((im.isExtension) && (im.rHeight.isExtension))
                        {
                            rotationPlancher = false;
                        }

                        im.isRotationPlancher = rotationPlancher;
                        im.majGraphPlancher();
                    }
                }
            }
        }

        private void majRotationPlancherLiaison()
        {
            List<List<InfoMaille>> listeListesMaillesAdjacentes = findAdjacentGroups();
            if (listeListesMaillesAdjacentes.Count > 0)
            {
                majRotationPlancherLiaison(listeListesMaillesAdjacentes);
            }
        }

        private void majRotationPlancherLiaison(List<List<InfoMaille>> listeListesMaillesAdjacentes)
        {
            foreach (List<InfoMaille> listeMaillesAdjacentes in listeListesMaillesAdjacentes)
            {
                List<InfoMaille> bonneRotation = new List<InfoMaille>();
                List<InfoMaille> mauvaiseRotation = new List<InfoMaille>();
                foreach (InfoMaille iMaille in listeMaillesAdjacentes)
                {
                    if ((iMaille.rHeight.cmDimension == 300) && (iMaille.rWidth.cmDimension == 300))
                    {
                        bonneRotation.Add(iMaille);
                        iMaille.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsTec(iMaille.tMaille[7])) && (iMaille.tMaille[7].isRotationPlancher == false))
                    {
                        iMaille.isRotationPlancher = true;
                        bonneRotation.Add(iMaille);
                        iMaille.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsTec(iMaille.tMaille[3])) && (iMaille.tMaille[3].isRotationPlancher == false))
                    {
                        iMaille.isRotationPlancher = true;
                        bonneRotation.Add(iMaille);
                        iMaille.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsTec(iMaille.tMaille[1])) && (iMaille.tMaille[1].isRotationPlancher == true))
                    {
                        iMaille.isRotationPlancher = false;
                        bonneRotation.Add(iMaille);
                        iMaille.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsTec(iMaille.tMaille[5])) && (iMaille.tMaille[5].isRotationPlancher == true))
                    {
                        iMaille.isRotationPlancher = false;
                        bonneRotation.Add(iMaille);
                        iMaille.majGraphPlancher();
                    }
                    else
                    {
                        mauvaiseRotation.Add(iMaille);
                    }
                }
                if (bonneRotation.Count == 0)
                {
                    listeMaillesAdjacentes[0].isRotationPlancher = true;
                    bonneRotation.Add(listeMaillesAdjacentes[0]);
                    mauvaiseRotation.Remove(listeMaillesAdjacentes[0]);
                }

                int indexMauvaise = 0;
                while (mauvaiseRotation.Count > 0)
                {
                    InfoMaille im = mauvaiseRotation[indexMauvaise];
                    if ((InfoMaille.MailleIsLiaison(im.tMaille[7])) && (bonneRotation.Contains(im.tMaille[7])))
                    {
                        im.isRotationPlancher = !im.tMaille[7].isRotationPlancher;
                        bonneRotation.Add(im);
                        mauvaiseRotation.Remove(im);
                        im.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsLiaison(im.tMaille[3])) && (bonneRotation.Contains(im.tMaille[3])))
                    {
                        im.isRotationPlancher = !im.tMaille[3].isRotationPlancher;
                        bonneRotation.Add(im);
                        mauvaiseRotation.Remove(im);
                        im.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsLiaison(im.tMaille[1])) && (bonneRotation.Contains(im.tMaille[1])))
                    {
                        im.isRotationPlancher = !im.tMaille[1].isRotationPlancher;
                        bonneRotation.Add(im);
                        mauvaiseRotation.Remove(im);
                        im.majGraphPlancher();
                    }
                    else if ((InfoMaille.MailleIsLiaison(im.tMaille[5])) && (bonneRotation.Contains(im.tMaille[5])))
                    {
                        im.isRotationPlancher = !im.tMaille[5].isRotationPlancher;
                        bonneRotation.Add(im);
                        mauvaiseRotation.Remove(im);
                        im.majGraphPlancher();
                    }
                    indexMauvaise++;
                    if (indexMauvaise >= mauvaiseRotation.Count)
                    {
                        indexMauvaise = 0;
                    }
                }
            }
        }

        private List<List<InfoMaille>> findAdjacentGroups()
        {
            bool[,] visited = new bool[heightRangeeList.Count, widthRangeeList.Count];
            var result = new List<List<InfoMaille>>();
            int[] dr = { -1, 1, 0, 0 };
            int[] dc = { 0, 0, -1, 1 };

            for (int r = 0; r < heightRangeeList.Count; r++)
            {
                for (int c = 0; c < widthRangeeList.Count; c++)
                {
                    if ((listInfoMaille[r][c].isLiaison) && !visited[r, c])
                    {
                        var group = new List<InfoMaille>();
                        exploreGroup(r, c, visited, dr, dc, group);
                        result.Add(group);
                    }
                }
            }

            return result;
        }

        private void exploreGroup(int row, int col, bool[,] visited, int[] dr, int[] dc, List<InfoMaille> group)
        {
            int numRows = heightRangeeList.Count;
            int numCols = widthRangeeList.Count;
            var queue = new Queue<(int, int)>();

            queue.Enqueue((row, col));
            visited[row, col] = true;

            while (queue.Count > 0)
            {
                var (r, c) = queue.Dequeue();
                group.Add(listInfoMaille[r][c]);

                for (int i = 0; i < 4; i++)
                {
                    int newR = r + dr[i];
                    int newC = c + dc[i];

                    if (newR >= 0 && newR < numRows && newC >= 0 && newC < numCols &&
                        !visited[newR, newC] && listInfoMaille[newR][newC].isLiaison)
                    {
                        queue.Enqueue((newR, newC));
                        visited[newR, newC] = true;
                    }
                }
            }
        }

        /// <summary>
        /// Draws the primary beams from pre.listPP: for each beam, one rectangle per column
        /// boundary over the strips it spans. ratio is in metres per pixel, xInit and yInit are the
        /// outline's top-left corner, and heightCoffrage is its pixel height.
        /// </summary>
        private void addPP(double ratio, int xInit, int yInit, int heightCoffrage)
        {
            ListMailleCalcul listePPWidth = pre.listWidth;
            ListMailleCalcul listPPHeight = pre.listHeight;
            List<Poutrelle> listePP = pre.listPP;
            bool passDessousPP = false;

            // Beams are walked from last to first while strips are consumed backwards from the
            // second-to-last height entry; the last entry is an edge. A beam whose getNbApp is n
            // spans n-1 strips. For heights 0.4, 1.5, 1.5, 1.5, 0.4 and a last beam of 3, it spans
            // entries 3 and 2, so 3.0 m, and the next beam starts at entry 1.
            int indexMaxHeight = (listPPHeight.Count - 2);
            // Beam rows start below the first edge strip and move down by each beam's span.
            int yInitPp = yInit + (int)Math.Round(listPPHeight[0].Dim / ratio);
            for (int indexPP = (listePP.Count - 1); indexPP >= 0; indexPP--)
            {
                Poutrelle poutrelle = listePP[indexPP];
                int nbMaille = poutrelle.getNbApp();
                double lgr = 0;
                for (int num = 0; num < (nbMaille - 1); num++)
                {
                    lgr += listPPHeight[indexMaxHeight].Dim;
                    indexMaxHeight--;
                }
                int cmLgr = (int)Math.Round(lgr / ratio);

                // Drawn length in pixels is DPoutrelle's Dimension when it is set. Otherwise it is
                // the span plus 0.2 m, and the first and last beam also add their edge strip less
                // 0.1 m. At 0.015 m/px a 3.0 m span gives 200 px, plus (int)(0.2/0.015) = 13, so
                // 213 px.
                int cmLargeurDebordant = 0;
                if (poutrelle.DPoutrelle != null)
                {
                    cmLargeurDebordant = (int)Math.Round(poutrelle.DPoutrelle.Dimension / ratio);
                }
                else
                {
                    cmLargeurDebordant = cmLgr + (int)(0.2 / ratio);
                    if (poutrelle == listePP.First())
                    {
                        int cmLargeurDebord = (int)(listPPHeight[0].Dim / ratio) - (int)(0.1 / ratio);
                        cmLargeurDebordant += cmLargeurDebord;
                    }
                    if (poutrelle == listePP.Last())
                    {
                        int cmLargeurDebord = (int)(listPPHeight[(listPPHeight.Count - 1)].Dim / ratio)
                            - (int)(0.1 / ratio);
                        cmLargeurDebordant += cmLargeurDebord;
                    }
                }

                // Half the overhang, used to centre a middle beam on its span: (213 - 200)/2 = 6
                // px.
                int cmDelta = (cmLargeurDebordant - cmLgr) / 2;
                // Thickness in pixels: TypePoutrelle.Largeur divided by 100, then by the
                // metres-per-pixel ratio.
                int cmEp = (int)Math.Round(poutrelle.TypePoutrelle.Largeur / 100.0 / ratio);

                // Rectangles start at the left edge of the first inner column.
                int xInitPp = xInit + (int)Math.Round(listePPWidth[0].Dim / ratio);

                // Special layout: a single beam over exactly three height strips, with DPoutrelle
                // longer than the three together. It is drawn red and centred on the outline. With
                // strips 0.5, 5.0 and 0.5 and DPoutrelle 6.6 m, the overhang is 0.6 m, so at 0.015
                // m/px the beam starts 20 px above yInit.
                bool isDerogation = false;
                if ((listePP.Count == 1) && (listPPHeight.Count == 3) && (listePP[0].DPoutrelle != null) && (listePP[0].DPoutrelle.Dimension >
                    listPPHeight[0].Dim  +  listPPHeight[1].Dim + listPPHeight[2].Dim))
                {
                    isDerogation = true;
                }

                // One rectangle at the left edge of each column after the first, the last edge
                // column included. Every other beam is shifted left by its own thickness, so
                // consecutive beams sit on opposite sides of each line.
                for (int j = 1; j < listePPWidth.Count; j++)
				{
                    int cmLargeursMaille = (int)Math.Round(listePPWidth[j].Dim / ratio);
                    int xtmp = xInitPp;
                    if (passDessousPP)
                    {
                        xtmp = xtmp - cmEp;
                    }

                    // Line width is 1/(50·ratio), about 1.3 px at 0.015 m/px. Colour is red for a
                    // beam without DPoutrelle or in the special layout, BurlyWood for PP_Max, and
                    // purple otherwise.
                    float tempWidth = 1f / (50f * (float)ratio);
                    Pen p3 = new Pen(Color.Purple, tempWidth);

                    if ((poutrelle.DPoutrelle == null) | isDerogation)
                    {
                        p3.Color = Color.Red;
                    }
                    else if (poutrelle == pre.PP_Max)
                    {
                        p3.Color = Color.BurlyWood;
                    }

                    GPoutrelle2 graphPoutrelle;
                    if (isDerogation)
                    {
                        double decTop = (listePP[0].DPoutrelle.Dimension - (listPPHeight[0].Dim + 
                            listPPHeight[1].Dim + listPPHeight[2].Dim)) / ratio / 2.0;
                        graphPoutrelle = new GPoutrelle2(xtmp, yInit - (int)decTop, cmEp, cmLargeurDebordant, p3);
                    }
                    else if (indexPP == (listePP.Count - 1))
					{
						graphPoutrelle = new GPoutrelle2(xtmp, yInit, cmEp, cmLargeurDebordant, p3);
					}
					else if (indexPP == 0)
					{
						graphPoutrelle = new GPoutrelle2(xtmp, yInit + heightCoffrage - cmLargeurDebordant, cmEp, cmLargeurDebordant, p3);
					}
                    else
                    {
                        graphPoutrelle = new GPoutrelle2(xtmp, yInitPp - cmDelta, cmEp, cmLargeurDebordant, p3);
                    }

                    lGraphControl.Add(graphPoutrelle);

                    xInitPp += cmLargeursMaille;
                }

                yInitPp += cmLgr;

                passDessousPP = !passDessousPP;
            }
        }

		/// <summary>
		/// Centres each column label over its first-row cell and marks the first and last columns
		/// as edges. It shows minus boxes only on inner columns in manual mode, and places plus box
		/// i-1 on the left edge of column i, y pixels from the top.
		/// </summary>
		private void updateControlWidth(int y)
		{
			for (int i = 0; i < widthRangeeList.Count; i++)
			{
				if (listInfoMaille.Count > 0)
				{
					Rectangle rect = listInfoMaille[0][i].Rectangle;
					int center = rect.Left + (rect.Width / 2);
					widthRangeeList[i].labelRangee.Left = center - (widthRangeeList[i].labelRangee.Width / 2);
					widthRangeeList[i].isRive = ((i <= 0) || (i >= widthRangeeList.Count - 1));
					widthRangeeList[i].pbLess.Visible = ((pre.isAutoDim == false) && (i > 0) && (i < widthRangeeList.Count- 1));

					if (i > 0)
					{
						widthPbMore[i - 1].Location = new Point(rect.Left - (widthPbMore[i - 1].Width / 2), y);
						widthPbMore[i - 1].Visible = (pre.isAutoDim == false);
					}
				}
			}
		}

		/// <summary>
		/// Row version: each label is centred beside the first cell of its row, and the plus boxes
		/// sit x pixels from the left edge.
		/// </summary>
		private void updateControlHeight(int x)
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				if (listInfoMaille[0].Count > 0)
				{
					Rectangle rect = listInfoMaille[i][0].Rectangle;
					int center = rect.Top + (rect.Height / 2);
					heightRangeeList[i].labelRangee.Top = center - (heightRangeeList[i].labelRangee.Height / 2);
					heightRangeeList[i].isRive = ((i <= 0) || (i >= heightRangeeList.Count - 1));
					heightRangeeList[i].pbLess.Visible = ((pre.isAutoDim == false) && (i > 0) && (i < heightRangeeList.Count - 1));
					if (i > 0)
					{
						heightPbMore[i - 1].Location = new Point(x, rect.Top - (heightPbMore[i - 1].Height / 2));
						heightPbMore[i - 1].Visible = (pre.isAutoDim == false);
					}
				}
			}
		}

		/// <summary>
		/// Appends a row strip at the bottom.
		/// </summary>
		private void addHeightControls(int value)
		{
            addHeightControls(heightRangeeList.Count, value);
		}

        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            // A plus box is added only when a strip already exists, keeping the boxes at rows
            // minus one. The boxes are interchangeable, because updateControlHeight positions them
            // by list index, so a new one is always appended whatever the strip's position.
            if (index > 0)
            {
                insertHeightPbMore(heightPbMore.Count);
            }
        }

        /// <summary>
        /// Inserts a row of cells at pos, one per existing column, linked to row strip pos and to
        /// each column strip. With no columns yet it inserts an empty list.
        /// </summary>
        private void insertHeightControlMaille(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new List<InfoMaille>());
                int widthSize = widthRangeeList.Count;
                for (int j = 0; j < widthSize; j++)
                {
                    InfoRangee iRangeeWidth = widthRangeeList[j];
                    InfoRangee iRangeeHeight = heightRangeeList[pos];
                    InfoMaille infoMaille = new InfoMaille(iRangeeWidth, iRangeeHeight, omTecPRE, 0, 0);
                    listInfoMaille[pos].Add(infoMaille);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Inserts a row of posts at pos, columns plus one of them, or an empty row while there are
        /// no columns.
        /// </summary>
        private void insertHeightControlPoteau(int pos)
        {
            try
            {
                listInfoPoteau.Insert(pos, new List<InfoPoteau>());
                int widthSize = 0;
                if (widthRangeeList.Count > 0)
                {
                    widthSize = widthRangeeList.Count + 1;
                }
                for (int j = 0; j < widthSize; j++)
                {
                    InfoPoteau infoPoteau = new InfoPoteau(0);
                    listInfoPoteau[pos].Add(infoPoteau);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

		/// <summary>
		/// Creates the strip, its label and the minus box nested inside the label. The click
		/// handlers read the InfoRangee back from the Tag of the label and of the minus box.
		/// </summary>
		private void insertHeightLabelMaille(int index, int value)
		{
            InfoRangee infoRangeeHeight = new InfoRangee(value, false, false);
			Control label = infoRangeeHeight.createLabelRangee(false);
			label.Click += labelMailleHeight_Click;
			heightRangeeList.Insert(index, infoRangeeHeight);
			this.panelStruct.Controls.Add(label);
			Control ps = iStructureTec.createPictureBoxLess(infoRangeeHeight);
			ps.Click += bt_lessPanelHeight_Click;
			label.Controls.Add(ps);
		}

		private void insertHeightPbMore(int index)
		{
			Control pb = iStructureTec.createPictureBoxMore();
			pb.Click += bt_morePanelHeight_Click;
			heightPbMore.Insert(index, pb);
			this.panelStruct.Controls.Add(pb);
		}

		/// <summary>
		/// Removal is refused with a message when a tower or extension cell in the row has a
		/// liaison on one side and no structure on the other.
		/// </summary>
		private void verifiedRmHeightControls(int index)
		{
            if (isAttLiaisonHeight(index))
            {
                showMsgIsLiaison();
                return;
            }
            rmHeightControls(index);
		}

        /// <summary>
        /// True when, for any tower or extension cell of the row, the cell above is not structure
        /// and the one below is liaison, or the reverse.
        /// </summary>
        private Boolean isAttLiaisonHeight(int index)
        {
            Boolean isAttLiaison = false;
            for (int i = 0; i < this.widthRangeeList.Count; i++)
            {
                InfoMaille _iMaille = this.listInfoMaille[index][i];
                if ((_iMaille.isTec) || (_iMaille.isExtension))
                {
                    bool attLiaisonTop =
                    (InfoMaille.MailleIsNotStructTec(_iMaille.tMaille[1])) &&
                    (InfoMaille.MailleIsLiaison(_iMaille.tMaille[5]));
                    bool attLiaisonBottom =
                    (InfoMaille.MailleIsNotStructTec(_iMaille.tMaille[5])) &&
                    (InfoMaille.MailleIsLiaison(_iMaille.tMaille[1]));
                    if ((attLiaisonTop) || (attLiaisonBottom))
                    {
                        isAttLiaison = true;
                        break;
                    }
                }
            }
            return isAttLiaison;
        }

        /// <summary>
        /// True when no tower cell of the row has a liaison cell directly above or below. The first
        /// and last rows only look inward.
        /// </summary>
        private Boolean isAttNotLiaisonHeight(int index)
        {
            Boolean isAttLiaison = false;
            for (int i = 0; i < this.widthRangeeList.Count; i++)
            {
                bool _isTec = this.listInfoMaille[index][i].isTec;
                bool isLiaisonTop = (index != 0) && (this.listInfoMaille[index - 1][i].isLiaison);
                bool isLiaisonBottom = (index != this.heightRangeeList.Count - 1) &&
                    (this.listInfoMaille[index + 1][i].isLiaison);
                if ((_isTec) && ((isLiaisonTop) || (isLiaisonBottom)))
                {
                    isAttLiaison = true;
                    break;
                }
            }
            return (!isAttLiaison);
        }

        /// <summary>
        /// True when at least one cell of the row passes both liaison tests.
        /// </summary>
        private Boolean isLiaisonPossibleHeight(int index)
        {
            bool isLiaisonPossible = false;
            for (int i = 0; i < this.widthRangeeList.Count; i++)
            {
                if ((this.listInfoMaille[index][i].isLiaisonPossible()) && (this.listInfoMaille[index][i].isLiaisonDimensionPossible()))
                {
                    isLiaisonPossible = true;
                    break;
                }
            }
            return isLiaisonPossible;
        }

        /// <summary>
        /// Removes the strip's controls, the last plus box, and the cell row and post row at the
        /// same index, then redraws with orientation recomputed.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee ir = heightRangeeList[index];
            ir.rmControlRangee();
            heightRangeeList.Remove(ir);

            Control control = heightPbMore.Last();
            this.panelStruct.Controls.Remove(control);
            heightPbMore.Remove(control);
            control.Dispose();

            List<InfoMaille> lm = this.listInfoMaille[index];
            lm.Clear();
            this.listInfoMaille.Remove(lm);

            List<InfoPoteau> lp = this.listInfoPoteau[index];
            lp.Clear();
            this.listInfoPoteau.Remove(lp);

            afficherPRE(true);
        }

        /// <summary>
        /// True when any cell of the row is a tower cell; this selects the 100 to 150 cm range in
        /// the row size menu.
        /// </summary>
        private Boolean isTecHeight(int index)
        {
            bool isTec = false;
            for (int i = 0; i < this.widthRangeeList.Count; i++)
            {
                if (this.listInfoMaille[index][i].isTec)
                {
                    isTec = true;
                    break;
                }
            }
            return isTec;
        }

        /// <summary>
        /// True when any cell of the row is a liaison; such rows get no free-size box.
        /// </summary>
        private Boolean isLiaisonHeight(int index)
        {
            bool isLiaison = false;
            for (int i = 0; i < this.widthRangeeList.Count; i++)
            {
                if (this.listInfoMaille[index][i].isLiaison)
                {
                    isLiaison = true;
                    break;
                }
            }
            return isLiaison;
        }

        /// <summary>
        /// Appends a column strip at the right.
        /// </summary>
        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }

        private void addWidthControls(int index, int value)
        {
            insertWidthLabelMaille(index, value);
            if (index > 0)
            {
                // Same interchangeable plus-box rule as for rows, positioned by
                // updateControlWidth.
                insertWidthPbMore(widthPbMore.Count);
            }
        }

        /// <summary>
        /// Inserts the cell at column pos in every row, linked to column strip pos and to that
        /// row's strip. With no rows yet nothing is inserted.
        /// </summary>
        private void insertWidthControlMaille(int pos)
        {
            try
            {
                int heightSize = heightRangeeList.Count;
                for (int j = 0; j < heightSize; j++)
                {
                    InfoRangee iRangeeWidth = widthRangeeList[pos];
                    InfoRangee iRangeeHeight = heightRangeeList[j];
                    InfoMaille infoMaille = new InfoMaille(iRangeeWidth, iRangeeHeight, omTecPRE, 0, 0);
                    listInfoMaille[j].Insert(pos, infoMaille);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Inserts a post at column pos in each of the rows-plus-one post rows, or in none while
        /// there are no rows.
        /// </summary>
        private void insertWidthControlPoteau(int pos)
        {
            try
            {
                int heightSize = heightRangeeList.Count;
                if (heightSize > 0)
                {
                    heightSize = heightSize + 1;
                }
                for (int j = 0; j < heightSize; j++)
                {
                    InfoPoteau infoPoteau = new InfoPoteau(0);
                    listInfoPoteau[j].Insert(pos, infoPoteau);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Column version of insertHeightLabelMaille, with the same Tag rule for the click
        /// handlers.
        /// </summary>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee infoRangeeLengh = new InfoRangee(value, false, false);
            Control label = infoRangeeLengh.createLabelRangee(false);
            label.Click += labelMailleWidth_Click;
            widthRangeeList.Insert(index, infoRangeeLengh);
            this.panelStruct.Controls.Add(label);
            Control ps = iStructureTec.createPictureBoxLess(infoRangeeLengh);
            ps.Click += bt_lessPanelWidth_Click;
            label.Controls.Add(ps);
        }

        private void insertWidthPbMore(int index)
        {
            Control pb = iStructureTec.createPictureBoxMore();
            pb.Click += bt_morePanelWidth_Click;
            widthPbMore.Insert(index, pb);
            this.panelStruct.Controls.Add(pb);
        }

        /// <summary>
        /// Same refusal rule as for rows, checked on the cells to the left and right.
        /// </summary>
        private void verifiedRmWidthControls(int index)
        {
            if (isAttLiaisonWidth(index))
            {
                this.showMsgIsLiaison();
                return;
            }
            rmWidthControls(index);
        }

        /// <summary>
        /// True when, for any tower or extension cell of the column, the cell to the right
        /// (tMaille[3]) is not structure and the one to the left (tMaille[7]) is liaison, or the
        /// reverse.
        /// </summary>
        private Boolean isAttLiaisonWidth(int index)
        {
            Boolean isAttLiaison = false;
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                InfoMaille _iMaille = this.listInfoMaille[i][index];
                if ((_iMaille.isTec) || (_iMaille.isExtension))
                {
                    bool attLiaisonTop =
                    (InfoMaille.MailleIsNotStructTec(_iMaille.tMaille[3])) &&
                    (InfoMaille.MailleIsLiaison(_iMaille.tMaille[7]));
                    bool attLiaisonBottom =
                    (InfoMaille.MailleIsNotStructTec(_iMaille.tMaille[7])) &&
                    (InfoMaille.MailleIsLiaison(_iMaille.tMaille[3]));
                    if ((attLiaisonTop) || (attLiaisonBottom))
                    {
                        isAttLiaison = true;
                        break;
                    }
                }
            }
            return isAttLiaison;
        }

        /// <summary>
        /// Column version: true when no tower cell has a liaison cell directly to its left or
        /// right.
        /// </summary>
        private Boolean isAttNotLiaisonWidth(int index)
        {
            Boolean isAttLiaison = false;
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                bool _isTec = this.listInfoMaille[i][index].isTec;
                bool isLiaisonTop = (index != 0) && (this.listInfoMaille[i][index - 1].isLiaison);

                bool isLiaisonBottom = (index != this.widthRangeeList.Count - 1) &&
                    (this.listInfoMaille[i][index + 1].isLiaison);
                if ((_isTec) && ((isLiaisonTop) || (isLiaisonBottom)))
                {
                    isAttLiaison = true;
                    break;
                }
            }
            return (!isAttLiaison);
        }

        /// <summary>
        /// True when at least one cell of the column passes both liaison tests.
        /// </summary>
        private Boolean isLiaisonPossibleWidth(int index)
        {
            bool isLiaisonPossible = false;
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                if ((this.listInfoMaille[i][index].isLiaisonPossible()) && (this.listInfoMaille[i][index].isLiaisonDimensionPossible()))
                {
                    isLiaisonPossible = true;
                    break;
                }
            }
            return isLiaisonPossible;
        }

        /// <summary>
        /// Column version of rmHeightControls: removes the strip's controls, the last plus box, and
        /// the cell and post at index in each cell row, then redraws.
        /// </summary>
        private void rmWidthControls(int index)
        {
            InfoRangee ir = widthRangeeList[index];
            ir.rmControlRangee();
            widthRangeeList.Remove(ir);

            Control control = widthPbMore.Last();
            this.panelStruct.Controls.Remove(control);
            widthPbMore.Remove(control);
            control.Dispose();

            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                listInfoMaille[i].RemoveAt(index);
                listInfoPoteau[i].RemoveAt(index);
            }

            afficherPRE(true);
        }

        private Boolean isTecWidth(int index)
        {
            bool isTec = false;
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                if (this.listInfoMaille[i][index].isTec)
                {
                    isTec = true;
                    break;
                }
            }
            return isTec;
        }

        private Boolean isLiaisonWidth(int index)
        {
            bool isLiaison = false;
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                if (this.listInfoMaille[i][index].isLiaison)
                {
                    isLiaison = true;
                    break;
                }
            }
            return isLiaison;
        }

        /// <summary>
        /// Plus box k lies between columns k and k+1, so the new column goes in at k+1. Clicking
        /// the second box, index 1, puts it between the old columns 1 and 2.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            int pos = widthPbMore.IndexOf((Control)sender) + 1;
            int value = 0;

            if (pos < 0)
            {
                return;
            }

            // New columns take the default tower length.
            value = cmDefLongueurTec;

            // The strip must exist before its posts and cells, which read widthRangeeList[pos].
            insertWidthLabelMaille(pos, value);
            insertWidthControlPoteau(pos);
            insertWidthControlMaille(pos);

            // A column inserted just right of an extension column becomes an extension too, at 35
            // cm.
            if (pos > 0)
            {
                if (widthRangeeList[pos - 1].isExtension)
                {
                    widthRangeeList[pos].isExtension = true;
                    widthRangeeList[pos].cmDimension = 35;
                }
            }
            else if ((pos < (widthRangeeList.Count - 1)) && (widthRangeeList[pos + 1].isExtension))
            {
                widthRangeeList[pos].isExtension = true;
                widthRangeeList[pos].cmDimension = 35;
            }

            int heightSize = heightRangeeList.Count;

            // Each new cell takes its kind from its left and right neighbours through
            // paramInsertMaille. The last argument is false here and true in the row version.
            for (int i = 0; i < heightSize; i++)
            {
                InfoMaille iMailleNew = listInfoMaille[i][pos];
                InfoMaille imMailleGauche = null, imMailleDroite = null;
                if (pos > 0)
                {
                    imMailleGauche = listInfoMaille[i][pos - 1];
                }
                if (pos < widthRangeeList.Count - 1)
                {
                    imMailleDroite = listInfoMaille[i][pos + 1];
                }
                iMailleNew.paramInsertMaille(imMailleGauche, imMailleDroite,
                    ((widthRangeeList[pos].isExtension) || (heightRangeeList[i].isExtension)),
                     ((widthRangeeList[pos].isConsole) || (heightRangeeList[i].isConsole)), uC_Planchers1.isPlatelage, false);
            }
            insertWidthPbMore(widthPbMore.Count);

            afficherPRE(true);
        }

        private void bt_lessPanelWidth_Click(object sender, EventArgs e)
        {
            // A grid keeps at least three columns: two edges and one inner column.
            if (widthRangeeList.Count <= 3)
            {
                return;
            }
            Control control = (Control)sender;
            int pos = this.widthRangeeList.IndexOf((InfoRangee)control.Tag);
            if (pos >= 0)
            {
                verifiedRmWidthControls(pos);
            }
        }

        /// <summary>
        /// Manual mode only. Clicks on edge columns are ignored, and both mouse buttons open the
        /// same size menu.
        /// </summary>
        private void labelMailleWidth_Click(object sender, EventArgs e)
        {
            if (pre.isAutoDim == false)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
                if (iRangee.isRive)
                {
                    return;
                }
                if (((MouseEventArgs)e).Button == MouseButtons.Left)
                {
                    showContextMenuDimensionWidth(iRangee);
                }
                else if (((MouseEventArgs)e).Button == MouseButtons.Right)
                {
                    showContextMenuDimensionWidth(iRangee);
                }
            }
        }

        /// <summary>
        /// Row version of bt_morePanelWidth_Click: it uses the default tower width and passes true
        /// as the last paramInsertMaille argument.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            int pos = heightPbMore.IndexOf((Control)sender) + 1;
            int value = 0;

            if (pos < 0)
            {
                return;
            }

            value = cmDefLargeurTec;

            insertHeightLabelMaille(pos, value);
            insertHeightControlPoteau(pos);
            insertHeightControlMaille(pos);

            if (pos > 0)
            {
                if (heightRangeeList[pos - 1].isExtension)
                {
                    heightRangeeList[pos].isExtension = true;
                    heightRangeeList[pos].cmDimension = 35;
                }
            }
            else if ((pos < (heightRangeeList.Count - 1)) && (heightRangeeList[pos + 1].isExtension))
            {
                heightRangeeList[pos].isExtension = true;
                heightRangeeList[pos].cmDimension = 35;
            }

            int widthSize = widthRangeeList.Count;

            for (int j = 0; j < widthSize; j++)
            {
                InfoMaille iMailleNew = listInfoMaille[pos][j];
                InfoMaille imMailleGauche = null, imMailleDroite = null;
                if (pos > 0)
                {
                    imMailleGauche = listInfoMaille[pos - 1][j];
                }
                if (pos < heightRangeeList.Count - 1)
                {
                    imMailleDroite = listInfoMaille[pos + 1][j];
                }
                iMailleNew.paramInsertMaille(imMailleGauche, imMailleDroite,
                    ((heightRangeeList[pos].isExtension) || (widthRangeeList[j].isExtension)),
                     ((heightRangeeList[pos].isConsole) || (widthRangeeList[j].isConsole)), uC_Planchers1.isPlatelage, true);
            }
            insertHeightPbMore(heightPbMore.Count);

            afficherPRE(true);
        }

        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            // A grid keeps at least three rows: two edges and one inner row.
            if (heightRangeeList.Count <= 3)
            {
                return;
            }
            Control control = (Control)sender;
            int pos = heightRangeeList.IndexOf((InfoRangee)control.Tag);
            if (pos >= 0)
            {
                verifiedRmHeightControls(pos);
            }
        }

        /// <summary>
        /// Row version of labelMailleWidth_Click.
        /// </summary>
        private void labelMailleHeight_Click(object sender, EventArgs e)
        {
            if (pre.isAutoDim == false)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
                if (iRangee.isRive)
                {
                    return;
                }
                if (((MouseEventArgs)e).Button == MouseButtons.Left)
                {
                    showContextMenuDimensionHeight(iRangee);
                }
                else if (((MouseEventArgs)e).Button == MouseButtons.Right)
                {
                    showContextMenuDimensionHeight(iRangee);
                }
            }
        }

        /// <summary>
        /// Draws every control from the last updatePanel pass in list order, so the beams, added
        /// last, are drawn over the cells.
        /// </summary>
        private void panelStruct_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            Graphics g = e.Graphics;

            foreach (IGraphControl iGraphControl in lGraphControl)
            {
                iGraphControl.draw(g);
            }
        }

		/// <summary>
		/// Manual mode only. A right click on a tower cell, or on a liaison cell that can take a
		/// floor while platelage is on, opens the cell menu for that cell.
		/// </summary>
		private void panelStruct_MouseClick(object sender, MouseEventArgs e)
		{
			if (pre.isAutoDim == false)
			{
				IGraphControl iGraphControl = getMailleClick(e);
                if (iGraphControl is InfoMaille)
				{
                    InfoMaille iMaille = (InfoMaille)iGraphControl;
					if (e.Button == MouseButtons.Right)
					{
                        if ((iMaille.isLiaison && iMaille.isPlancherPossible() && uC_Planchers1.isPlatelage) || (iMaille.isTec))
						{
							contextMenuStripMaille.Show(MousePosition.X, MousePosition.Y);
							currentMaille = iMaille;
                            // The floor item is shown only for liaison cells while platelage is
                            // on. The rotation item follows isPlancher, except that a liaison cell
                            // with a side of 70 cm or less never shows it.
                            ajouterPlancherToolStripMenuItem.Visible = (uC_Planchers1.isPlatelage) && (iMaille.isLiaison);
                            if (iMaille.isLiaison)
                            {
                                if ((iMaille.rWidth.cmDimension <= 70) || (iMaille.rHeight.cmDimension <= 70))
                                {
                                    if (iMaille.isPlancher)
                                    {
                                        rotationPlancherToolStripMenuItem.Visible = false;
                                    }
                                    else
                                    {
                                        rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                                    }
                                }
                                else
                                {
                                    rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                                }
                            }
                            else
                            {
                                rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                            }
                            // Item text follows the cell's floor state: "SupprimerStructureVide"
                            // when it has no floor, "AjouterStructureVide" when it has one.
                            String txtVide = this.maRM.GetString("SupprimerStructureVide");
                            if (iMaille.isPlancher)
                            {
                                txtVide = this.maRM.GetString("AjouterStructureVide");
                            }
                            ajouterPlancherToolStripMenuItem.Text = txtVide;
						}
					}
				}
            }
		}

		private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
		{
		}

		/// <summary>
		/// Applies the preset size held in Tag to the current strip and redraws with orientation
		/// recomputed.
		/// </summary>
		private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
		{
			int cmDim = ((int)((ToolStripMenuItem)sender).Tag);
			currentRangee.cmDimension = cmDim;
            afficherPRE(true);
		}

        /// <summary>
        /// Each keystroke restarts the one-second timer, so the size is applied once typing stops.
        /// </summary>
        private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            timerUserDim.Start();
        }

        /// <summary>
        /// Text that is not a number is ignored. A value under 35 is replaced by "35", which raises
        /// TextChanged again and so applies 35 one second later.
        /// </summary>
        private void timerUserDim_Tick(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            int intDim;
            if (int.TryParse(contextMenuUserDim.Text, out intDim))
            {
                if (intDim < 35)
                {
                    contextMenuUserDim.Text = "35";
                    return;
                }
                currentRangee.cmDimension = intDim;

                // The size is applied through afficherPRE, like the sizes picked from the menu.
                afficherPRE(true);
            }
        }

        /// <summary>
        /// Turns the current strip into a tower strip through paramModifTecWidth or
        /// paramModifTecHeight.
        /// </summary>
        private void ajouterTourechafRangeeToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (currentRangeeIsWidth)
			{
				paramModifTecWidth(currentRangee);
			}
			else
			{
				paramModifTecHeight(currentRangee);
			}
		}

		/// <summary>
		/// A liaison strip needs several things: a cell that allows it, no tower cell touching a
		/// liaison across it, a size accepted by isLiaisonDimPossible, and a position at least two
		/// strips in from each edge. With 7 columns, only indices 2 to 4 qualify. The grid is
		/// redrawn even when the liaison is refused.
		/// </summary>
		private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (currentRangeeIsWidth)
			{
				int indexR = widthRangeeList.IndexOf(currentRangee);
                if ((isLiaisonPossibleWidth(indexR)) && (isAttNotLiaisonWidth(indexR)) &&
                    (InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension)) && 
                    (indexR > 1) && (indexR < widthRangeeList.Count -2))
				{
					currentRangee.isExtension = false;
					currentRangee.isConsole = false;
					for (int i = 0; i < heightRangeeList.Count; i++)
					{
						listInfoMaille[i][indexR].addLiaison(uC_Planchers1.isPlatelage);
					}
				}
				else
				{
                    showMsgLiaisonImpossible();
				}
			}
			else
			{
				int indexR = heightRangeeList.IndexOf(currentRangee);
                if ((isLiaisonPossibleHeight(indexR)) && (isAttNotLiaisonHeight(indexR)) &&
                    (InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension)) &&
                    (indexR > 1) && (indexR < heightRangeeList.Count - 2))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        listInfoMaille[indexR][i].addLiaison(uC_Planchers1.isPlatelage);
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            afficherPRE(true);
		}

		/// <summary>
		/// Void is refused with a message when a tower cell in the strip touches a liaison across
		/// it. Otherwise the strip also loses its extension and console flags.
		/// </summary>
		private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (currentRangeeIsWidth)
			{
				int indexR = widthRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonWidth(indexR))
				{
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
					{
						listInfoMaille[i][indexR].isVide = true;
					}
				}
				else
				{
					this.showMsgIsLiaison();
				}
			}
			else
			{
				int indexR = heightRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonHeight(indexR))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
					for (int i = 0; i < widthRangeeList.Count; i++)
					{
						listInfoMaille[indexR][i].isVide = true;
					}
				}
				else
				{
					this.showMsgIsLiaison();
				}
			}
            afficherPRE(true);
        }

		/// <summary>
		/// Same rule as the void item, marking every cell of the strip as wall.
		/// </summary>
		private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (currentRangeeIsWidth)
			{
				int indexR = widthRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonWidth(indexR))
				{
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
					{
						listInfoMaille[i][indexR].isMur = true;
					}
				}
				else
				{
					this.showMsgIsLiaison();
				}
			}
			else
			{
				int indexR = heightRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonHeight(indexR))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
					{
						listInfoMaille[indexR][i].isMur = true;
					}
				}
				else
				{
					this.showMsgIsLiaison();
				}
			}
            afficherPRE(true);
        }

		/// <summary>
		/// Resize only starts the timer. Its tick stops it and redraws once, without recomputing
		/// floor orientation.
		/// </summary>
		private void FM_Volume_Resize(object sender, EventArgs e)
		{
			timerResize.Start();
		}

		private void timerResize_Tick(object sender, EventArgs e)
		{
			timerResize.Stop();
			updatePanel(false);
		}

		/// <summary>
		/// Checks parameters and heights, and warns about stability and about floor or moise errors
		/// without blocking. It then saves, regenerates the DXF and closes with OK.
		/// </summary>
		private void bt_Valider_Click(object sender, EventArgs e)
        {
            if (!uC_PRE_Param1.isValid)
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
                return;
            }
            // When the user load is below the computed one, answering Yes to the question keeps
            // the form open.
            if (pre.isChargePreUser && pre.chargePreUser < pre.chargePreAuto)
            {
                if (MessageBox.Show("Veuillez vérifier la charge des prédale.", "Attention", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    return;
                }
            }
            // Refreshes iHauteur from the parameter control before the height checks.
            uC_PRE_Param1.getHauteur();

            // Mini towers skip the range check. Otherwise the fork height must lie between
            // hauteurMin and hauteurMax.
            if (!iHauteur.miniTour)
            {
                if (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax)
                {
                    MessageBox.Show(string.Format("La hauteur fond de fourche doit être supérieure à {0}m et inférieur à {1}m pour {2} niveau(x) de cadre.", iHauteur.hauteurMin, iHauteur.hauteurMax, iHauteur.nbNiv), this.maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
            }
            // Above 6 m only a warning is shown.
            if (iHauteur.hauteurFF > 6)
			{
				MessageBox.Show(this.maRM.GetString("InfoStabTec"), this.maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}

            if ((configPlancher.isErreurMoise) && (configPlancher.isErreurPlancher))
            {
                MessageBox.Show(this.maRM.GetString("ErreurMoisePlancher"), this.maRM.GetString("Avertissement"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (configPlancher.isErreurMoise)
            {
                MessageBox.Show(this.maRM.GetString("ErreurMoise"), this.maRM.GetString("Avertissement"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (configPlancher.isErreurPlancher)
            {
                MessageBox.Show(this.maRM.GetString("ErreurPlancher"), this.maRM.GetString("Avertissement"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            EnregistrementStructure();
            omTecPRE.CreerDocumentDxf();

            this.DialogResult = DialogResult.OK;
		}

        /// <summary>
        /// The button's DialogResult of Cancel, set in InitializeComponent, closes the form.
        /// omTecPRE keeps whatever afficherPRE last wrote into it.
        /// </summary>
        private void bt_Annuler_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Runs the same parameter and load checks as validation, then derives the beam and joist
        /// sizes for the note and writes it as a docx document. Any exception is reported through
        /// NoemiError.
        /// </summary>
        private void buttonNoteCalcul_Click(object sender, EventArgs e)
        {
            if (!uC_PRE_Param1.isValid)
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
                return;
            }
            if (pre.isChargePreUser && pre.chargePreUser < pre.chargePreAuto)
            {
                if (MessageBox.Show("Veuillez vérifier la charge des prédale.", "Attention", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    return;
                }
            }
            try
            {
                if (saveFileDialogNoteCalcul.ShowDialog() == DialogResult.OK)
                {
                    double poutreLgr = 0;
                    double poutreEp = 0;
                    double solivesLgr = 0;
                    double solivesEp = 0;
                    // indexBD walks the height strips from the first inner one, and each beam
                    // before PP_Max moves it by getNbApp-1. With two beams of three supports and
                    // PP_Max second, indexBD ends at 1 + 2 = 3.
                    int indexBD = 1;
                    foreach (Poutrelle poutre in pre.listPP)
                    {
                        if (poutre == pre.PP_Max)
                        {
                            // A two-support beam spans one strip, used for both values. Otherwise
                            // the length is the structural one of the strips at indexBD and
                            // indexBD+1, and the spacing is the other.
                            if (poutre.getNbApp() == 2)
                            {
                                poutreLgr = pre.listHeight[indexBD].Dim;
                                poutreEp = pre.listHeight[indexBD].Dim;
                            }
                            else
                            {
                                if (pre.listHeight[indexBD].IsStruct)
                                {
                                    poutreLgr = pre.listHeight[indexBD].Dim;
                                    poutreEp = pre.listHeight[indexBD + 1].Dim;
                                }
                                else
                                {
                                    poutreLgr = pre.listHeight[indexBD + 1].Dim;
                                    poutreEp = pre.listHeight[indexBD].Dim;
                                }
                            }
                            break;
                        }
                        else
                        {
                            indexBD += poutre.getNbApp() - 1;
                        }
                    }

                    int indexMax = 0;
                    double widthMax = 0;
                    for (int i = 1; i < pre.listWidth.Count - 1; i++)
                    {
                        if (pre.listWidth[i].Dim > widthMax)
                        {
                            indexMax = i;
                            widthMax = pre.listWidth[i].Dim;
                        }
                    }

                    // The widest column and its wider neighbour give the joist length and spacing.
                    // The edge strips are left out of the search above, so both neighbours of the
                    // widest column exist.
                    if (pre.listWidth[indexMax].IsStruct)
                    {
                        solivesLgr = widthMax;
                        solivesEp = Math.Max(pre.listWidth[indexMax - 1].Dim, pre.listWidth[indexMax + 1].Dim);
                    }
                    else
                    {
                        solivesLgr = Math.Max(pre.listWidth[indexMax - 1].Dim, pre.listWidth[indexMax + 1].Dim);
                        solivesEp = widthMax;
                    }
                    NoteCalculPRE _noteCalculPRE = new NoteCalculPRE(pre);
                    _noteCalculPRE.Client = omListe.nom_entreprise;
                    _noteCalculPRE.Chantier = omListe.nom_chantier;
                    _noteCalculPRE.Dossier = omListe.ref_dossier;
                    _noteCalculPRE.Plan = omListe.ref_plan;
                    // The note number is "NC" followed by the plan reference.
                    _noteCalculPRE.NumNC = "NC" + omListe.ref_plan;
                    _noteCalculPRE.Lp = poutreLgr;
                    _noteCalculPRE.ep = poutreEp;
                    _noteCalculPRE.Ls = solivesLgr;
                    _noteCalculPRE.es = solivesEp;

                    IGNoteCalcul caculDocument = new GNoteCalculDocx();

                    _noteCalculPRE.creationNoteCalcul(caculDocument, saveFileDialogNoteCalcul.FileName);
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(ex, "FM_CalculVolume.buttonNoteCalcul_Click()");
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Parameter changes redraw with floor orientation recomputed.
        /// </summary>
        private void uC_PRE_Param1_ParamChanged(object sender, EventArgs e)
        {
            afficherPRE(true);
        }

        private void uC_PRE_Param1LongueurLargueur_ParamChanged(object sender, EventArgs e)
        {
            afficherPRE(true);
        }

        /// <summary>
        /// Liaison setting changes redraw without recomputing floor orientation.
        /// </summary>
        private void uC_Liaison1_ParamChanged(object sender, EventArgs e)
        {
            afficherPRE(false);
        }

        /// <summary>
        /// init is raised while majDecHautLiaison runs, so any redraw it triggers returns at once,
        /// and it is put back afterwards. changementPlancher then makes the redraw reset the floors
        /// of liaison cells.
        /// </summary>
        private void uC_Planchers1_ParamChanged(object sender, EventArgs e)
        {
            bool _init = this.init;
            this.init = true;
            uC_Liaison1.majDecHautLiaison(uC_Planchers1.isPlatelage);
            pre.isPlatelage = uC_Planchers1.isPlatelage;
            this.init = _init;
            changementPlancher = true;

            afficherPRE(true);
        }

        /// <summary>
        /// Price settings only need a new count and price, not a redraw.
        /// </summary>
        private void uC_Prix_Param1_ParamChanged(object sender, EventArgs e)
        {
            decompter();
        }

        /// <summary>
        /// Wall toggles redraw without recomputing orientation. EnregistrementMailles carries the
        /// flag onto the next structure.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            omTecPRE.structure.isMurTop = !omTecPRE.structure.isMurTop;
            updatePanel(false);
        }

        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            omTecPRE.structure.isMurBottom = !omTecPRE.structure.isMurBottom;
            updatePanel(false);
        }

        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            omTecPRE.structure.isMurLeft = !omTecPRE.structure.isMurLeft;
            updatePanel(false);
        }

        private void pictureBoxMurDroite_Click(object sender, EventArgs e)
        {
            omTecPRE.structure.isMurRight = !omTecPRE.structure.isMurRight;
            updatePanel(false);
        }

        /// <summary>
        /// Both radio buttons share this handler, and a switch raises it on each. Redrawing only
        /// for rb_DessinAuto's event gives one redraw per switch, in either direction.
        /// </summary>
        private void rb_DessinAutoManu_CheckedChanged(object sender, EventArgs e)
        {
            pre.isAutoDim = rb_DessinAuto.Checked;
            colorMode(rb_DessinAuto);
            colorMode(rb_DessinManu);
            if (sender == rb_DessinAuto)
            {
                afficherPRE(true);
            }
        }

        /// <summary>
        /// Gives the selected mode a highlighted background and the other one white.
        /// </summary>
        private void colorMode(RadioButton rb)
        {
            if (rb.Checked)
            {
                rb.BackColor = Color.FromArgb(226, 174, 220);
            }
            else
            {
                rb.BackColor = Color.White;
            }
        }

        /// <summary>
        /// The visible preset range depends on the row: 35 to 70 cm for an extension, 70 to 100 for
        /// a console, 100 to 150 for a row with a tower cell, and 35 to 300 otherwise. Only that
        /// last case, with no liaison cell either, shows the free-size box.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            int pos = heightRangeeList.IndexOf(iRangee);
            if (pos >= 0)
            {
                int cmDim1 = 35;
                int cmDim2 = 300;
                bool isUserDim = false;
                if (iRangee.isExtension)
                {
                    cmDim1 = 35;
                    cmDim2 = 70;
                }
                else if (iRangee.isConsole)
                {
                    cmDim1 = 70;
                    cmDim2 = 100;
                }
                else if (isTecHeight(pos))
                {
                    cmDim1 = 100;
                    cmDim2 = 150;
                }
                else if (!isLiaisonHeight(pos))
                {
                    isUserDim = true;
                }
                majContextMenuDimension(iRangee.cmDimension, cmDim1, cmDim2, isUserDim);
                // The menu items act on currentRangee only when clicked, after it has been set
                // just below.
                contextMenuStripRangee.Show(MousePosition.X, MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = false;
            }
        }

        /// <summary>
        /// Column version of showContextMenuDimensionHeight, with the same ranges.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            int pos = widthRangeeList.IndexOf(iRangee);
            if (pos >= 0)
            {
                int cmDim1 = 35;
                int cmDim2 = 300;
                bool isUserDim = false;
                if (iRangee.isExtension)
                {
                    cmDim1 = 35;
                    cmDim2 = 70;
                }
                else if (iRangee.isConsole)
                {
                    cmDim1 = 70;
                    cmDim2 = 100;
                }
                else if (isTecWidth(pos))
                {
                    cmDim1 = 100;
                    cmDim2 = 150;
                }
                else if (!isLiaisonWidth(pos))
                {
                    isUserDim = true;
                }
                majContextMenuDimension(iRangee.cmDimension, cmDim1, cmDim2, isUserDim);
                contextMenuStripRangee.Show(MousePosition.X, MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = true;
            }
        }

        /// <summary>
        /// An extension or console row is first reset to the default width and cleared of both
        /// flags. If the size allows a tower, each cell in a 100 or 150 cm column is set. Cells in
        /// edge columns become void; tower cells stay tower. Cells in extension or console columns
        /// follow their column. Others take the state paramModifTecMaille derives from two
        /// neighbouring rows, else tower when possible, else void.
        /// </summary>
        private void paramModifTecHeight(InfoRangee iRangee)
        {
            if ((iRangee.isExtension) || (iRangee.isConsole))
            {
                iRangee.cmDimension = cmDefLargeurTec;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int indexR = heightRangeeList.IndexOf(iRangee);
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[indexR][j];
                    InfoMaille iMailleTop = null, iMailleBottom = null;
                    if ((widthRangeeList[j].cmDimension == 100) || (widthRangeeList[j].cmDimension == 150))
                    {
                        if ((j == 0) || (j == widthRangeeList.Count - 1))
                        {
                            iMaille.isVide = true;
                            continue;
                        }
                        if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if ((widthRangeeList[j].isExtension))
                        {
                            iMaille.isExtension = true;
                        }
                        else if ((widthRangeeList[j].isConsole))
                        {
                            iMaille.isConsole = true;
                        }
                        else if ((indexR > 0) && (indexR < heightRangeeList.Count - 1))
                        {
                            iMailleTop = listInfoMaille[indexR - 1][j];
                            iMailleBottom = listInfoMaille[indexR + 1][j];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if ((indexR == 0) && (indexR < heightRangeeList.Count - 2))
                        {
                            iMailleTop = listInfoMaille[indexR + 1][j];
                            iMailleBottom = listInfoMaille[indexR + 2][j];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if ((indexR > 1) && (indexR == heightRangeeList.Count - 1))
                        {
                            iMailleTop = listInfoMaille[indexR - 1][j];
                            iMailleBottom = listInfoMaille[indexR - 2][j];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
                afficherPRE(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Column version of paramModifTecHeight, using the default length and two neighbouring
        /// columns.
        /// </summary>
        private void paramModifTecWidth(InfoRangee iRangee)
        {
            if ((iRangee.isExtension) || (iRangee.isConsole))
            {
                iRangee.cmDimension = cmDefLongueurTec;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int indexR = widthRangeeList.IndexOf(iRangee);
                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[j][indexR];
                    InfoMaille iMailleTop = null, iMailleBottom = null;

                    if ((heightRangeeList[j].cmDimension == 100) || (heightRangeeList[j].cmDimension == 150))
                    {
                        if ((j == 0) || (j == heightRangeeList.Count - 1))
                        {
                            iMaille.isVide = true;
                            continue;
                        }
                        if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if ((heightRangeeList[j].isExtension))
                        {
                            iMaille.isExtension = true;
                        }
                        else if ((heightRangeeList[j].isConsole))
                        {
                            iMaille.isConsole = true;
                        }
                        else if ((indexR > 0) && (indexR < widthRangeeList.Count - 1))
                        {
                            iMailleTop = listInfoMaille[j][indexR - 1];
                            iMailleBottom = listInfoMaille[j][indexR + 1];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if ((indexR == 0) && (indexR < widthRangeeList.Count - 2))
                        {
                            iMailleTop = listInfoMaille[j][indexR + 1];
                            iMailleBottom = listInfoMaille[j][indexR + 2];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if ((indexR > 1) && (indexR == widthRangeeList.Count - 1))
                        {
                            iMailleTop = listInfoMaille[j][indexR - 1];
                            iMailleBottom = listInfoMaille[j][indexR - 2];
                            iMaille.paramModifTecMaille(iMailleTop, iMailleBottom);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
                afficherPRE(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Neighbours clockwise from the top-left: 0 top-left, 1 above, 2 top-right, 3 right, 4
        /// bottom-right, 5 below, 6 bottom-left, 7 left. Any that fall outside the grid stay null.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            int nbRangeeHeight = this.heightRangeeList.Count - 1;
            int nbRangeeWidth = this.widthRangeeList.Count - 1;
            InfoMaille[] mC = new InfoMaille[8];

            if ((i > 0) && (j > 0))
            {
                mC[0] = this.listInfoMaille[i - 1][j - 1];
            }
            if (i > 0)
            {
                mC[1] = this.listInfoMaille[i - 1][j];
            }
            if ((i > 0) && (j < nbRangeeWidth))
            {
                mC[2] = this.listInfoMaille[i - 1][j + 1];
            }
            if (j < nbRangeeWidth)
            {
                mC[3] = this.listInfoMaille[i][j + 1];
            }
            if ((i < nbRangeeHeight) && (j < nbRangeeWidth))
            {
                mC[4] = this.listInfoMaille[i + 1][j + 1];
            }
            if (i < nbRangeeHeight)
            {
                mC[5] = this.listInfoMaille[i + 1][j];
            }
            if ((i < nbRangeeHeight) && (j > 0))
            {
                mC[6] = this.listInfoMaille[i + 1][j - 1];
            }
            if (j > 0)
            {
                mC[7] = this.listInfoMaille[i][j - 1];
            }
            return mC;
        }

        /// <summary>
        /// Corners in the order top-left, top-right, bottom-right, bottom-left.
        /// </summary>
        private InfoPoteau[] getPoteauMaille(int i, int j)
        {
            return new InfoPoteau[] {
                this.listInfoPoteau[i][j],
                this.listInfoPoteau[i][j + 1],
                this.listInfoPoteau[i + 1][j + 1],
                this.listInfoPoteau[i + 1][j]
            };
        }

        /// <summary>
        /// Clears every post, then gives each cell its four corners. The single loop walks the grid
        /// row by row, moving i on when j reaches the last column.
        /// </summary>
        private void majjPoteauMaille()
        {
            rmPoteau();
            int i = 0, j = 0;
            while ((i < heightRangeeList.Count) && (j < widthRangeeList.Count))
            {
                listInfoMaille[i][j].tPoteau = getPoteauMaille(i, j);

                if (j < widthRangeeList.Count - 1)
                {
                    j++;
                }
                else
                {
                    j = 0;
                    i++;
                }
            }
        }

        /// <summary>
        /// Tower cells get their sides and entries cleared again and their corners refreshed. Then
        /// each tower sets its floor orientation when majPlancher asks for it and the orientation
        /// is not validated, and each of its cells is rebuilt.
        /// </summary>
        private void majMailleTourIsolee(bool majPlancher)
        {
            int i = 0, j = 0;
            while ((i < heightRangeeList.Count) && (j < widthRangeeList.Count))
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                if ((iMaille.isTour4P) || (iMaille.isTour6P) || (iMaille.isTour9P))
                {
                    iMaille.rmBottom();
                    iMaille.rmLeft();
                    iMaille.rmRight();
                    iMaille.rmTop();
                    iMaille.IsEntreeBasBottom = false;
                    iMaille.IsEntreeBasTop = false;
                    iMaille.IsEntreeBasRight = false;
                    iMaille.IsEntreeBasLeft = false;
                    iMaille.IsEntreeHautBottom = false;
                    iMaille.IsEntreeHautTop = false;
                    iMaille.IsEntreeHautRight = false;
                    iMaille.IsEntreeHautLeft = false;
                    iMaille.tPoteau = getPoteauMaille(i, j);
                }
                if (j < widthRangeeList.Count - 1)
                {
                    j++;
                }
                else
                {
                    j = 0;
                    i++;
                }
            }
            foreach (Tour4P iTour in listTour4P)
            {
                InfoMaille iMaille = iTour.iMaille;
                if ((!iMaille.isRotationPlancherValidée) & (majPlancher))
                {
                    iMaille.majRotationPlancherTour4P();
                }
                iMaille.majAutoMaille(omTecPRE.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
            // For six- and nine-post towers, the orientation step and its validation check go
            // through the tower's first cell.
            foreach (Tour6P iTour in listTour6P)
            {
                if ((!iTour.listIMaille[0].isRotationPlancherValidée) & (majPlancher))
                {
                    iTour.listIMaille[0].majRotationPlancherTour6P();
                }
                foreach (InfoMaille iMaille in iTour.listIMaille)
                {
                    iMaille.majAutoMaille(omTecPRE.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
            foreach (Tour9P iTour in listTour9P)
            {
                if ((!iTour.listIMaille[0].isRotationPlancherValidée) & (majPlancher))
                {
                    iTour.listIMaille[0].majRotationPlancherTour9P();
                }
                foreach (InfoMaille iMaille in iTour.listIMaille)
                {
                    iMaille.majAutoMaille(omTecPRE.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
        }

        /// <summary>
        /// For each cell, clears sides and entries, refreshes corners and neighbours, then rebuilds
        /// the cell through majAutoMaille. Before that, extension and console cells lose their
        /// floor when platelage is off. After a floor setting change outside loading, liaison
        /// floors follow platelage.
        /// </summary>
        private void majMaille()
        {
            int i = 0, j = 0;
            while ((i < heightRangeeList.Count) && (j < widthRangeeList.Count))
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                iMaille.rmBottom();
                iMaille.rmLeft();
                iMaille.rmRight();
                iMaille.rmTop();
                iMaille.IsEntreeBasBottom = false;
                iMaille.IsEntreeBasTop = false;
                iMaille.IsEntreeBasRight = false;
                iMaille.IsEntreeBasLeft = false;
                iMaille.IsEntreeHautBottom = false;
                iMaille.IsEntreeHautTop = false;
                iMaille.IsEntreeHautRight = false;
                iMaille.IsEntreeHautLeft = false;
                iMaille.tPoteau = getPoteauMaille(i, j);
                iMaille.tMaille = getMailleVoisine(i, j);
                if (!uC_Planchers1.isPlatelage)
                {
                    if (iMaille.isExtension || iMaille.isConsole)
                    {
                        iMaille.isPlancher = false;
                    }
                }

                if ((changementPlancher) && (iMaille.isLiaison) && (!chargementStructure))
                {
                    iMaille.isPlancher = uC_Planchers1.isPlatelage;
                }

                iMaille.majAutoMaille(omTecPRE.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

                if (j < widthRangeeList.Count - 1)
                {
                    j++;
                }
                else
                {
                    j = 0;
                    i++;
                }
            }
        }

        private void rmPoteau()
        {
            int i = 0, j = 0;
            // Walks the whole (rows+1)×(columns+1) poteau grid, as it stands in listInfoPoteau: with
            // no rows it is a single empty poteau row.
            while ((i < listInfoPoteau.Count) && (j < listInfoPoteau[i].Count))
            {
                listInfoPoteau[i][j].rmPoteau();
                if (j < widthRangeeList.Count)
                {
                    j++;
                }
                else
                {
                    j = 0;
                    i++;
                }
            }
        }

        /// <summary>
        /// Removes and disposes every strip control and plus box, and empties all grid lists in
        /// place, since configPlancher holds the same list objects.
        /// </summary>
        private void removeAllPan()
        {
            this.panelStruct.Controls.Clear();
            foreach (InfoRangee iRangee in widthRangeeList)
            {
                iRangee.labelRangee.Dispose();
                iRangee.pbLess.Dispose();
            }
            foreach (InfoRangee iRangee in heightRangeeList)
            {
                iRangee.labelRangee.Dispose();
                iRangee.pbLess.Dispose();
            }
            foreach (Control iControl in widthPbMore)
            {
                iControl.Dispose();
            }
            foreach (Control iControl in heightPbMore)
            {
                iControl.Dispose();
            }
            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();
            foreach (List<InfoMaille> liMaille in listInfoMaille)
            {
                liMaille.Clear();
            }
            listInfoMaille.Clear();
            foreach (List<InfoPoteau> liMaille in listInfoPoteau)
            {
                liMaille.Clear();
            }
            listInfoPoteau.Clear();
        }

        /// <summary>
        /// The lower liaison box receives true below 4 levels and false from 4 levels on.
        /// </summary>
        private void majGroupBoxLiaison()
        {
            if (iHauteur.nbNiv < 4)
            {
                uC_Liaison1.majCbLiaisonInf(true);
            }
            else
            {
                uC_Liaison1.majCbLiaisonInf(false);
            }
        }

        private float getSurface()
        {
            float surface = 0;
            foreach (List<InfoMaille> liMaille in listInfoMaille)
            {
                foreach (InfoMaille iMaille in liMaille)
                {
                    if (((iMaille.isVide == false)) && ((iMaille.isMur == false)))
                    {
                        surface += (iMaille.rWidth.cmDimension / 100.0f) * (iMaille.rHeight.cmDimension / 100.0f);
                    }
                }
            }
            return surface;
        }

        /// <summary>
        /// Returns the first control from the last pass whose isClick matches, or null.
        /// </summary>
        private IGraphControl getMailleClick(MouseEventArgs e)
        {
            IGraphControl iGraphControl = null;
            foreach (IGraphControl igc in lGraphControl)
            {
                if (igc.isClick(e.X, e.Y))
                {
                    iGraphControl = igc;
                    break;
                }
            }
            return iGraphControl;
        }

        private void showMsgLiaisonImpossible()
        {
            string msg = string.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison"));
            MessageBox.Show(msg, maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// The free-size text is set with its handler detached, so opening the menu does not start
        /// timerUserDim. The item equal to the current size is bold, and only items from cmDim1 to
        /// cmDim2 inclusive are shown.
        /// </summary>
        private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
        {
            if (isUserDim)
            {
                this.contextMenuUserDim.TextChanged -= userDimToolStripMenuItem_TextChanged;
                this.contextMenuUserDim.Text = cmDim.ToString();
                this.contextMenuUserDim.TextChanged += userDimToolStripMenuItem_TextChanged;
                this.contextMenuUserDim.Visible = true;
            }
            else
            {
                this.contextMenuUserDim.Visible = false;
            }
            for (int i = 0; i < contextMenuDimension.Count; i++)
            {
                int tag = (int)contextMenuDimension[i].Tag;
                if (tag == cmDim)
                {
                    contextMenuDimension[i].Font = new Font(contextMenuDimension[i].Font, FontStyle.Bold);
                }
                else
                {
                    contextMenuDimension[i].Font = new Font(contextMenuDimension[i].Font, FontStyle.Regular);
                }
                contextMenuDimension[i].Visible = ((tag >= cmDim1) && (tag <= cmDim2));
            }
        }

        /// <summary>
        /// Central refresh run after every edit. It returns at once while init is set, and with an
        /// empty grid it only disables validation.
        /// </summary>
        public void afficherPRE(bool majPlancher)
        {
            if (this.init == true)
            {
                return;
            }

            if ((heightRangeeList.Count == 0) || (widthRangeeList.Count == 0))
            {
                bt_Valider.Enabled = false;
                return;
            }
            else
            {
                // Validation stays off while omTecPRE is locked, and is turned off again below
                // when an edge is negative.
                bt_Valider.Enabled = !(omTecPRE.isLock);
            }

            majHauteur();
            // Snapshot taken before automatic mode replaces the cells, so that updatePanel can
            // restore it through setOldRotation.
            tabRotation = createTabRotation();

            // In automatic mode, pre builds the strips, with liaison strips when platelage is on,
            // there are more than three levels, or there is a lower liaison. The grid is then
            // rebuilt from them.
            if (pre.isAutoDim)
            {
                bool isDimLiais = ((uC_Planchers1.isPlatelage) || (iHauteur.nbNiv > 3) ||(uC_Liaison1.iLiaison.IsLiaisonInf));
                pre.construireStructureAuto(isDimLiais);
                majRangeeListAuto(pre.listWidth, pre.listHeight, isDimLiais);
            }
            else
            {
                // In manual mode the edges take the remaining space. pre is refilled and computed
                // only when all four edges are zero or more.
                riveAuto();
                if ((widthRangeeList[0].cmDimension >= 0) && (widthRangeeList[widthRangeeList.Count - 1].cmDimension >= 0) &&
                    (heightRangeeList[0].cmDimension >= 0) && (heightRangeeList[heightRangeeList.Count - 1].cmDimension >= 0))
                {
                    majCEPListAuto();
                    pre.calculer();
                }
            }

            uC_PRE_Param1.majChargeAuto();
            // A negative edge means the inner strips exceed the overall size. Width 5.0 m with
            // inner columns of 150, 150, 150 and 100 cm leaves -0.5 m, so each edge is -25 cm. The
            // checks then show an error and validation is off.
            if ((widthRangeeList[0].cmDimension < 0) || (widthRangeeList[widthRangeeList.Count - 1].cmDimension < 0) ||
                (heightRangeeList[0].cmDimension < 0) || (heightRangeeList[heightRangeeList.Count - 1].cmDimension < 0))
            {
                uC_VerifGlobal1.errVerifGlobal();
                uC_VerifPoutrellesPrimaires.initPoutrelle(null);
                uC_VerifTour1.initTour(null);
                bt_Valider.Enabled = false;
            }
            else
            {
                uC_VerifGlobal1.initVerifGlobal(pre, true);
                uC_VerifPoutrellesPrimaires.initPoutrelle(pre.PP_Max);
                uC_VerifTour1.initTour(pre.tourMax);
            }

            // The grid is saved, the DXF regenerated and the counts updated after each redraw, so
            // omTecPRE follows the display.
            this.Cursor = Cursors.WaitCursor;
            updatePanel(majPlancher);
            this.Cursor = Cursors.Default;
            EnregistrementStructure();
            omTecPRE.CreerDocumentDxf();
            decompter();
        }

        /// <summary>
        /// Counts beams and towers into omTecPRE.decompte, then computes rental, assembly and
        /// dismantling prices and shows them. Weight per area is tonnageMat over pre.surface times
        /// 1000.
        /// </summary>
        private void decompter()
        {
            Decompte _decompte = omTecPRE.decompte;
            _decompte.decompterPoutrelle(pre);
            _decompte.decompterTour(omTecPRE);
            labelVal_mPP.Text = _decompte.mlPP.ToString();
            labelVal_mm2PP.Text = _decompte.mm2PP.ToString("N");
            omTecPRE.prix.calculLoc(_decompte.tonnageMat, _decompte.mlP1, _decompte.mlM20, pre.nbJoursLoc);
            omTecPRE.prix.calculMont(_decompte.tonnageMat, _decompte.nbPS, _decompte.nbPP);
            omTecPRE.prix.calculDem(_decompte.tonnageMat, _decompte.nbPS, _decompte.nbPP);
            uC_Prix1.initPrix(omTecPRE.prix, true);
            labelValTonnageTour.Text = _decompte.tonnageMat.ToString("N") + " t";
            labelValPoidsVol.Text = (_decompte.tonnageMat / pre.surface * 1000.0).ToString("N0") + " kg/m²";
        }

        /// <summary>
        /// Rebuilds all strips, posts and cells from pre's lists in metres, rounded to whole
        /// centimetres, so 0.35 m becomes 35 cm.
        /// </summary>
        private void majRangeeListAuto(ListMailleCalcul width, ListMailleCalcul height, Boolean isDimLiais)
        {
            removeAllPan();
            try
            {
                // No rows exist yet, so the column loop only adds strips; posts and cells come
                // with the rows.
                for (int i = 0; i < width.Count; i++)
                {
                    int cmValue = (int)Math.Round(width[i].Dim * 100.0);
                    addWidthControls(cmValue);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }
                // Heights are added from the last entry to the first, so height entry 0 becomes
                // the bottom row. Each row brings a post row at its index, and one more is
                // inserted at 0 after the last, giving rows plus one.
                for (int i = height.Count - 1; i >= 0; i--)
                {
                    int cmValue = (int)Math.Round(height[i].Dim * 100.0);
                    addHeightControls(cmValue);
                    insertHeightControlPoteau(heightRangeeList.Count - 1);
                    insertHeightControlMaille(heightRangeeList.Count - 1);
                    if (i == 0)
                    {
                        insertHeightControlPoteau(0);
                    }
                }
                // Screen row i reads height entry Count-1-i. Edge cells become void. Cells on a
                // non-structural strip become liaison, with platelage's floor, when isDimLiais is
                // set, and void otherwise. Cells where both strips are structural keep the state
                // the InfoMaille constructor gave them.
                for (int i = 0; i < height.Count; i++)
                {
                    for (int j = 0; j < width.Count; j++)
                    {
                        if (height[height.Count - 1 - i].IsRive || width[j].IsRive)
                        {
                            listInfoMaille[i][j].isVide = true;
                            continue;
                        }
                        if ((!height[height.Count - 1 - i].IsStruct) || (!width[j].IsStruct))
                        {
                            if (isDimLiais)
                            {
                                listInfoMaille[i][j].isLiaison = true;
                                listInfoMaille[i][j].isPlancher = uC_Planchers1.isPlatelage;
                            }
                            else
                            {
                                listInfoMaille[i][j].isVide = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Reported to the user, then thrown again.
                NoemiError err = new NoemiError(maRM.GetString("Erreur"),
                    "\nNoemi.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                err.ShowError();
                err.PushError();
                throw ex;
            }
        }

        /// <summary>
        /// Copies isRotationPlancher of every cell into an array of the grid's size.
        /// </summary>
        private bool[,] createTabRotation()
        {
            bool[,] result = new bool[heightRangeeList.Count, widthRangeeList.Count];

            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    result[i, j] = listInfoMaille[i][j].isRotationPlancher;
                }
            }
            return result;
        }

        /// <summary>
        /// Requires the grid to have the snapshot's size, which updatePanel checks first through
        /// isNbMaillesDifferent.
        /// </summary>
        private void setOldRotation()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[i][j].isRotationPlancher = tabRotation[i, j];
                }
            }
        }

        /// <summary>
        /// Refills pre's strip lists from the grid in metres: heights from the bottom row up,
        /// columns from left to right, and edges through AddRive. Inner rows are described by their
        /// cell in column 1 and inner columns by their cell in row 1, whose tower and void flags
        /// are passed on.
        /// </summary>
        private void majCEPListAuto()
        {
            pre.listHeight.Clear();
            pre.listWidth.Clear();
            for (int i = listInfoMaille.Count - 1; i >= 0; i--)
            {
                if ((i == 0) || (i == listInfoMaille.Count - 1))
                {
                    pre.listHeight.AddRive(listInfoMaille[i][0].rHeight.cmDimension / 100.0);
                }
                else
                {
                    pre.listHeight.Add(listInfoMaille[i][1].rHeight.cmDimension / 100.0, listInfoMaille[i][1].isTec, listInfoMaille[i][1].isVide);
                }
            }
            for (int i = 0; i < listInfoMaille[0].Count; i++)
            {
                if ((i == 0) || (i == listInfoMaille[0].Count - 1))
                {
                    pre.listWidth.AddRive(listInfoMaille[0][i].rWidth.cmDimension / 100.0);
                }
                else
                {
                    pre.listWidth.Add(listInfoMaille[1][i].rWidth.cmDimension / 100.0, listInfoMaille[1][i].isTec, listInfoMaille[1][i].isVide);
                }
            }
        }

        /// <summary>
        /// pre computes the heights and the fork height is taken from HauteurPP. iHauteur then
        /// recalculates its range, and the liaison box follows the level count.
        /// </summary>
        private void majHauteur()
        {
            pre.calculerHauteur();
            iHauteur.hauteurFF = (decimal)pre.HauteurPP;
            iHauteur.calculerHauteur();
            majGroupBoxLiaison();
        }

        /// <summary>
        /// Each pair of edges shares what the inner strips leave of the overall size, each rounded
        /// to the centimetre. Height 6.05 m with inner rows of 150, 150 and 100 cm leaves 2.05 m,
        /// so each edge gets 102 cm and the rows sum to 604 cm.
        /// </summary>
        private void riveAuto()
        {
            int somHeight = 0;
            for (int i = 1; i < heightRangeeList.Count - 1; i++)
            {
                somHeight += heightRangeeList[i].cmDimension;
            }
            double heightRive = pre.height - (somHeight / 100.0);
            heightRangeeList[0].cmDimension = (int)Math.Round((heightRive * 100) / 2);
            heightRangeeList[heightRangeeList.Count - 1].cmDimension = (int)Math.Round((heightRive * 100) / 2);

            int somWidth = 0;
            for (int i = 1; i < widthRangeeList.Count - 1; i++)
            {
                somWidth += widthRangeeList[i].cmDimension;
            }
            double widthRive = pre.width - (somWidth / 100.0);
            widthRangeeList[0].cmDimension = (int)Math.Round((widthRive * 100) / 2);
            widthRangeeList[widthRangeeList.Count - 1].cmDimension = (int)Math.Round((widthRive * 100) / 2);
        }

        private void showMsgDimTec()
        {
            MessageBox.Show(maRM.GetString("InfoDimTec"),
                maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        private void showMsgIsLiaison()
        {
            string msg = string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s");
            MessageBox.Show(msg, maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// Clears every tower flag first. Then, for each tower cell, it tries a four-post tower,
        /// then six, then nine, stopping at the first that matches. isInTour4P and the others
        /// receive the lists they are checked against.
        /// </summary>
        private void majListTypeTour()
        {
            listTour4P.Clear();
            listTour6P.Clear();
            listTour9P.Clear();
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    iMaille.isTour4P = false;
                    iMaille.isTour6P = false;
                    iMaille.isTour9P = false;
                }
            }
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];

                    if (iMaille.isTec)
                    {
                        if ((!iMaille.isTour4P) && (!iMaille.isTour6P) && (!iMaille.isTour9P))
                        {
                            iMaille.isTour4P = iMaille.isInTour4P(listTour4P);
                            if ((!iMaille.isTour4P) && (!iMaille.isTour6P))
                            {
                                iMaille.isTour6P = iMaille.isInTour6P(listTour6P);
                                if ((!iMaille.isTour6P) && (!iMaille.isTour9P))
                                {
                                    iMaille.isTour9P = iMaille.isInTour9P(listTour9P);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Toggles the floor of the right-clicked cell and redraws without recomputing orientation.
        /// </summary>
        private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            iMaille.isPlancher = !iMaille.isPlancher;
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the orientation by hand. The cell menu opens only in manual mode, where
        /// updatePanel(false) does not restore the snapshot, though a changed grid size still
        /// triggers a recompute.
        /// </summary>
        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
            updatePanel(false);
        }

        /// <summary>
        /// Recomputes the floor orientation from scratch, the way the error label suggests.
        /// </summary>
        private void btConfigAuto_Click(object sender, EventArgs e)
        {
            updatePanel(true);
        }

        /// <summary>
        /// Disposes the components container created in InitializeComponent, then the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Composants de conception

        /// <summary>
        /// Designer layout. Texts and positions come from the form's resources through
        /// ApplyResources. The handlers above are wired here, including Resize, the panel's Paint
        /// and MouseClick, the menu items and both timers.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_CalculPRE));
            this.labelLLiaison = new System.Windows.Forms.Label();
            this.panelLLiaison = new System.Windows.Forms.Panel();
            this.labelLTec = new System.Windows.Forms.Label();
            this.panelLTec = new System.Windows.Forms.Panel();
            this.pictureBoxMurGauche = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurHaut = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurDroite = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurBas = new System.Windows.Forms.PictureBox();
            this.panelVolume = new System.Windows.Forms.Panel();
            this.btConfigAuto = new System.Windows.Forms.Button();
            this.labelErreur = new System.Windows.Forms.Label();
            this.groupBoxPlinthes = new System.Windows.Forms.GroupBox();
            this.checkBoxPlinthes = new System.Windows.Forms.CheckBox();
            this.uC_Planchers1 = new Noemi.Presentation.Calcul.UC_Planchers();
            this.uC_Liaison1 = new Noemi.Presentation.Calcul.UC_Liaison();
            this.uC_Prix_Param1 = new Noemi.Presentation.Calcul.UC_Prix_Param();
            this.uC_PRE_Param1 = new Noemi.Presentation.Calcul.UC_PRE_Param();
            this.groupBoxLegende = new System.Windows.Forms.GroupBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.labelLegende9 = new System.Windows.Forms.Label();
            this.labelLegende8 = new System.Windows.Forms.Label();
            this.labelLegende7 = new System.Windows.Forms.Label();
            this.pb_Legende = new System.Windows.Forms.PictureBox();
            this.labelLegende6 = new System.Windows.Forms.Label();
            this.labelLegende1 = new System.Windows.Forms.Label();
            this.labelLegende5 = new System.Windows.Forms.Label();
            this.labelLegende2 = new System.Windows.Forms.Label();
            this.labelLegende4 = new System.Windows.Forms.Label();
            this.labelLegende3 = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.panel6 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.panelLPre = new System.Windows.Forms.Panel();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.contextMenuStripRangee = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterTourechafRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterLiaisonRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterVideRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterMurRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel3 = new System.Windows.Forms.Panel();
            this.groupBoxDec = new System.Windows.Forms.GroupBox();
            this.labelValTonnageTour = new System.Windows.Forms.Label();
            this.labelTonnageTour = new System.Windows.Forms.Label();
            this.labelValPoidsVol = new System.Windows.Forms.Label();
            this.labelPoidsVol = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.label_mm2 = new System.Windows.Forms.Label();
            this.label_m = new System.Windows.Forms.Label();
            this.labelVal_mm2PP = new System.Windows.Forms.Label();
            this.labelVal_mPP = new System.Windows.Forms.Label();
            this.labelNbPP = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.uC_VerifGlobal1 = new Noemi.Presentation.Calcul.UC_VerifGlobal();
            this.uC_Prix1 = new Noemi.Presentation.Calcul.UC_Prix();
            this.uC_VerifTour1 = new Noemi.Presentation.Calcul.UC_VerifTour();
            this.uC_VerifPoutrellesPrimaires = new Noemi.Presentation.Calcul.UC_VerifPoutrelles();
            this.buttonNoteCalcul = new System.Windows.Forms.Button();
            this.rb_DessinAuto = new System.Windows.Forms.RadioButton();
            this.rb_DessinManu = new System.Windows.Forms.RadioButton();
            this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.timerResize = new System.Windows.Forms.Timer(this.components);
            this.saveFileDialogNoteCalcul = new System.Windows.Forms.SaveFileDialog();
            this.timerUserDim = new System.Windows.Forms.Timer(this.components);
            this.panelStruct = new Noemi.Presentation.DoubleBufferedPanel();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).BeginInit();
            this.panelVolume.SuspendLayout();
            this.groupBoxPlinthes.SuspendLayout();
            this.groupBoxLegende.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Legende)).BeginInit();
            this.panel6.SuspendLayout();
            this.contextMenuStripRangee.SuspendLayout();
            this.groupBoxDec.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.panel4.SuspendLayout();
            this.contextMenuStripMaille.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelLLiaison
            // 
            resources.ApplyResources(this.labelLLiaison, "labelLLiaison");
            this.labelLLiaison.BackColor = System.Drawing.Color.Transparent;
            this.labelLLiaison.Name = "labelLLiaison";
            // 
            // panelLLiaison
            // 
            this.panelLLiaison.BackgroundImage = global::Noemi.Properties.Resources.legendeLiaison;
            this.panelLLiaison.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panelLLiaison, "panelLLiaison");
            this.panelLLiaison.Name = "panelLLiaison";
            // 
            // labelLTec
            // 
            resources.ApplyResources(this.labelLTec, "labelLTec");
            this.labelLTec.BackColor = System.Drawing.Color.Transparent;
            this.labelLTec.Name = "labelLTec";
            // 
            // panelLTec
            // 
            this.panelLTec.BackgroundImage = global::Noemi.Properties.Resources.legendeTec;
            this.panelLTec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panelLTec, "panelLTec");
            this.panelLTec.Name = "panelLTec";
            // 
            // pictureBoxMurGauche
            // 
            this.pictureBoxMurGauche.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurGauche.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurGauche.Image = global::Noemi.Properties.Resources.murGauche;
            resources.ApplyResources(this.pictureBoxMurGauche, "pictureBoxMurGauche");
            this.pictureBoxMurGauche.Name = "pictureBoxMurGauche";
            this.pictureBoxMurGauche.TabStop = false;
            this.pictureBoxMurGauche.Click += new System.EventHandler(this.pictureBoxMurGauche_Click);
            // 
            // pictureBoxMurHaut
            // 
            this.pictureBoxMurHaut.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurHaut.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurHaut.Image = global::Noemi.Properties.Resources.murHaut;
            resources.ApplyResources(this.pictureBoxMurHaut, "pictureBoxMurHaut");
            this.pictureBoxMurHaut.Name = "pictureBoxMurHaut";
            this.pictureBoxMurHaut.TabStop = false;
            this.pictureBoxMurHaut.Click += new System.EventHandler(this.pictureBoxMurHaut_Click);
            // 
            // pictureBoxMurDroite
            // 
            resources.ApplyResources(this.pictureBoxMurDroite, "pictureBoxMurDroite");
            this.pictureBoxMurDroite.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurDroite.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurDroite.Image = global::Noemi.Properties.Resources.murDroite;
            this.pictureBoxMurDroite.Name = "pictureBoxMurDroite";
            this.pictureBoxMurDroite.TabStop = false;
            this.pictureBoxMurDroite.Click += new System.EventHandler(this.pictureBoxMurDroite_Click);
            // 
            // pictureBoxMurBas
            // 
            resources.ApplyResources(this.pictureBoxMurBas, "pictureBoxMurBas");
            this.pictureBoxMurBas.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurBas.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurBas.Image = global::Noemi.Properties.Resources.murBas;
            this.pictureBoxMurBas.Name = "pictureBoxMurBas";
            this.pictureBoxMurBas.TabStop = false;
            this.pictureBoxMurBas.Click += new System.EventHandler(this.pictureBoxMurBas_Click);
            // 
            // panelVolume
            // 
            resources.ApplyResources(this.panelVolume, "panelVolume");
            this.panelVolume.BackColor = System.Drawing.Color.Transparent;
            this.panelVolume.Controls.Add(this.btConfigAuto);
            this.panelVolume.Controls.Add(this.labelErreur);
            this.panelVolume.Controls.Add(this.groupBoxPlinthes);
            this.panelVolume.Controls.Add(this.uC_Planchers1);
            this.panelVolume.Controls.Add(this.uC_Liaison1);
            this.panelVolume.Controls.Add(this.uC_Prix_Param1);
            this.panelVolume.Controls.Add(this.uC_PRE_Param1);
            this.panelVolume.Controls.Add(this.groupBoxLegende);
            this.panelVolume.Name = "panelVolume";
            // 
            // btConfigAuto
            // 
            this.btConfigAuto.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.btConfigAuto, "btConfigAuto");
            this.btConfigAuto.Name = "btConfigAuto";
            this.btConfigAuto.UseVisualStyleBackColor = false;
            this.btConfigAuto.Click += new System.EventHandler(this.btConfigAuto_Click);
            // 
            // labelErreur
            // 
            resources.ApplyResources(this.labelErreur, "labelErreur");
            this.labelErreur.BackColor = System.Drawing.Color.White;
            this.labelErreur.ForeColor = System.Drawing.Color.Red;
            this.labelErreur.Name = "labelErreur";
            // 
            // groupBoxPlinthes
            // 
            this.groupBoxPlinthes.Controls.Add(this.checkBoxPlinthes);
            resources.ApplyResources(this.groupBoxPlinthes, "groupBoxPlinthes");
            this.groupBoxPlinthes.Name = "groupBoxPlinthes";
            this.groupBoxPlinthes.TabStop = false;
            // 
            // checkBoxPlinthes
            // 
            resources.ApplyResources(this.checkBoxPlinthes, "checkBoxPlinthes");
            this.checkBoxPlinthes.Name = "checkBoxPlinthes";
            this.checkBoxPlinthes.UseVisualStyleBackColor = true;
            // 
            // uC_Planchers1
            // 
            this.uC_Planchers1.isGc = false;
            this.uC_Planchers1.isPlatelage = false;
            resources.ApplyResources(this.uC_Planchers1, "uC_Planchers1");
            this.uC_Planchers1.Name = "uC_Planchers1";
            this.uC_Planchers1.ParamChanged += new System.EventHandler(this.uC_Planchers1_ParamChanged);
            // 
            // uC_Liaison1
            // 
            resources.ApplyResources(this.uC_Liaison1, "uC_Liaison1");
            this.uC_Liaison1.Name = "uC_Liaison1";
            this.uC_Liaison1.ParamChanged += new System.EventHandler(this.uC_Liaison1_ParamChanged);
            // 
            // uC_Prix_Param1
            // 
            resources.ApplyResources(this.uC_Prix_Param1, "uC_Prix_Param1");
            this.uC_Prix_Param1.Name = "uC_Prix_Param1";
            this.uC_Prix_Param1.ParamChanged += new System.EventHandler(this.uC_Prix_Param1_ParamChanged);
            // 
            // uC_PRE_Param1
            // 
            this.uC_PRE_Param1.isPreParam = false;
            resources.ApplyResources(this.uC_PRE_Param1, "uC_PRE_Param1");
            this.uC_PRE_Param1.Name = "uC_PRE_Param1";
            // 
            // groupBoxLegende
            // 
            this.groupBoxLegende.Controls.Add(this.panel2);
            resources.ApplyResources(this.groupBoxLegende, "groupBoxLegende");
            this.groupBoxLegende.Name = "groupBoxLegende";
            this.groupBoxLegende.TabStop = false;
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.White;
            this.panel2.Controls.Add(this.labelLegende9);
            this.panel2.Controls.Add(this.labelLegende8);
            this.panel2.Controls.Add(this.labelLegende7);
            this.panel2.Controls.Add(this.pb_Legende);
            this.panel2.Controls.Add(this.labelLegende6);
            this.panel2.Controls.Add(this.labelLegende1);
            this.panel2.Controls.Add(this.labelLegende5);
            this.panel2.Controls.Add(this.labelLegende2);
            this.panel2.Controls.Add(this.labelLegende4);
            this.panel2.Controls.Add(this.labelLegende3);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // labelLegende9
            // 
            resources.ApplyResources(this.labelLegende9, "labelLegende9");
            this.labelLegende9.Name = "labelLegende9";
            // 
            // labelLegende8
            // 
            resources.ApplyResources(this.labelLegende8, "labelLegende8");
            this.labelLegende8.Name = "labelLegende8";
            // 
            // labelLegende7
            // 
            resources.ApplyResources(this.labelLegende7, "labelLegende7");
            this.labelLegende7.Name = "labelLegende7";
            // 
            // pb_Legende
            // 
            resources.ApplyResources(this.pb_Legende, "pb_Legende");
            this.pb_Legende.Name = "pb_Legende";
            this.pb_Legende.TabStop = false;
            // 
            // labelLegende6
            // 
            resources.ApplyResources(this.labelLegende6, "labelLegende6");
            this.labelLegende6.Name = "labelLegende6";
            // 
            // labelLegende1
            // 
            resources.ApplyResources(this.labelLegende1, "labelLegende1");
            this.labelLegende1.Name = "labelLegende1";
            // 
            // labelLegende5
            // 
            resources.ApplyResources(this.labelLegende5, "labelLegende5");
            this.labelLegende5.Name = "labelLegende5";
            // 
            // labelLegende2
            // 
            resources.ApplyResources(this.labelLegende2, "labelLegende2");
            this.labelLegende2.Name = "labelLegende2";
            // 
            // labelLegende4
            // 
            resources.ApplyResources(this.labelLegende4, "labelLegende4");
            this.labelLegende4.Name = "labelLegende4";
            // 
            // labelLegende3
            // 
            resources.ApplyResources(this.labelLegende3, "labelLegende3");
            this.labelLegende3.Name = "labelLegende3";
            // 
            // toolTip1
            // 
            this.toolTip1.AutoPopDelay = 10000;
            this.toolTip1.InitialDelay = 500;
            this.toolTip1.ReshowDelay = 100;
            // 
            // panel6
            // 
            resources.ApplyResources(this.panel6, "panel6");
            this.panel6.BackColor = System.Drawing.Color.White;
            this.panel6.Controls.Add(this.label1);
            this.panel6.Controls.Add(this.panelLTec);
            this.panel6.Controls.Add(this.labelLTec);
            this.panel6.Controls.Add(this.panelLLiaison);
            this.panel6.Controls.Add(this.labelLLiaison);
            this.panel6.Controls.Add(this.panelLPre);
            this.panel6.Name = "panel6";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Name = "label1";
            // 
            // panelLPre
            // 
            this.panelLPre.BackColor = System.Drawing.Color.White;
            this.panelLPre.BackgroundImage = global::Noemi.Properties.Resources.legendepre;
            resources.ApplyResources(this.panelLPre, "panelLPre");
            this.panelLPre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelLPre.Name = "panelLPre";
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = System.Drawing.Color.White;
            this.bt_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // contextMenuStripRangee
            // 
            this.contextMenuStripRangee.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator3,
            this.ajouterTourechafRangeeToolStripMenuItem,
            this.ajouterLiaisonRangeeToolStripMenuItem,
            this.ajouterVideRangeeToolStripMenuItem,
            this.ajouterMurRangeeToolStripMenuItem});
            this.contextMenuStripRangee.Name = "contextMenuStripRangee";
            resources.ApplyResources(this.contextMenuStripRangee, "contextMenuStripRangee");
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // ajouterTourechafRangeeToolStripMenuItem
            // 
            this.ajouterTourechafRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.tecV;
            this.ajouterTourechafRangeeToolStripMenuItem.Name = "ajouterTourechafRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterTourechafRangeeToolStripMenuItem, "ajouterTourechafRangeeToolStripMenuItem");
            this.ajouterTourechafRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterTourechafRangeeToolStripMenuItem_Click);
            // 
            // ajouterLiaisonRangeeToolStripMenuItem
            // 
            this.ajouterLiaisonRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.liaisonV;
            this.ajouterLiaisonRangeeToolStripMenuItem.Name = "ajouterLiaisonRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterLiaisonRangeeToolStripMenuItem, "ajouterLiaisonRangeeToolStripMenuItem");
            this.ajouterLiaisonRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterLiaisonRangeeToolStripMenuItem_Click);
            // 
            // ajouterVideRangeeToolStripMenuItem
            // 
            this.ajouterVideRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.videV;
            this.ajouterVideRangeeToolStripMenuItem.Name = "ajouterVideRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterVideRangeeToolStripMenuItem, "ajouterVideRangeeToolStripMenuItem");
            this.ajouterVideRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideRangeeToolStripMenuItem_Click);
            // 
            // ajouterMurRangeeToolStripMenuItem
            // 
            this.ajouterMurRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.murV;
            this.ajouterMurRangeeToolStripMenuItem.Name = "ajouterMurRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterMurRangeeToolStripMenuItem, "ajouterMurRangeeToolStripMenuItem");
            this.ajouterMurRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurRangeeToolStripMenuItem_Click);
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.BurlyWood;
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Name = "panel3";
            // 
            // groupBoxDec
            // 
            this.groupBoxDec.Controls.Add(this.labelValTonnageTour);
            this.groupBoxDec.Controls.Add(this.labelTonnageTour);
            this.groupBoxDec.Controls.Add(this.labelValPoidsVol);
            this.groupBoxDec.Controls.Add(this.labelPoidsVol);
            this.groupBoxDec.Controls.Add(this.tableLayoutPanel1);
            resources.ApplyResources(this.groupBoxDec, "groupBoxDec");
            this.groupBoxDec.Name = "groupBoxDec";
            this.groupBoxDec.TabStop = false;
            // 
            // labelValTonnageTour
            // 
            resources.ApplyResources(this.labelValTonnageTour, "labelValTonnageTour");
            this.labelValTonnageTour.Name = "labelValTonnageTour";
            // 
            // labelTonnageTour
            // 
            resources.ApplyResources(this.labelTonnageTour, "labelTonnageTour");
            this.labelTonnageTour.Name = "labelTonnageTour";
            // 
            // labelValPoidsVol
            // 
            resources.ApplyResources(this.labelValPoidsVol, "labelValPoidsVol");
            this.labelValPoidsVol.Name = "labelValPoidsVol";
            // 
            // labelPoidsVol
            // 
            resources.ApplyResources(this.labelPoidsVol, "labelPoidsVol");
            this.labelPoidsVol.Name = "labelPoidsVol";
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.label_mm2, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.label_m, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mm2PP, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mPP, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelNbPP, 0, 1);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // label_mm2
            // 
            resources.ApplyResources(this.label_mm2, "label_mm2");
            this.label_mm2.Name = "label_mm2";
            // 
            // label_m
            // 
            resources.ApplyResources(this.label_m, "label_m");
            this.label_m.Name = "label_m";
            // 
            // labelVal_mm2PP
            // 
            resources.ApplyResources(this.labelVal_mm2PP, "labelVal_mm2PP");
            this.labelVal_mm2PP.Name = "labelVal_mm2PP";
            // 
            // labelVal_mPP
            // 
            resources.ApplyResources(this.labelVal_mPP, "labelVal_mPP");
            this.labelVal_mPP.Name = "labelVal_mPP";
            // 
            // labelNbPP
            // 
            resources.ApplyResources(this.labelNbPP, "labelNbPP");
            this.labelNbPP.Name = "labelNbPP";
            // 
            // panel4
            // 
            resources.ApplyResources(this.panel4, "panel4");
            this.panel4.Controls.Add(this.panel3);
            this.panel4.Controls.Add(this.uC_VerifGlobal1);
            this.panel4.Controls.Add(this.uC_Prix1);
            this.panel4.Controls.Add(this.groupBoxDec);
            this.panel4.Controls.Add(this.uC_VerifTour1);
            this.panel4.Controls.Add(this.uC_VerifPoutrellesPrimaires);
            this.panel4.Name = "panel4";
            // 
            // uC_VerifGlobal1
            // 
            resources.ApplyResources(this.uC_VerifGlobal1, "uC_VerifGlobal1");
            this.uC_VerifGlobal1.Name = "uC_VerifGlobal1";
            // 
            // uC_Prix1
            // 
            resources.ApplyResources(this.uC_Prix1, "uC_Prix1");
            this.uC_Prix1.Name = "uC_Prix1";
            // 
            // uC_VerifTour1
            // 
            resources.ApplyResources(this.uC_VerifTour1, "uC_VerifTour1");
            this.uC_VerifTour1.Name = "uC_VerifTour1";
            // 
            // uC_VerifPoutrellesPrimaires
            // 
            resources.ApplyResources(this.uC_VerifPoutrellesPrimaires, "uC_VerifPoutrellesPrimaires");
            this.uC_VerifPoutrellesPrimaires.Name = "uC_VerifPoutrellesPrimaires";
            this.uC_VerifPoutrellesPrimaires.text = "Vérification poutrelles primaires";
            // 
            // buttonNoteCalcul
            // 
            resources.ApplyResources(this.buttonNoteCalcul, "buttonNoteCalcul");
            this.buttonNoteCalcul.BackColor = System.Drawing.Color.White;
            this.buttonNoteCalcul.Name = "buttonNoteCalcul";
            this.buttonNoteCalcul.UseVisualStyleBackColor = false;
            this.buttonNoteCalcul.Click += new System.EventHandler(this.buttonNoteCalcul_Click);
            // 
            // rb_DessinAuto
            // 
            resources.ApplyResources(this.rb_DessinAuto, "rb_DessinAuto");
            this.rb_DessinAuto.BackColor = System.Drawing.Color.White;
            this.rb_DessinAuto.Name = "rb_DessinAuto";
            this.rb_DessinAuto.TabStop = true;
            this.rb_DessinAuto.UseVisualStyleBackColor = false;
            this.rb_DessinAuto.CheckedChanged += new System.EventHandler(this.rb_DessinAutoManu_CheckedChanged);
            // 
            // rb_DessinManu
            // 
            resources.ApplyResources(this.rb_DessinManu, "rb_DessinManu");
            this.rb_DessinManu.BackColor = System.Drawing.Color.White;
            this.rb_DessinManu.Name = "rb_DessinManu";
            this.rb_DessinManu.TabStop = true;
            this.rb_DessinManu.UseVisualStyleBackColor = false;
            this.rb_DessinManu.CheckedChanged += new System.EventHandler(this.rb_DessinAutoManu_CheckedChanged);
            // 
            // contextMenuStripMaille
            // 
            this.contextMenuStripMaille.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rotationPlancherToolStripMenuItem,
            this.ajouterPlancherToolStripMenuItem});
            this.contextMenuStripMaille.Name = "contextMenuStripMaille";
            resources.ApplyResources(this.contextMenuStripMaille, "contextMenuStripMaille");
            // 
            // rotationPlancherToolStripMenuItem
            // 
            this.rotationPlancherToolStripMenuItem.Image = global::Noemi.Properties.Resources.rotatMailleV;
            this.rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
            resources.ApplyResources(this.rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
            this.rotationPlancherToolStripMenuItem.Click += new System.EventHandler(this.rotationPlancherToolStripMenuItem_Click);
            // 
            // ajouterPlancherToolStripMenuItem
            // 
            this.ajouterPlancherToolStripMenuItem.Image = global::Noemi.Properties.Resources.mailleNpl;
            this.ajouterPlancherToolStripMenuItem.Name = "ajouterPlancherToolStripMenuItem";
            resources.ApplyResources(this.ajouterPlancherToolStripMenuItem, "ajouterPlancherToolStripMenuItem");
            this.ajouterPlancherToolStripMenuItem.Click += new System.EventHandler(this.ajouterPlancherToolStripMenuItem_Click);
            // 
            // timerResize
            // 
            this.timerResize.Tick += new System.EventHandler(this.timerResize_Tick);
            // 
            // saveFileDialogNoteCalcul
            // 
            this.saveFileDialogNoteCalcul.DefaultExt = "docx";
            resources.ApplyResources(this.saveFileDialogNoteCalcul, "saveFileDialogNoteCalcul");
            // 
            // timerUserDim
            // 
            this.timerUserDim.Interval = 1000;
            this.timerUserDim.Tick += new System.EventHandler(this.timerUserDim_Tick);
            // 
            // panelStruct
            // 
            resources.ApplyResources(this.panelStruct, "panelStruct");
            this.panelStruct.BackColor = System.Drawing.Color.White;
            this.panelStruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panelStruct.Name = "panelStruct";
            this.panelStruct.Paint += new System.Windows.Forms.PaintEventHandler(this.panelStruct_Paint);
            this.panelStruct.MouseClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseClick);
            this.panelStruct.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseDoubleClick);
            // 
            // FM_CalculPRE
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.Controls.Add(this.rb_DessinManu);
            this.Controls.Add(this.rb_DessinAuto);
            this.Controls.Add(this.buttonNoteCalcul);
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.panelStruct);
            this.Controls.Add(this.panelVolume);
            this.Controls.Add(this.pictureBoxMurBas);
            this.Controls.Add(this.pictureBoxMurDroite);
            this.Controls.Add(this.pictureBoxMurHaut);
            this.Controls.Add(this.pictureBoxMurGauche);
            this.Controls.Add(this.panel6);
            this.DoubleBuffered = true;
            this.Name = "FM_CalculPRE";
            this.ShowInTaskbar = false;
            this.Resize += new System.EventHandler(this.FM_Volume_Resize);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).EndInit();
            this.panelVolume.ResumeLayout(false);
            this.panelVolume.PerformLayout();
            this.groupBoxPlinthes.ResumeLayout(false);
            this.groupBoxPlinthes.PerformLayout();
            this.groupBoxLegende.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Legende)).EndInit();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.contextMenuStripRangee.ResumeLayout(false);
            this.groupBoxDec.ResumeLayout(false);
            this.groupBoxDec.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.contextMenuStripMaille.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
