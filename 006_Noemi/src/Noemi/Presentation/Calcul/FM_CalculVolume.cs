namespace Noemi.Presentation.Calcul
{
    using Noemi.Metier;
    using Noemi.Metier.Calcul;
    using Noemi.Presentation.TaldaNor;
    using Noemi.Utilitaires;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Resources;
    using System.Windows.Forms;

    /// <summary>
    /// The grid code relies on three parallel shapes staying in step. listInfoMaille is rows ×
    /// columns, listInfoPoteau is (rows+1) × (columns+1), and each "+" list holds one button fewer
    /// than its rangee list. Any method that adds or removes a row or column must update all of
    /// them before afficherCEP or updatePanel runs.
    /// </summary>
    public class FM_CalculVolume : Form
    {
        protected ResourceManager RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
        /// <summary>
        /// Supplies the translated messages, menu texts and label captions used throughout the
        /// form.
        /// </summary>
        protected ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        /// <summary>
        /// Holds the client and job references copied into the calculation note header.
        /// </summary>
        private om_Liste omListe;

        public om_TaldaNorCalcul omTaldaNor;
        public CEP cep;

        /// <summary>
        /// Columns from left to right; index 0 and the last index are the edge (rive) columns.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Rows from top to bottom on screen. Index 0 is the top row, which is stored as the last
        /// row of omTaldaNor.structure and cep.listHeight.
        /// </summary>
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cells indexed [row][column], each tied to its row and column InfoRangee so that size
        /// changes on a rangee reach every cell in that row or column.
        /// </summary>
        private List<System.Collections.Generic.List<InfoMaille>> listInfoMaille = new List<System.Collections.Generic.List<InfoMaille>>();
        /// <summary>
        /// Corner posts indexed [row][column] with one more row and column than the cells: cell
        /// (i,j) has corners (i,j), (i,j+1), (i+1,j+1) and (i+1,j).
        /// </summary>
        private List<System.Collections.Generic.List<InfoPoteau>> listInfoPoteau = new List<System.Collections.Generic.List<InfoPoteau>>();
        /// <summary>
        /// Everything updatePanel placed, in insertion order. This order is the paint order, with
        /// cells and posts first, then the formwork outline, then the beams, and it is also the
        /// hit-test order.
        /// </summary>
        private List<IGraphControl> lGraphControl = new System.Collections.Generic.List<IGraphControl>();
        /// <summary>
        /// "+" buttons between adjacent columns; button k sits on the left edge of column k+1, so
        /// its list index plus one is where a new column is inserted.
        /// </summary>
        private List<Control> widthPbMore = new List<Control>();
        /// <summary>
        /// "+" buttons between adjacent rows, placed on the top edge of row k+1 for button k.
        /// </summary>
        private List<Control> heightPbMore = new List<Control>();

        /// <summary>
        /// Snapshot of each cell's floor rotation, taken before a rebuild. In auto mode it is
        /// restored when neither the grid size nor the floors changed. It starts as the empty grid's
        /// snapshot, since afficherCEP takes none while the grid is empty.
        /// </summary>
        private bool[,] tabRotation = new bool[0, 0];

        /// <summary>
        /// True while the constructor loads; afficherCEP returns at once while it is set, and
        /// uC_Planchers1_ParamChanged raises it briefly for the same reason.
        /// </summary>
        private bool init = true;

        /// <summary>
        /// Free-entry size box at the top of the row/column menu; it is shown only for rows or
        /// columns that are neither tec, liaison, extension nor console.
        /// </summary>
        private ToolStripTextBox contextMenuUserDim;

        /// <summary>
        /// Fixed size entries of the row/column menu, in the order of
        /// InfoStructureTec.cmLiaisonSizes; each Tag holds the size as an int.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();

        /// <summary>
        /// Cell under the last right-click on the drawing, read by the floor toggle and rotation
        /// menu items.
        /// </summary>
        private InfoMaille currentMaille;
        /// <summary>
        /// Row or column whose label was last clicked; the size and type menu items act on it.
        /// </summary>
        private InfoRangee currentRangee;

        /// <summary>
        /// Tells the menu handlers whether currentRangee belongs to widthRangeeList (true) or
        /// heightRangeeList (false).
        /// </summary>
        private bool currentRangeeIsWidth;

        /// <summary>
        /// Towers found by majListTypeTour on each redraw; they are cleared and rebuilt every time.
        /// </summary>
        private List<Tour4P> listTour4P = new List<Tour4P>();
        private List<Tour6P> listTour6P = new List<Tour6P>();
        private List<Tour9P> listTour9P = new List<Tour9P>();

        private InfoStructureTec iStructureTec;
        private InfoHauteur iHauteur;
        private ConfigPlancher configPlancher;

        /// <summary>
        /// Default sizes loaded from and saved back to omTaldaNor; cmDefLongueurTec and
        /// cmDefLargeurTec size new columns and rows and reset a rangee that is turned back into
        /// tec.
        /// </summary>
        private int cmDefLongueurLiaison, cmDefLargeurLiaison;
        private int cmDefLongueurTec, cmDefLargeurTec;

        /// <summary>
        /// Set when the floor settings change; the next majMaille then gives every liaison cell the
        /// platelage floor state, and updatePanel clears it afterwards.
        /// </summary>
        private bool changementPlancher;

        /// <summary>
        /// True during the constructor so that majMaille keeps the floors stored on liaison cells
        /// instead of overwriting them from the platelage setting.
        /// </summary>
        private bool chargementStructure;

        #region Constructeurs

        /// <summary>
        /// Order matters here. The structure is loaded while init is true, so no event raised by
        /// setting controls triggers a computation. The single first computation then runs with
        /// isNewStructure deciding whether floors are laid out afresh. The uC_CEP_Param1 handlers
        /// are attached only after that computation.
        /// </summary>
        public FM_CalculVolume(om_TaldaNorCalcul omTaldaNorCalcul, bool isVolume, om_Liste omListe,bool isNewStructure)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
            ToolBox.loadPictureBox(pb_Legende, Constante.CheminResource + "\\LegendeTecVol.png");
            uC_VerifPoutrellesSecondaires.text = maRM.GetString("VerifPS");
            uC_VerifPoutrellesPrimaires.text = maRM.GetString("VerifPP");

            this.omListe = omListe;
            omTaldaNor = omTaldaNorCalcul;
            cep = omTaldaNorCalcul.cep;
            uC_CEP_Param1.uC_Planchers1 = uC_Planchers1;
            uC_CEP_Param1.omTaldaNor = omTaldaNor;

            configPlancher = new ConfigPlancher(listInfoMaille, widthRangeeList, heightRangeeList);

            // ContextMenu
            for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; i--)
            {
                // Items are taken from the last size to the first and each is inserted at position
                // 0, so both lists end up in ascending array order above the designer's items.
                ToolStripMenuItem item = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
                // The size is boxed as the Tag and unboxed with (int) in
                // dimensionToolStripMenuItem_Click and majContextMenuDimension.
                item.Tag = InfoStructureTec.cmLiaisonSizes[i];
                item.Click += dimensionToolStripMenuItem_Click;
                contextMenuDimension.Insert(0, item);
                contextMenuStripRangee.Items.Insert(0, item);
            }

            // Inserted last at position 0, so the free-entry box sits above the size list; its
            // TextChanged restarts timerUserDim instead of applying the value at once.
            ToolStripTextBox userDimtextBox = new ToolStripTextBox();
            userDimtextBox.BackColor = Color.LightSteelBlue;
            userDimtextBox.TextChanged += userDimToolStripMenuItem_TextChanged;
            contextMenuUserDim = userDimtextBox;

            contextMenuStripRangee.Items.Insert(0, userDimtextBox);

            uC_Prix1.Export_Click += buttonExport_Click;

            iStructureTec = new InfoStructureTec();


            // Graphic loading
            chargementStructure = true;
            // Runs with init still true, so the radio buttons and user controls it sets cannot
            // start afficherCEP before the grid exists.
            ChargementStructure();
            this.init = false;
            // CEP
            this.afficherCEP(isNewStructure);
            // Attached after the first afficherCEP so that parameter changes made during loading
            // do not trigger an extra computation.
            uC_CEP_Param1.ParamChanged += uC_CEP_Param1_ParamChanged;
            uC_CEP_Param1.ParamLongueurLargeurChanged += uC_CEP_Param1LongueurLargueur_ParamChanged;
            chargementStructure = false;
            uC_Prix1.fenetreMateriel = this;
        }
        #endregion

        #region Events Handlers
        /// <summary>
        /// Exports the current count and prices to the file the user picks; nothing is written if
        /// the dialog is cancelled.
        /// </summary>
        private void buttonExport_Click(object sender, EventArgs e)
        {
            // Saving.
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Title = maRM.GetString("Enregistrement");
            dialog.Filter = maRM.GetString("FilterXLSX");
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog(this) == DialogResult.OK)
            {
               // The last argument is the weight per square metre, the tonnage divided by
               // cep.surface times 1000, computed the same way as the label in decompter.
               Metier.Calcul.ExportPrix exp = new Metier.Calcul.ExportPrix(omTaldaNor.decompte, omTaldaNor.prix,omTaldaNor.nbJoursLoc,(omTaldaNor.decompte.tonnageMat/cep.surface)*1000);
               exp.exporter(dialog.FileName, false);
            }
        }
        #endregion

        /// <summary>
        /// Clears the parameter inputs through uC_CEP_Param1.
        /// </summary>
        public void viderParam()
        {
            uC_CEP_Param1.viderParam();
        }

        #region Méthodes

        /// <summary>
        /// Copies the stored heights, options and liaison settings from omTaldaNor into iHauteur
        /// and the user controls, then rebuilds the grid from the stored structure.
        /// </summary>
        protected void ChargementStructure()
        {
            // Hauteurs.
            iHauteur = new InfoHauteur();
            iHauteur.nbNiv = omTaldaNor.nbNiv;
            iHauteur.hauteurFF = omTaldaNor.HauteurFFourche;
            iHauteur.hauteurPl = omTaldaNor.HauteurPlancher;
            iHauteur.verinTete = omTaldaNor.vFourche;
            iHauteur.isFourcheVerticale = omTaldaNor.isFourcheVerticale;
            iHauteur.verinPied = omTaldaNor.vPied;
            iHauteur.reglageTete = omTaldaNor.reglageTete;
            iHauteur.reglagePied = omTaldaNor.reglagePied;
            iHauteur.isNiv50 = omTaldaNor.isNiv50;
            checkBoxPlinthes.Checked = omTaldaNor.isPlintheAcier;
            iHauteur.miniTour = omTaldaNor.isMiniTour;

            // CEP
            uC_CEP_Param1.initParam(cep, omTaldaNor.bibPoutrelleSecondaire, omTaldaNor.bibPoutrellePrimaire, omTaldaNor.bibTour, iHauteur);
            uC_Prix_Param1.initParam(omTaldaNor);

            // Calcul auto
            if (cep.isAutoDim)
            {
                // Setting a radio raises rb_DessinAutoManu_CheckedChanged, which stores
                // cep.isAutoDim and colours the radios; its afficherCEP call returns because init
                // is still true.
                rb_DessinAuto.Checked = true;
            }
            else
            {
                rb_DessinManu.Checked = true;
            }

            cmDefLongueurLiaison = omTaldaNor.cmDefLongueurLiaison;
            cmDefLargeurLiaison = omTaldaNor.cmDefLargeurLiaison;
            cmDefLongueurTec = omTaldaNor.cmDefLongueurTec;
            cmDefLargeurTec = omTaldaNor.cmDefLargeurTec;
            uC_Planchers1.isPlatelage = omTaldaNor.isPlatelage;
            uC_Liaison1.iLiaison.DecHaut = omTaldaNor.structure.liaisonDecHaut;
            uC_Liaison1.iLiaison.Height = omTaldaNor.structure.liaisonIdHeight;
            uC_Liaison1.iLiaison.Pitch = omTaldaNor.structure.liaisonPitch;
            uC_Liaison1.iLiaison.IsLiaisonInf = omTaldaNor.structure.isLiaisonInf;
            // The liaison control refreshes its display from the values just copied into iLiaison.
            uC_Liaison1.majParamLiaison();
            uC_Liaison1.majDecHautLiaison(omTaldaNor.isPlatelage);

            uC_Planchers1.isGc = omTaldaNor.structure.isGC;

            // Must follow the control setup above; majGroupBoxLiaison then depends on
            // iHauteur.nbNiv, which is already loaded.
            ChargementMailles();
            majGroupBoxLiaison();
        }
        /// <summary>
        /// Rebuilds the grid from omTaldaNor.structure. Rows are created first with no cells, then
        /// each column adds one cell to every row. This keeps the [row][column] shape valid at
        /// every step.
        /// </summary>
        protected void ChargementMailles()
        {
            // A null structure leaves all grids empty, and afficherCEP then disables validation.
            if (omTaldaNor.structure != null)
            {
                // Rows are appended in reverse, so the last stored row becomes
                // heightRangeeList[0], the top row on screen. With no columns yet, each inserted
                // cell row and post row is empty.
                for (int i = omTaldaNor.structure.rows.Count - 1; i >= 0; i--)
                {
                    var row = omTaldaNor.structure.rows[i];
                    addHeightControls(row.cmLargeurMaille);
                    insertHeightControlPoteau(0);
                    insertHeightControlMaille(0);
                }

                // Adds the extra post row below the last cell row, giving rows+1 post rows.
                insertHeightControlPoteau(0);

                if (omTaldaNor.structure.rows.Count > 0)
                {
                    // Columns come from the first stored row; every row is assumed to hold the
                    // same number of cells.
                    foreach (var maille in omTaldaNor.structure.rows[0].mailles)
                    {
                        addWidthControls(maille.cmLongeurMaille);
                        insertWidthControlPoteau(widthRangeeList.Count - 1);
                        insertWidthControlMaille(widthRangeeList.Count - 1);
                    }
                }
                // Adds the extra post column so each post row ends with columns+1 entries; all
                // posts are new, so their insertion order does not matter.
                insertWidthControlPoteau(widthRangeeList.Count - 1);

                // Screen row i maps to stored row (count-1-i). For example, with 4 rows, screen
                // row 0 reads stored row 3 and screen row 3 reads stored row 0.
                int rowCount = listInfoMaille.Count - 1;
                for (int i = 0; i < listInfoMaille.Count; i++)
                {
                    for (int j = 0; j < listInfoMaille[i].Count; j++)
                    {
                        var maille = omTaldaNor.structure.rows[rowCount].mailles[j];
                        var iMaille = listInfoMaille[i][j];
                        // The stored flags are tested in a fixed priority order (wall, beam/post,
                        // empty, liaison, extension, console), and a cell with none of them
                        // becomes tec. Only the first matching type is copied.
                        if (maille.isMur)
                        {
                            iMaille.isMur = true;
                        }
                        else if (maille.isPoutre || maille.isPoteau)
                        {
                            iMaille.isPoutre = maille.isPoutre;
                            iMaille.isPoteau = maille.isPoteau;
                        }
                        else if (maille.isVide)
                        {
                            iMaille.isVide = true;
                        }
                        else if (maille.isLiaison)
                        {
                            iMaille.isLiaison = true;
                            // isPorteeX in the stored cell becomes the on-screen floor rotation;
                            // it and the floor flag are copied only for cell types that can carry
                            // a floor.
                            if (maille.isPorteeX)
                            {
                                iMaille.isRotationPlancher = true;
                            }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else if (maille.isExtension)
                        {
                            iMaille.isExtension = true;
                            if (maille.isPorteeX)
                            {
                                iMaille.isRotationPlancher = true;
                            }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else if (maille.isConsole)
                        {
                            iMaille.isConsole = true;
                            if (maille.isPorteeX)
                            {
                                iMaille.isRotationPlancher = true;
                            }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else
                        {
                            iMaille.isTec = true;
                            if (maille.isPorteeX)
                            {
                                iMaille.isRotationPlancher = true;
                            }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                    }
                    rowCount--;
                }
                // Restores the console and extension marks on columns and rows; an index listed
                // more than once only sets the same flag again.
                foreach (int i in omTaldaNor.indexConsoleWidth)
                {
                    widthRangeeList[i].isConsole = true;
                }
                foreach (int i in omTaldaNor.indexConsoleHeight)
                {
                    heightRangeeList[i].isConsole = true;
                }
                foreach (int i in omTaldaNor.indexExtensionWidth)
                {
                    widthRangeeList[i].isExtension = true;
                }
                foreach (int i in omTaldaNor.indexExtensionHeight)
                {
                    heightRangeeList[i].isExtension = true;
                }
            }
        }
        /// <summary>
        /// Writes the on-screen state back into omTaldaNor. It runs after every recompute, not
        /// only on validation.
        /// </summary>
        protected void EnregistrementStructure()
        {
            // Rewrites omTaldaNor from the screen. afficherCEP calls it after every recompute, so
            // the stored structure always matches the last drawing.
            if (omTaldaNor.structure != null) omTaldaNor.structure.clear();
            omTaldaNor.tecType = TecType.volume;
            // A foot jack with idInt 1 is recorded as a fixed base; any other jack is recorded as
            // an adjustable one.
            if (iHauteur.verinPied.idInt == 1)
            {
                omTaldaNor.piedType = PiedType.baseFix;
            }
            else
            {
                omTaldaNor.piedType = PiedType.verin;
            }
            omTaldaNor.vPied = iHauteur.verinPied;
            omTaldaNor.isNiv50 = iHauteur.isNiv50;
            omTaldaNor.nbNiv = iHauteur.nbNiv;
            omTaldaNor.HauteurFFourche = iHauteur.hauteurFF;
            // iHauteur.hauteurPl is converted to float because the stored property is a float.
            omTaldaNor.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);
            omTaldaNor.HauteurMin = iHauteur.hauteurMin;
            omTaldaNor.HauteurMax = iHauteur.hauteurMax;
            omTaldaNor.vFourche = iHauteur.verinTete;
            omTaldaNor.isFourcheVerticale = iHauteur.isFourcheVerticale;
            omTaldaNor.reglageTete = iHauteur.reglageTete;
            omTaldaNor.reglagePied = iHauteur.reglagePied;
            // This form always records a fork head.
            omTaldaNor.isFourche = true;
            omTaldaNor.cmDefLongueurLiaison = cmDefLongueurLiaison;
            omTaldaNor.cmDefLargeurLiaison = cmDefLargeurLiaison;
            omTaldaNor.cmDefLongueurTec = cmDefLongueurTec;
            omTaldaNor.cmDefLargeurTec = cmDefLargeurTec;
            omTaldaNor.isPlatelage = uC_Planchers1.isPlatelage;
            omTaldaNor.isPlintheAcier = checkBoxPlinthes.Checked;
            // Must run after the fields above; it replaces omTaldaNor.structure with a new object
            // built from the grid.
            EnregistrementMailles();
            omTaldaNor.isVueRealiste = false;
        }
        /// <summary>
        /// Builds a new StructureTec from the grid. Stored rows run bottom-up and cells left to
        /// right, with X1 and Y1 being the running offsets in metres from the bottom-left corner.
        /// </summary>
        protected void EnregistrementMailles()
        {
            // Cleared before the loop because the loop appends to them.
            omTaldaNor.indexConsoleWidth.Clear();
            omTaldaNor.indexConsoleHeight.Clear();
            omTaldaNor.indexExtensionWidth.Clear();
            omTaldaNor.indexExtensionHeight.Clear();
            // OLD SETTINGS
            bool isSol = omTaldaNor.structure.isSol;
            // The ground and wall flags are edited directly on the old structure by the wall
            // picture boxes, so they are read here before the structure object is replaced.
            bool isMurLeft = omTaldaNor.structure.isMurLeft;
            bool isMurRight = omTaldaNor.structure.isMurRight;
            bool isMurTop = omTaldaNor.structure.isMurTop;
            bool isMurBottom = omTaldaNor.structure.isMurBottom;
            // A fresh object drops every stored row; the kept flags and the liaison settings are
            // copied onto it next.
            omTaldaNor.structure = new Noemi.Metier.TaldaNor.StructureTec();
            omTaldaNor.structure.isGC = uC_Planchers1.isGc;
            omTaldaNor.structure.liaisonDecHaut = uC_Liaison1.iLiaison.DecHaut;
            omTaldaNor.structure.liaisonIdHeight = uC_Liaison1.iLiaison.Height;
            omTaldaNor.structure.liaisonPitch = uC_Liaison1.iLiaison.Pitch;
            omTaldaNor.structure.isLiaisonInf = uC_Liaison1.iLiaison.IsLiaisonInf;
            omTaldaNor.structure.isSol = isSol;
            omTaldaNor.structure.isMurLeft = isMurLeft;
            omTaldaNor.structure.isMurRight = isMurRight;
            omTaldaNor.structure.isMurTop = isMurTop;
            omTaldaNor.structure.isMurBottom = isMurBottom;

            // Y1 grows by each row's depth in metres. For example, rows of 100, 150 and 100 cm
            // give Y1 = 0, 1.0 and 2.5.
            float Y1 = 0;
            float X1 = 0;
            int cmX1 = 0;

            // Walking heightRangeeList from its last index stores the bottom screen row first,
            // matching the reverse read in ChargementMailles.
            for (int i = heightRangeeList.Count - 1; i >= 0; i--)
            {
                var iheightRangee = heightRangeeList[i];
                X1 = 0;
                if (iheightRangee.isConsole)
                {
                    omTaldaNor.indexConsoleHeight.Add(i);
                }
                if (iheightRangee.isExtension)
                {
                    omTaldaNor.indexExtensionHeight.Add(i);
                }
                Noemi.Metier.TaldaNor.StructureRowTec structureRow = new Noemi.Metier.TaldaNor.StructureRowTec();
                omTaldaNor.structure.rows.Add(structureRow);
                // cmDimension is in centimetres, so dividing by 100 gives metres; 150 becomes 1.5.
                structureRow.largeur = iheightRangee.cmDimension / 100f;
                structureRow.Y1 = Y1;
                structureRow.cmLargeurMaille = (int)(iheightRangee.cmDimension);
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    var iwidthRangee = widthRangeeList[j];
                    // These column checks run once per row, so a console or extension column index
                    // is added once for every row.
                    if (iwidthRangee.isConsole)
                    {
                        omTaldaNor.indexConsoleWidth.Add(j);
                    }
                    if (iwidthRangee.isExtension)
                    {
                        omTaldaNor.indexExtensionWidth.Add(j);
                    }
                    // tMaille, used below, was filled by the last updatePanel, so the neighbour
                    // tests use the layout as last drawn.
                    InfoMaille iMaille = listInfoMaille[i][j];
                    // The corners are ordered clockwise from top-left: [0] top-left, [1]
                    // top-right, [2] bottom-right and [3] bottom-left.
                    InfoPoteau[] iPoteaux = getPoteauMaille(i, j);
                    Noemi.Metier.TaldaNor.MailleVolumeTec mailleVolume = new Noemi.Metier.TaldaNor.MailleVolumeTec();
                    structureRow.mailles.Add(mailleVolume);
                    mailleVolume.longueur = iwidthRangee.cmDimension / 100f;
                    mailleVolume.X1 = X1;
                    mailleVolume.cmLongeurMaille = (int)(iwidthRangee.cmDimension);
                    mailleVolume.isAcces = iMaille.isTec;
                    mailleVolume.isPlancher = iMaille.isPlancher;
                    mailleVolume.isPorteeX = iMaille.isRotationPlancher;
                    mailleVolume.isMur = iMaille.isMur;
                    mailleVolume.isPoutre = iMaille.isPoutre;
                    mailleVolume.isPoteau = iMaille.isPoteau;
                    mailleVolume.isVide = iMaille.isVide;
                    mailleVolume.isLiaison = iMaille.isLiaison;
                    mailleVolume.isExtension = iMaille.isExtension;
                    mailleVolume.isConsole = iMaille.isConsole;
                    // Screen sides map to stored sides as Top → Int, Bottom → Ext, Left → G and
                    // Right → D; the same mapping holds for every side flag below.
                    mailleVolume.isCadreInt = iMaille.IsCadreTop;
                    mailleVolume.isCadreExt = iMaille.IsCadreBottom;
                    mailleVolume.isCadreG = iMaille.IsCadreLeft;
                    mailleVolume.isCadreD = iMaille.IsCadreRight;
                    mailleVolume.isEntreeBasInt = iMaille.IsEntreeBasTop;
                    mailleVolume.isEntreeBasExt = iMaille.IsEntreeBasBottom;
                    mailleVolume.isEntreeBasG = iMaille.IsEntreeBasLeft;
                    mailleVolume.isEntreeBasD = iMaille.IsEntreeBasRight;
                    mailleVolume.isEntreeHautInt = iMaille.IsEntreeHautTop;
                    mailleVolume.isEntreeHautExt = iMaille.IsEntreeHautBottom;
                    mailleVolume.isEntreeHautG = iMaille.IsEntreeHautLeft;
                    mailleVolume.isEntreeHautD = iMaille.IsEntreeHautRight;
                    mailleVolume.isMDInt = iMaille.IsMDTop;
                    mailleVolume.isMDExt = iMaille.IsMDBottom;
                    mailleVolume.isMDG = iMaille.IsMDLeft;
                    mailleVolume.isMDD = iMaille.IsMDRight;
                    mailleVolume.isLiaisonInt = iMaille.IsLiaisonTop;
                    mailleVolume.isLiaisonExt = iMaille.IsLiaisonBottom;
                    mailleVolume.isLiaisonG = iMaille.IsLiaisonLeft;
                    mailleVolume.isLiaisonD = iMaille.IsLiaisonRight;
                    mailleVolume.isExtensionInt = iMaille.IsExtensionTop;
                    mailleVolume.isExtensionExt = iMaille.IsExtensionBottom;
                    mailleVolume.isExtensionG = iMaille.IsExtensionLeft;
                    mailleVolume.isExtensionD = iMaille.IsExtensionRight;
                    mailleVolume.isReversCadreMDInt = iMaille.IsDiagoReversTop;
                    mailleVolume.isReversCadreMDExt = iMaille.IsDiagoReversBottom;
                    mailleVolume.isReversCadreMDG = iMaille.IsDiagoReversLeft;
                    mailleVolume.isReversCadreMDD = iMaille.IsDiagoReversRight;
                    mailleVolume.isIntMDInt = iMaille.IsDiagoIntTop;
                    mailleVolume.isIntMDExt = iMaille.IsDiagoIntBottom;
                    mailleVolume.isIntMDG = iMaille.IsDiagoIntLeft;
                    mailleVolume.isIntMDD = iMaille.IsDiagoIntRight;

                    // For an extension cell, each simple corner post is paired with one side
                    // (top-left with top, top-right with right, bottom-right with bottom,
                    // bottom-left with left). The post is kept when that side has a frame or its
                    // neighbour is not a structure tec.
                    if (iMaille.isExtension)
                    {
                        // Neighbour indices follow getMailleVoisine: [1] top, [3] right, [5]
                        // bottom, [7] left.
                        if (iPoteaux[0] != null && iPoteaux[0].IsPoteauSimple)
                        {
                            if (iMaille.IsCadreTop || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]))
                            {
                                mailleVolume.isPoteauSimpleIntG = true;
                            }
                        }
                        if (iPoteaux[1] != null && iPoteaux[1].IsPoteauSimple)
                        {
                            if (iMaille.IsCadreRight || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]))
                            {
                                mailleVolume.isPoteauSimpleIntD = true;
                            }
                        }
                        if (iPoteaux[2] != null && iPoteaux[2].IsPoteauSimple)
                        {
                            if (iMaille.IsCadreBottom || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]))
                            {
                                mailleVolume.isPoteauSimpleExtD = true;
                            }
                        }
                        if (iPoteaux[3] != null && iPoteaux[3].IsPoteauSimple)
                        {
                            if (iMaille.IsCadreLeft || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]))
                            {
                                mailleVolume.isPoteauSimpleExtG = true;
                            }
                        }
                    }
                    if (iMaille.isConsole) // Console
                    {
                        // Console type 1 accepts every simple corner; other types need a frame on
                        // the paired side. In both cases the paired neighbour must be neither a
                        // structure tec nor a console.
                        bool isPoteauSimple = omTaldaNor.idTypeConsole == 1;
                        if (iPoteaux[0] != null && iPoteaux[0].IsPoteauSimple)
                        {
                            if (isPoteauSimple || iMaille.IsCadreTop)
                            {
                                // The neighbour tests receive tMaille entries that are null on the
                                // grid's outer edge; how null is treated is decided by InfoMaille.
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[1]))
                                {
                                    mailleVolume.isPoteauSimpleIntG = true;
                                }
                            }
                        }
                        if (iPoteaux[1] != null && iPoteaux[1].IsPoteauSimple)
                        {
                            if (isPoteauSimple || iMaille.IsCadreRight)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[3]))
                                {
                                    mailleVolume.isPoteauSimpleIntD = true;
                                }
                            }
                        }
                        if (iPoteaux[2] != null && iPoteaux[2].IsPoteauSimple)
                        {
                            if (isPoteauSimple || iMaille.IsCadreBottom)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[5]))
                                {
                                    mailleVolume.isPoteauSimpleExtD = true;
                                }
                            }
                        }
                        if (iPoteaux[3] != null && iPoteaux[3].IsPoteauSimple)
                        {
                            if (isPoteauSimple || iMaille.IsCadreLeft)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[7]))
                                {
                                    mailleVolume.isPoteauSimpleExtG = true;
                                }
                            }
                        }
                    }
                    // X1 grows by each column's length so the next cell starts where this one
                    // ends, and it is reset to 0 at the start of each row.
                    X1 += mailleVolume.longueur;
                }
                Y1 += structureRow.largeur;
                cmX1++;
            }
        }
        /// <summary>
        /// Lays the grid out on panelStruct and recomputes the derived cell state. When majPlancher
        /// is false, floor orientation is kept or restored instead of being laid out again. It does
        /// not touch cep or save anything, so callers that change the model go through afficherCEP.
        /// </summary>
        private void updatePanel(bool majPlancher)
        {
            // A minimized window has no usable size to scale into, and the next resize tick
            // redraws.
            if (this.WindowState == FormWindowState.Minimized) return;
            if (cep == null) return;
            lGraphControl.Clear();
            panelStruct.SuspendLayout();

            // cep.width and cep.height are scaled by 100 into the same centimetre scale as
            // cmDimension.
            double widthMM = cep.width * 100.0;
            double heightMM = cep.height * 100.0;
            double tmpWidth = cep.getWidthStruct;
            double tmpheight = cep.getHeightStruct;
            const int widthBorder = 55;
            const int heightBorder = 55;
            const int widthMarge = 15;
            const int heightMarge = 15;
            // Drawing area is the panel minus a 55 px border for labels and buttons and a 15 px
            // margin.
            int widthImg = panelStruct.Width - widthBorder - widthMarge;
            int heightImg = panelStruct.Height - heightBorder - heightMarge;
            double ratio;
            int x0, y0;
            // The side that fills the area first sets the scale. Example: a 600×400 panel gives a
            // 530×330 area; for a 10×5 m volume, 530/1000 = 0.53 is not greater than 330/500 =
            // 0.66, so width governs with ratio 1000/530 ≈ 1.887 cm per pixel.
            if (widthImg / widthMM > heightImg / heightMM)
            {
                // Height governs: the scale is cm per pixel of height, and the drawing is centred
                // horizontally.
                ratio = heightMM / heightImg;
                x0 = (int)((widthImg / 2) - (widthMM / (ratio * 2))) + heightBorder;
                y0 = widthBorder;
            }
            else
            {
                // Width governs and the drawing is centred vertically. In the example above, y0 =
                // (int)(165 − 500/3.774) + 55 = 32 + 55 = 87.
                ratio = widthMM / widthImg;
                x0 = heightBorder;
                y0 = (int)((heightImg / 2) - (heightMM / (ratio * 2))) + widthBorder;
            }
            // The shared pens are rebuilt on every layout so their widths follow the current
            // scale.
            Noemi.Presentation.TaldaNor.Graph.PENS.DisposePens();
            // Line width is 2/ratio pixels, about 1.06 px at ratio 1.887; floor, access and error
            // pens are twice as wide.
            float taille = 1 / (0.5f * (float)ratio);
            Noemi.Presentation.TaldaNor.Graph.PENS.pMaille = new System.Drawing.Pen(System.Drawing.Brushes.Black, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.pPlancher = new Pen(Brushes.LightSteelBlue, taille * 2);
            Noemi.Presentation.TaldaNor.Graph.PENS.pAcces = new Pen(Brushes.PaleVioletRed, taille * 2);
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison1 = new System.Drawing.Pen(System.Drawing.Brushes.Black, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison2 = new System.Drawing.Pen(System.Drawing.Brushes.Black, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.pMD = new System.Drawing.Pen(System.Drawing.Brushes.Red, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.pConsole = new System.Drawing.Pen(System.Drawing.Brushes.ForestGreen, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.pMoisePlancher = new System.Drawing.Pen(System.Drawing.Brushes.LightSteelBlue, taille);
            Noemi.Presentation.TaldaNor.Graph.PENS.Erreur = new System.Drawing.Pen(System.Drawing.Brushes.Red, taille * 2);

            // The plancher and moise error flags are cleared first so the checks below start from
            // a clean state.
            configPlancher.reinitErreurPlancher();
            configPlancher.reinitErreurMoise();

            // Cells are placed row by row, each at the running x and y, with widths and heights
            // taken from the rectangles majGraph computes at this scale.
            int y = y0;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                int x = x0;
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    // Neighbours are refreshed before majGraph so the cell draws against the
                    // current grid.
                    im.tMaille = getMailleVoisine(i, j);
                    im.majGraph(x, y, (decimal)ratio);
                    lGraphControl.Add(im);

                    // Each cell places its top-left post; the extra bottom row and right column of
                    // posts are placed by the branches below, so each post is placed exactly once.
                    InfoPoteau op = listInfoPoteau[i][j];
                    op.majGraph(x, y, (decimal)ratio);
                    lGraphControl.Add(op);

                    // On the last row, the post below the cell's top-left corner comes from the
                    // extra post row.
                    if (heightRangeeList.Count.Equals(i + 1))
                    {
                        InfoPoteau op2 = listInfoPoteau[listInfoPoteau.Count - 1][j];
                        op2.majGraph(x, y + im.Rectangle.Height, (decimal)ratio);
                        lGraphControl.Add(op2);
                    }

                    x += im.Rectangle.Width;

                    // After the last column, the row's right-end post is placed, then on the last
                    // row also the bottom-right corner, and y moves down by the row height.
                    if (widthRangeeList.Count.Equals(j + 1))
                    {
                        InfoPoteau op2 = listInfoPoteau[i][listInfoPoteau[i].Count - 1];
                        op2.majGraph(x, y, (decimal)ratio);
                        lGraphControl.Add(op2);

                        if (heightRangeeList.Count.Equals(i + 1))
                        {
                            InfoPoteau op3 = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[i].Count - 1];
                            op3.majGraph(x, y + im.Rectangle.Height, (decimal)ratio);
                            lGraphControl.Add(op3);
                        }
                        y += im.Rectangle.Height;
                    }
                }
            }

            // The order matters. Towers are grouped first, then posts are reset and linked to
            // cells, then cell sides are rebuilt, and tower cells are rebuilt last so their sides
            // come from tower rules.
            majListTypeTour();
            majjPoteauMaille();
            majMaille();
            majMailleTourIsolee(majPlancher);

            // The floors are laid out again when the caller asks or when the grid size no longer
            // matches the tabRotation snapshot. Otherwise auto mode puts back the rotations
            // captured before its rebuild, and manual mode keeps the rotations already on the
            // cells.
            if (majPlancher || isNbMaillesDifferent())
            {
                configPlancher.setRotationPlancherCasParticulierLiaison();
                configPlancher.majRotationPlancher();
                configPlancher.majRotationPlancherLiaison();
                configPlancher.optimisationPlancherLiaison();
                configPlancher.verifFinalePlancher();
            }
            else if (cep.isAutoDim)
            {
                // Only reached when the snapshot and the grid have the same size, so every [i,j]
                // in tabRotation exists.
                setOldRotation();
            }
            // Entry frames are set after floor orientation is final.
            majCadreEntree();

            // Clears the per-cell validation marks so the next layout starts from scratch; floor
            // direction and moise checks follow.
            configPlancher.reinitValidationRotationPlancher();

            //// Règle sens alterné des planchers
            configPlancher.verifSensPlancher();

            // The flag passed here is the same "lower liaison or more than 3 levels" condition
            // that the majAutoMaille calls use.
            configPlancher.verifMoise((uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3));
            // The row and column labels and their buttons are positioned from the cell rectangles
            // computed above, 3 px from the top and 2 px from the left of the panel.
            updateControlWidth(3);
            updateControlHeight(2);
            majLabelChargePlancher();
            majLabelBoutonErreur();
            // The floor change has been applied by majMaille in this pass, so later redraws keep
            // the cells' own floor flags.
            changementPlancher = false;

            Pen coffragePen;
            // The formwork outline is drawn red unless both the width and the height edge checks
            // in cep pass.
            if (cep.isWidthRiveOK && cep.isHeightRiveOK)
            {
                coffragePen = new System.Drawing.Pen(System.Drawing.Brushes.Black, taille);
            }
            else
            {
                coffragePen = new System.Drawing.Pen(System.Drawing.Brushes.Red, taille);
            }
            // The outline starts at the same origin as the grid and is scaled from cep's overall
            // width and height, not from the sum of the rows and columns.
            Graph.GCoffrage c =
                 new Graph.GCoffrage(x0, y0, (int)Math.Round(cep.width * 100 / ratio), (int)Math.Round(cep.height * 100 / ratio), coffragePen);

            // Wall flags come from the structure, which the wall picture boxes toggle directly.
            c.IsMurTop = omTaldaNor.structure.isMurTop;
            c.IsMurBottom = omTaldaNor.structure.isMurBottom;
            c.IsMurLeft = omTaldaNor.structure.isMurLeft;
            c.IsMurRight = omTaldaNor.structure.isMurRight;
            lGraphControl.Add(c);

            // ratio/100 turns cm per pixel into metres per pixel, matching the Dim values of cep's
            // lists.
            addPP(ratio / 100, x0, y0, (int)Math.Round(cep.height * 100 / ratio));
            addPS(ratio / 100, x0, y0, (int)Math.Round(cep.width * 100 / ratio));
            panelStruct.ResumeLayout();
            panelStruct.Refresh();
        }
        /// <summary>
        /// Sets the lower and upper entry frames for every tower found by majListTypeTour.
        /// </summary>
        private void majCadreEntree()
        {
            foreach (Tour4P item in listTour4P)
            {
                item.setCadreEntreeBas();
                item.setCadreEntreeHaut();
            }
            foreach (Tour6P item in listTour6P)
            {
                item.setCadreEntreeBas();
                item.setCadreEntreeHaut();
            }
            foreach (Tour9P item in listTour9P)
            {
                item.setCadreEntreeBas();
                item.setCadreEntreeHaut();
            }
        }
        /// <summary>
        /// Shows the combined message when both error flags are set, else the single one. The
        /// auto-configuration button is shown whenever either flag is set.
        /// </summary>
        private void majLabelBoutonErreur()
        {
            if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurMoisePlancher");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurMoise)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurMoise");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurPlancher");
                btConfigAuto.Visible = true;
            }
            else
            {
                labelErreur.Visible = false;
                btConfigAuto.Visible = false;
            }

            // The button is placed 5 px under the error label and given its width, so it follows
            // the label's size.
            btConfigAuto.Location = new System.Drawing.Point(labelErreur.Left, labelErreur.Bottom + 5);
            btConfigAuto.Width = labelErreur.Width;
        }
        /// <summary>
        /// Tells whether the grid size differs from the last rotation snapshot. For example, a 5×4
        /// snapshot against a 5×5 grid returns true, and updatePanel then lays the floors out
        /// afresh.
        /// </summary>
        private bool isNbMaillesDifferent()
        {
            int rowTab = tabRotation.GetLength(0);
            int colTab = tabRotation.GetLength(1);

            if (heightRangeeList.Count != rowTab || widthRangeeList.Count != colTab)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Shows 150 kg/m² when any liaison cell measures 300×300 cm, otherwise 200 kg/m².
        /// </summary>
        private void majLabelChargePlancher()
        {
            if (isLiaison3X3())
            {
                uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 150 kg/m²";
            }
            else
            {
                uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 200 kg/m²";
            }
        }
        private bool isLiaison3X3()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    // Both sides must be exactly 300 cm; the first such cell ends the search.
                    if (iMaille.isLiaison && iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Draws the primary beams as vertical bars. Beams are taken from the last in cep.listPP
        /// down to the first, drawn from the top down, each covering the height spans between its
        /// supports. ratio here is in metres per pixel.
        /// </summary>
        private void addPP(double ratio, int xInit, int yInit, int heightCoffrage)
        {
            ListMailleCalcul ListWidth = cep.listWidth;
            ListMailleCalcul ListHeight = cep.listHeight;
            IList<Poutrelle> lPoutreP = cep.listPP;

            bool commencer = false;
            // Spans are consumed from the next-to-last entry of listHeight downward, skipping the
            // last one, which is an edge strip.
            int j = ListHeight.Count - 2;
            // The first bar starts below an edge strip of listHeight[0]'s size.
            int y = yInit + (int)Math.Round(ListHeight[0].Dim / ratio);
            for (int i = cep.listPP.Count - 1; i >= 0; i--)
            {
                Poutrelle Pp = cep.listPP[i];
                int nbapp = Pp.getNbApp();
                double lapp = 0;
                // A beam with nbapp supports covers nbapp−1 spans. For example, 3 supports over
                // spans of 1.5 m and 1.0 m give lapp = 2.5 m.
                for (int k = 0; k < nbapp - 1; k++)
                {
                    lapp += ListHeight[j].Dim;
                    j--;
                }

                // h is the supported length in pixels and sets how far y moves for the next beam.
                int h = (int)Math.Round(lapp / ratio);
                int hc = 0;
                // A beam with a chosen product is drawn at its real length; otherwise the
                // supported length plus 0.2 m is used, lengthened for the outermost beams into the
                // edge strips less 0.1 m.
                if (Pp.DPoutrelle != null)
                    hc = (int)Math.Round(Pp.DPoutrelle.Dimension / ratio);
                else
                {
                    // (int)(0.2 / ratio) truncates, so at 0.0189 m per pixel this adds 10 px, not
                    // 10.6.
                    hc = h + (int)(0.2 / ratio);
                    if (Pp == lPoutreP.First() && ListHeight[0].Dim > 0)
                    {
                        int marge = (int)(ListHeight[0].Dim / ratio) - (int)(0.1 / ratio);
                        hc += marge;
                    }
                    if (i == cep.listPP.Count - 1 && ListHeight[ListHeight.Count - 1].Dim > 0)
                    {
                        int marge = (int)(ListHeight[ListHeight.Count - 1].Dim / ratio) - (int)(0.1 / ratio);
                        hc += marge;
                    }
                }

                // Half the extra length, used to centre an inner beam over its supports.
                int yy = (hc - h) / 2;
                // Largeur is divided by 100 into metres before scaling to pixels.
                int hh = (int)Math.Round(Pp.TypePoutrelle.Largeur / 100d / ratio);
                int x = xInit + (int)Math.Round(ListWidth[0].Dim / ratio);
                bool amplitude = false;
                // Amplitude case: exactly one beam over three height spans with a chosen beam
                // longer than their sum. It is then drawn red and centred over the whole volume.
                if (cep.listPP.Count.Equals(1) && cep.listHeight.Count.Equals(3) && cep.listPP[0].DPoutrelle != null && cep.listPP[0].DPoutrelle.Dimension > cep.listHeight[0].Dim + cep.listHeight[1].Dim + cep.listHeight[2].Dim)
                {
                    amplitude = true;
                }
                // The loop runs once, with t = 1, so each beam is drawn at the first inner column.
                for (int t = 1; t < 2; t++)
                {
                    int ww = (int)Math.Round(ListWidth[t].Dim / ratio);
                    int xx = x;
                    // Every other beam is shifted left by its own width, so neighbouring beams sit
                    // on alternate sides of the same line.
                    if (commencer)
                    {
                        xx = xx - hh;
                    }
                    Brush pam;
                    // Red marks a beam with no chosen product or the amplitude case, BurlyWood
                    // marks PP_Max (the colour of the panel3 legend) and gray marks the rest.
                    if (Pp.DPoutrelle == null | amplitude)
                        pam = Brushes.Red;
                    else if (Pp == cep.PP_Max)
                        pam = Brushes.BurlyWood;
                    else
                        pam = Brushes.Gray;
                    Graph.GPoutrelle p;
                    // The overhang beyond the three spans is split equally, so the bar starts half
                    // of it above the top edge.
                    if (amplitude)
                    {
                        double mpratio = ((cep.listPP[0].DPoutrelle.Dimension - (cep.listHeight[0].Dim + cep.listHeight[1].Dim + cep.listHeight[2].Dim)) / ratio / 2);
                        p = new Graph.GPoutrelle(xx, yInit - (int)mpratio, hh, hc, pam, 0);
                    }
                    else if (i == cep.listPP.Count - 1)
                    {
                        // The beam taken first (last in listPP) is pinned to the top edge of the
                        // formwork.
                        p = new Graph.GPoutrelle(xx, yInit, hh, hc, pam, 0);
                    }
                    else if (i.Equals(0))
                    {
                        // The beam at index 0 is pinned so that it ends on the bottom edge of the
                        // formwork.
                        p = new Graph.GPoutrelle(xx, (yInit + heightCoffrage) - hc, hh, hc, pam, 0);
                    }
                    else
                    {
                        // Inner beams are centred on their supported length.
                        p = new Graph.GPoutrelle(xx, y - yy, hh, hc, pam, 0);
                    }
                    lGraphControl.Add(p);
                    x = x + ww;
                }
                y = y + h;
                // Flips the side used by the next beam.
                commencer = !commencer;
            }
        }
        /// <summary>
        /// Draws the secondary beams as horizontal bars from left to right, each covering the width
        /// spans between its supports. Every beam is repeated three times, spaced by the formwork's
        /// Entraxe_m.
        /// </summary>
        private void addPS(double ratio, int xInit, int yInit, int widthCoffrage)
        {
            ListMailleCalcul ListWidth = cep.listWidth;
            IList<Poutrelle> lPoutreS = cep.listPS;
            // Vertical spacing in pixels between the three copies of each beam.
            int e = (int)Math.Round(cep.cp.Entraxe_m / ratio);

            bool commencer = false;
            // Width spans are consumed from index 1, just after the left edge strip.
            int j = 1;
            int x = xInit + (int)Math.Round(ListWidth[0].Dim / ratio);
            foreach (Poutrelle Ps in cep.listPS)
            {
                int nbapp = Ps.getNbApp();
                double lapp = 0;
                for (int k = 0; k < nbapp - 1; k++)
                {
                    lapp += ListWidth[j].Dim;
                    j++;
                }

                int h = (int)Math.Round(lapp / ratio);
                int hc = 0;
                if (Ps.DPoutrelle != null)
                    hc = (int)Math.Round(Ps.DPoutrelle.Dimension / ratio);
                else
                {
                    // Without a chosen product, the drawn length is the supported length plus 0.2
                    // m, extended into the left or right edge strip less 0.1 m for the first and
                    // last beams.
                    hc = h + (int)(0.2 / ratio);
                    if (Ps == lPoutreS.First())
                    {
                        int marge = (int)(ListWidth[0].Dim / ratio) - (int)(0.1 / ratio);
                        hc += marge;
                    }
                    if (Ps == lPoutreS.Last())
                    {
                        int marge = (int)(ListWidth[ListWidth.Count - 1].Dim / ratio) - (int)(0.1 / ratio);
                        hc += marge;
                    }
                }

                int xx = (hc - h) / 2;
                int ww = (int)Math.Round(Ps.TypePoutrelle.Largeur / 100d / ratio);
                // The first copy starts one beam width below the top of the formwork.
                int y = yInit + ww;
                bool amplitude = false;
                if (cep.listPS.Count.Equals(1) && cep.listWidth.Count.Equals(3) && cep.listPS[0].DPoutrelle != null && cep.listPS[0].DPoutrelle.Dimension > cep.listWidth[0].Dim + cep.listWidth[1].Dim + cep.listWidth[2].Dim)
                {
                    amplitude = true;
                }
                // Draws three copies at y, y+e and y+2e.
                for (int t = 0; t < 3; t++)
                {
                    int yy = y;
                    // Every other beam is moved up by its width, so neighbours alternate sides of
                    // the line.
                    if (commencer) yy -= ww;
                    Brush pam;
                    if (Ps.DPoutrelle == null | amplitude)
                        pam = Brushes.Red;
                    else if (Ps == cep.PS_Max)
                        pam = Brushes.Violet;
                    else
                        pam = Brushes.Gray;
                    Graph.GPoutrelle p;
                    if (amplitude)
                    {
                        double mpratio = ((cep.listPS[0].DPoutrelle.Dimension - (cep.listWidth[0].Dim + cep.listWidth[1].Dim + cep.listWidth[2].Dim)) / ratio / 2);
                        // Amplitude case: one beam over three width spans longer than their sum,
                        // centred by starting half the overhang left of the formwork.
                        p = new Graph.GPoutrelle(xInit - (int)mpratio, yy, hc, ww, pam, 0);
                    }
                    else if (Ps == lPoutreS.First())
                    {
                        // The first beam is pinned to the left edge and the last to the right
                        // edge; inner beams are centred on their spans.
                        p = new Graph.GPoutrelle(xInit, yy, hc, ww, pam, 0);
                    }
                    else if (Ps == lPoutreS.Last())
                    {
                        // The last beam is placed so that it ends exactly on the formwork's right
                        // edge.
                        p = new Graph.GPoutrelle(xInit + widthCoffrage - hc, yy, hc, ww, pam, 0);
                    }
                    else
                    {
                        p = new Graph.GPoutrelle(x - xx, yy, hc, ww, pam, 0);
                    }
                    lGraphControl.Add(p);
                    // The colour is chosen per copy in the same way as addPP, with Violet (the
                    // colour of the panel1 legend) marking PS_Max.
                    y = y + e;

                }
                x = x + h;
                // Moves to the next beam's start and flips the side for alternation.
                commencer = !commencer;
            }

        }

        /// <summary>
        /// Centres each column label over its cell in the first row, marks the first and last
        /// columns as edges, and places each "+" button on the left edge of column i.
        /// </summary>
        private void updateControlWidth(int y)
        {
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille.Count > 0)
                {
                    Rectangle r = listInfoMaille[0][i].Rectangle;
                    int x = r.Left + r.Width / 2;
                    widthRangeeList[i].labelRangee.Left = x - widthRangeeList[i].labelRangee.Width / 2;
                    // Only the two outer columns are edges; every inner column has isRive cleared
                    // again here.
                    if (i > 0 && i < widthRangeeList.Count - 1)
                    {
                        widthRangeeList[i].isRive = false;
                    }
                    else
                    {
                        widthRangeeList[i].isRive = true;
                    }
                    // "−" is hidden in auto mode and on edge columns, so only inner columns can be
                    // removed by hand.
                    widthRangeeList[i].pbLess.Visible = !(cep.isAutoDim || i == 0 || i == widthRangeeList.Count - 1);
                    if (i > 0)
                    {
                        // The button between columns i−1 and i is centred on that boundary, at the
                        // row y passed in.
                        widthPbMore[i - 1].Location = new System.Drawing.Point(r.Left - widthPbMore[i - 1].Width / 2, y);
                        widthPbMore[i - 1].Visible = !cep.isAutoDim;
                    }
                }
            }
        }
        /// <summary>
        /// The row counterpart of updateControlWidth: labels are centred on the first cell of each
        /// row, and "+" buttons sit on each row's top edge at the given x.
        /// </summary>
        private void updateControlHeight(int x)
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                // Tests the first row's cell count because the rectangles come from column 0 of
                // each row.
                if (listInfoMaille[0].Count > 0)
                {
                    Rectangle r = listInfoMaille[i][0].Rectangle;
                    int y = r.Top + r.Height / 2;
                    heightRangeeList[i].labelRangee.Top = y - heightRangeeList[i].labelRangee.Height / 2;
                    if (i > 0 && i < heightRangeeList.Count - 1)
                    {
                        heightRangeeList[i].isRive = false;
                    }
                    else
                    {
                        heightRangeeList[i].isRive = true;
                    }
                    heightRangeeList[i].pbLess.Visible = !(cep.isAutoDim || i == 0 || i == heightRangeeList.Count - 1);
                    if (i > 0)
                    {
                        heightPbMore[i - 1].Location = new System.Drawing.Point(x, r.Top - heightPbMore[i - 1].Height / 2);
                        heightPbMore[i - 1].Visible = !cep.isAutoDim;
                    }
                }
            }
        }

        private void addHeightControls(int value)
        {
            addHeightControls(heightRangeeList.Count, value);
        }
        /// <summary>
        /// Adds the row's label and, except for the first row, one "+" button. The button is
        /// appended, because all buttons are alike and updateControlHeight places them by index.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            // Keeps heightPbMore one entry shorter than heightRangeeList.
            if (index > 0) insertHeightPbMore(heightPbMore.Count);
        }
        /// <summary>
        /// Inserts a cell row at pos, one cell per current column. It must follow the label
        /// insertion so that heightRangeeList[pos] is the new row.
        /// </summary>
        private void insertHeightControlMaille(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new System.Collections.Generic.List<InfoMaille>());
                // With no columns yet, the loop adds nothing and the row stays empty, which
                // ChargementMailles relies on.
                InfoRangee rHeight = heightRangeeList[pos];
                int widthSize = widthRangeeList.Count;
                for (int i = 0; i < widthSize; i++)
                {
                    InfoRangee rWidth = widthRangeeList[i];
                    InfoMaille iMaille = new InfoMaille(rWidth, rHeight, omTaldaNor, 0, 0);
                    listInfoMaille[pos].Add(iMaille);
                }
            }
            catch (Exception err) { throw err; }
        }
        /// <summary>
        /// Inserts a post row at pos with columns+1 posts, or an empty row when there are no
        /// columns yet.
        /// </summary>
        private void insertHeightControlPoteau(int pos)
        {
            try
            {
                listInfoPoteau.Insert(pos, new System.Collections.Generic.List<InfoPoteau>());
                int widthSize = 0;
                // One more post than columns, for the right-hand corner.
                if (widthRangeeList.Count > 0) widthSize = widthRangeeList.Count + 1;
                for (int i = 0; i < widthSize; i++)
                {
                    InfoPoteau poteau = new InfoPoteau(0);
                    listInfoPoteau[pos].Add(poteau);
                }
            }
            catch (Exception err) { throw err; }
        }
        /// <summary>
        /// Creates the row's InfoRangee with its clickable label and its "−" button. The button's
        /// click handler finds the row again through the button's Tag.
        /// </summary>
        private void insertHeightLabelMaille(int index, int value)
        {
            InfoRangee iheightRangee = new InfoRangee(value, false, false);
            Control cMesure = iheightRangee.createLabelRangee(false);
            cMesure.Click += labelMailleHeight_Click;
            heightRangeeList.Insert(index, iheightRangee);
            panelStruct.Controls.Add(cMesure);

            // The "−" button is a child of the label, so it moves with it and is removed with the
            // rangee's controls.
            Control pbLess = iStructureTec.createPictureBoxLess(iheightRangee);
            pbLess.Click += bt_lessPanelHeight_Click;
            cMesure.Controls.Add(pbLess);
        }
        /// <summary>
        /// Creates a "+" button and inserts it into heightPbMore; bt_morePanelHeight_Click finds
        /// the insertion point through the button's index in that list.
        /// </summary>
        private void insertHeightPbMore(int index)
        {
            Control cPbMore = iStructureTec.createPictureBoxMore();
            cPbMore.Click += bt_morePanelHeight_Click;
            heightPbMore.Insert(index, cPbMore);
            panelStruct.Controls.Add(cPbMore);
        }

        /// <summary>
        /// Removal is refused, with a message, when it would leave a tec or extension cell between
        /// a liaison and a non-structure neighbour.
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
        /// True when some tec or extension cell in the row has a non-structure cell above and a
        /// liaison below, or the reverse. The test uses the neighbours cached in tMaille at the
        /// last layout.
        /// </summary>
        private bool isAttLiaisonHeight(int index)
        {
            bool isAtt = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[index][i];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    // Neighbour [1] is above and [5] is below, as set by getMailleVoisine.
                    bool isLiaison1 = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[5]);
                    bool isLiaison2 = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[1]);

                    if (isLiaison1 || isLiaison2)
                    {
                        isAtt = true;
                        break;
                    }
                }
            }
            return isAtt;
        }
        /// <summary>
        /// Returns true only when no tec cell in the row has a liaison cell directly above or
        /// below; the ends of the grid count as no liaison.
        /// </summary>
        private bool isAttNotLiaisonHeight(int index)
        {
            bool isNotAtt = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[index][i];
                if (iMaille.isTec)
                {
                    // Reads listInfoMaille directly, so it reflects the current grid even before
                    // the next layout.
                    bool liaisonIsTop = (index != 0 && listInfoMaille[index - 1][i].isLiaison);
                    bool liaisonIsBottom = (index != heightRangeeList.Count - 1 && listInfoMaille[index + 1][i].isLiaison);
                    if (liaisonIsTop || liaisonIsBottom)
                    {
                        isNotAtt = true;
                        break;
                    }
                }
            }

            // Inverted so that true means the row may be turned into liaison, empty or wall.
            return !isNotAtt;
        }
        /// <summary>
        /// True when at least one cell in the row passes both the type check and the dimension
        /// check for liaison.
        /// </summary>
        private bool isLiaisonPossibleHeight(int index)
        {
            bool isLiaisonPossible = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isLiaisonPossible() && listInfoMaille[index][i].isLiaisonDimensionPossible())
                {
                    isLiaisonPossible = true;
                    break;
                }
            }
            return isLiaisonPossible;
        }
        /// <summary>
        /// Removes row index and its cells and post row, then recomputes with a fresh floor layout.
        /// Post row index goes with cell row index, so the post grid stays rows+1 tall.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee iheightRangee = heightRangeeList[index];
            iheightRangee.rmControlRangee();
            heightRangeeList.Remove(iheightRangee);
            // The last "+" button is removed whatever row is deleted, since the remaining buttons
            // are repositioned by index.
            Control plusPb = heightPbMore.Last();
            panelStruct.Controls.Remove(plusPb);
            heightPbMore.Remove(plusPb);
            plusPb.Dispose();
            List<InfoMaille> rowMaille = listInfoMaille[index];
            rowMaille.Clear();
            listInfoMaille.Remove(rowMaille);

            List<InfoPoteau> rowPoteau = listInfoPoteau[index];
            rowPoteau.Clear();
            listInfoPoteau.Remove(rowPoteau);
            // afficherCEP(true) relays out floors because the grid size changed.
            afficherCEP(true);
        }
        /// <summary>
        /// True when any cell of the row is tec; showContextMenuDimensionHeight then limits the
        /// sizes to 100–150 cm.
        /// </summary>
        private bool isTecHeight(int index)
        {
            bool isTec = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isTec)
                {
                    isTec = true;
                    break;
                }
            }
            return isTec;
        }
        /// <summary>
        /// True when any cell of the row is liaison; such rows keep the full size list but get no
        /// free entry box.
        /// </summary>
        private bool isLiaisonHeight(int index)
        {
            bool isLiaison = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isLiaison)
                {
                    isLiaison = true;
                    break;
                }
            }
            return isLiaison;
        }

        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }
        private void addWidthControls(int index, int value)
        {
            insertWidthLabelMaille(index, value);
            if (index > 0) insertWidthPbMore(widthPbMore.Count);
        }
        /// <summary>
        /// Inserts one cell at pos in every existing row. It must follow the label insertion so
        /// that widthRangeeList[pos] is the new column.
        /// </summary>
        private void insertWidthControlMaille(int pos)
        {
            try
            {
                int heightSize = heightRangeeList.Count;
                for (int i = 0; i < heightSize; i++)
                {
                    // With no rows yet, as at the start of majRangeeListAuto, nothing is inserted.
                    InfoRangee rWidth = widthRangeeList[pos];
                    InfoRangee rHeight = heightRangeeList[i];
                    InfoMaille iMaille = new InfoMaille(rWidth, rHeight, omTaldaNor, 0, 0);
                    listInfoMaille[i].Insert(pos, iMaille);
                }
            }
            catch (Exception err) { throw err; }
        }
        /// <summary>
        /// Inserts one post at pos in every post row; with no rows yet there are no post rows and
        /// nothing is inserted.
        /// </summary>
        private void insertWidthControlPoteau(int pos)
        {
            try
            {
                int heightSize = heightRangeeList.Count;
                // rows+1 post rows exist once any row does.
                if (heightSize > 0) heightSize = heightSize + 1;
                for (int i = 0; i < heightSize; i++)
                {
                    InfoPoteau poteau = new InfoPoteau(0);
                    listInfoPoteau[i].Insert(pos, poteau);
                }
            }
            catch (Exception err) { throw err; }
        }
        /// <summary>
        /// Column counterpart of insertHeightLabelMaille, with the label click and "−" handlers
        /// wired to the width variants.
        /// </summary>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee iwidthRangee = new InfoRangee(value, false, false);
            Control cMesure = iwidthRangee.createLabelRangee(false);
            cMesure.Click += labelMailleWidth_Click;
            widthRangeeList.Insert(index, iwidthRangee);
            panelStruct.Controls.Add(cMesure);

            Control pbLess = iStructureTec.createPictureBoxLess(iwidthRangee);
            pbLess.Click += bt_lessPanelWidth_Click;
            cMesure.Controls.Add(pbLess);
        }
        private void insertWidthPbMore(int index)
        {
            Control cPbMore = iStructureTec.createPictureBoxMore();
            cPbMore.Click += bt_morePanelWidth_Click;
            widthPbMore.Insert(index, cPbMore);
            panelStruct.Controls.Add(cPbMore);
        }
        /// <summary>
        /// Refuses, with a message, to remove a column whose tec or extension cells sit between a
        /// liaison and a non-structure neighbour.
        /// </summary>
        private void verifiedRmWidthControls(int index)
        {
            if (isAttLiaisonWidth(index))
            {
                showMsgIsLiaison();
                return;
            }
            rmWidthControls(index);
        }
        /// <summary>
        /// Same test as isAttLiaisonHeight, but on the left ([7]) and right ([3]) neighbours.
        /// </summary>
        private bool isAttLiaisonWidth(int index)
        {
            bool isAtt = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[i][index];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    bool isLiaison1 = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[7]);
                    bool isLiaison2 = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[3]);

                    if (isLiaison1 || isLiaison2)
                    {
                        isAtt = true;
                        break;
                    }
                }
            }
            return isAtt;
        }

        /// <summary>
        /// True only when no tec cell in the column has a liaison cell directly to its left or
        /// right.
        /// </summary>
        private bool isAttNotLiaisonWidth(int index)
        {
            bool isNotAtt = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[i][index];
                if (iMaille.isTec)
                {
                    bool liaisonIsTop = (index != 0 && listInfoMaille[i][index - 1].isLiaison);
                    bool liaisonIsBottom = (index != widthRangeeList.Count - 1 && listInfoMaille[i][index + 1].isLiaison);
                    if (liaisonIsTop || liaisonIsBottom)
                    {
                        isNotAtt = true;
                        break;
                    }
                }
            }
            return !isNotAtt;
        }
        /// <summary>
        /// True when some cell of the column passes both liaison checks.
        /// </summary>
        private bool isLiaisonPossibleWidth(int index)
        {
            bool isLiaisonPossible = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[i][index].isLiaisonPossible() && listInfoMaille[i][index].isLiaisonDimensionPossible())
                {
                    isLiaisonPossible = true;
                    break;
                }
            }
            return isLiaisonPossible;
        }
        /// <summary>
        /// Removes column index, one "+" button and, in each cell row, the cell and the post at
        /// that index, then recomputes with a fresh floor layout.
        /// </summary>
        private void rmWidthControls(int index)
        {
            InfoRangee iwidthRangee = widthRangeeList[index];
            iwidthRangee.rmControlRangee();
            widthRangeeList.Remove(iwidthRangee);
            // The last "+" button is removed; positions are reassigned by updateControlWidth.
            Control plusPb = widthPbMore.Last();
            panelStruct.Controls.Remove(plusPb);
            widthPbMore.Remove(plusPb);
            plusPb.Dispose();

            // The loop runs once per cell row, so it covers post rows 0 to rows−1.
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                listInfoMaille[i].RemoveAt(index);
                listInfoPoteau[i].RemoveAt(index);
            }
            afficherCEP(true);
        }
        private bool isTecWidth(int index)
        {
            bool isTec = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[i][index].isTec)
                {
                    isTec = true;
                    break;
                }
            }
            return isTec;
        }
        private bool isLiaisonWidth(int index)
        {
            bool isLiaison = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[i][index].isLiaison)
                {
                    isLiaison = true;
                    break;
                }
            }
            return isLiaison;
        }

        #endregion

        #region Events handlers

        /// <summary>
        /// Inserts a new column just right of the clicked "+" button, sized to the default tec
        /// length, then configures its cells from their left and right neighbours and recomputes.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            // Button k sits on the left edge of column k+1. For example, with 5 columns, button 2
            // gives index 3, and the new column goes between old columns 2 and 3.
            int index = widthPbMore.IndexOf((Control)sender) + 1;

            int value = 0;
            if (index < 0) return;

            // New columns start at the default tec length; an extension neighbour changes this to
            // 35 cm below.
            value = cmDefLongueurTec;

            insertWidthLabelMaille(index, value);
            insertWidthControlPoteau(index);
            insertWidthControlMaille(index);

            // Extension
            if (index > 0)
            {
                // A column inserted right of an extension column becomes an extension column 35 cm
                // wide.
                if (widthRangeeList[index - 1].isExtension)
                {
                    widthRangeeList[index].isExtension = true;
                    widthRangeeList[index].cmDimension = 35;
                }
            }
            else if (index < widthRangeeList.Count - 1 && widthRangeeList[index + 1].isExtension)
            {
                widthRangeeList[index].isExtension = true;
                widthRangeeList[index].cmDimension = 35;
            }

            int heightSize = heightRangeeList.Count;
            for (int i = 0; i < heightSize; i++)
            {
                var iMaille = listInfoMaille[i][index];
                InfoMaille prevMaille = null;
                InfoMaille nextMaille = null;
                if (index > 0)
                    prevMaille = listInfoMaille[i][index - 1];
                if (index < widthRangeeList.Count - 1)
                    nextMaille = listInfoMaille[i][index + 1];

                // Each new cell takes its left and right neighbours. A cell is extension or
                // console if its column or row is, and the last argument (false) marks a column
                // insertion.
                iMaille.paramInsertMaille(prevMaille, nextMaille, widthRangeeList[index].isExtension || heightRangeeList[i].isExtension, widthRangeeList[index].isConsole || heightRangeeList[i].isConsole, uC_Planchers1.isPlatelage, false);
            }
            // Appending keeps widthPbMore one shorter than widthRangeeList; updateControlWidth
            // positions the buttons by index.
            insertWidthPbMore(widthPbMore.Count);
            afficherCEP(true);
        }
        /// <summary>
        /// Removal is ignored with 3 columns or fewer, so the two edges and at least one inner
        /// column always remain.
        /// </summary>
        private void bt_lessPanelWidth_Click(object sender, EventArgs e)
        {
            if (widthRangeeList.Count <= 3) return;

            // The "−" button's Tag identifies its column; a stale button not found in the list is
            // ignored.
            int index = widthRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);
            if (index >= 0)
                verifiedRmWidthControls(index);
        }
        /// <summary>
        /// Opens the size and type menu for an inner column in manual mode only; edge columns are
        /// sized by riveAuto.
        /// </summary>
        private void labelMailleWidth_Click(object sender, EventArgs e)
        {
            if (!cep.isAutoDim)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;

                // Edge columns cannot be edited directly.
                if (iRangee.isRive) return;

                // Both mouse buttons open the same menu.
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
        /// Row counterpart of bt_morePanelWidth_Click: inserts a row below the clicked "+" button
        /// at the default tec depth and configures its cells from the rows above and below.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            // Button k sits on the top edge of row k+1, so the new row goes at k+1.
            int index = heightPbMore.IndexOf((Control)sender) + 1;

            int value = 0;
            if (index < 0) return;

            value = cmDefLargeurTec;

            insertHeightLabelMaille(index, value);
            insertHeightControlPoteau(index);
            insertHeightControlMaille(index);

            // Extension
            if (index > 0)
            {
                // A row inserted below an extension row becomes an extension row 35 cm deep.
                if (heightRangeeList[index - 1].isExtension)
                {
                    heightRangeeList[index].isExtension = true;
                    heightRangeeList[index].cmDimension = 35;
                }
            }
            else if (index < heightRangeeList.Count - 1 && heightRangeeList[index + 1].isExtension)
            {
                heightRangeeList[index].isExtension = true;
                heightRangeeList[index].cmDimension = 35;
            }

            int widthSize = widthRangeeList.Count;
            for (int i = 0; i < widthSize; i++)
            {
                var iMaille = listInfoMaille[index][i];
                InfoMaille prevMaille = null;
                InfoMaille nextMaille = null;
                if (index > 0)
                    prevMaille = listInfoMaille[index - 1][i];
                if (index < heightRangeeList.Count - 1)
                    nextMaille = listInfoMaille[index + 1][i];

                // The last argument (true) tells paramInsertMaille that the neighbours are above
                // and below.
                iMaille.paramInsertMaille(prevMaille, nextMaille, heightRangeeList[index].isExtension || widthRangeeList[i].isExtension, heightRangeeList[index].isConsole || widthRangeeList[i].isConsole, uC_Planchers1.isPlatelage, true);
            }
            insertHeightPbMore(heightPbMore.Count);
            afficherCEP(true);
        }
        /// <summary>
        /// Keeps at least 3 rows: the two edges and one inner row.
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            if (heightRangeeList.Count <= 3) return;

            int index = heightRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);
            if (index >= 0)
                verifiedRmHeightControls(index);
        }
        /// <summary>
        /// Opens the size and type menu for an inner row, in manual mode only.
        /// </summary>
        private void labelMailleHeight_Click(object sender, EventArgs e)
        {
            if (!cep.isAutoDim)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;

                if (iRangee.isRive) return;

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
        /// Draws every laid-out item in list order, so later items such as beams paint over cells.
        /// </summary>
        private void panelStruct_Paint(object sender, PaintEventArgs e)
        {
            System.Drawing.Graphics g = e.Graphics;
            foreach (IGraphControl gc in lGraphControl)
            {
                gc.draw(g);
            }
        }

        /// <summary>
        /// A right-click on a cell opens the cell menu in manual mode. It applies to tec cells, and
        /// to liaison cells that can take a floor when platelage is on.
        /// </summary>
        private void panelStruct_MouseClick(object sender, MouseEventArgs e)
        {
            if (!cep.isAutoDim)
            {
                IGraphControl g = getMailleClick(e);

                if (g is InfoMaille)
                {
                    var m = (InfoMaille)g;

                    if (e.Button == MouseButtons.Right)
                    {
                        // && binds tighter than ||, so this reads (liaison and floor possible and
                        // platelage) or tec.
                        if (m.isLiaison && m.isPlancherPossible() && uC_Planchers1.isPlatelage || m.isTec)
                        {
                            this.contextMenuStripMaille.Show(Control.MousePosition.X, Control.MousePosition.Y);
                            currentMaille = m;
                            ajouterPlancherToolStripMenuItem.Visible = uC_Planchers1.isPlatelage && m.isLiaison; // Visible uniquement car pas de rotation sur les plancher à plat
                            if (m.isLiaison)
                            {
                                // A liaison cell that carries a floor and has a side of 70 cm or
                                // less offers only the floor toggle, with no rotation.
                                if ((m.rWidth.cmDimension <= 70 || m.rHeight.cmDimension <= 70) && m.isPlancher)
                                {
                                    rotationPlancherToolStripMenuItem.Visible = false;
                                    string tooltip = maRM.GetString("SupprimerStructureVide");
                                    // Inside this branch m.isPlancher is always true, so the text
                                    // always comes from the AjouterStructureVide key.
                                    if (m.isPlancher)
                                    {
                                        tooltip = maRM.GetString("AjouterStructureVide");
                                    }
                                    ajouterPlancherToolStripMenuItem.Text = tooltip;
                                    return;
                                }
                            }
                            // Rotation is offered only on cells that carry a floor.
                            rotationPlancherToolStripMenuItem.Visible = m.isPlancher;

                            string tooltip2 = maRM.GetString("SupprimerStructureVide");
                            if (m.isPlancher)
                            {
                                tooltip2 = maRM.GetString("AjouterStructureVide");
                            }
                            ajouterPlancherToolStripMenuItem.Text = tooltip2;
                        }
                    }
                }
            }
        }
        private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Applies the size stored in the clicked item's Tag to the row or column the menu was
        /// opened on, then recomputes with a fresh floor layout.
        /// </summary>
        private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
        {

            int dim = (int)((ToolStripMenuItem)sender).Tag;
            currentRangee.cmDimension = dim;
            this.afficherCEP(true);
        }
        /// <summary>
        /// Restarting the timer on each keystroke applies the value one second
        /// (timerUserDim.Interval) after typing stops.
        /// </summary>
        private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            timerUserDim.Start();
        }
        /// <summary>
        /// Applies the typed size once typing has paused. Text that is not an integer is ignored.
        /// </summary>
        private void timerUserDim_Tick(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            int value;
            if (int.TryParse(contextMenuUserDim.Text, out value))
            {
                // Values under 35 are replaced by "35". That text change restarts the timer, so 35
                // is applied on the next tick.
                if (value < 35)
                {
                    contextMenuUserDim.Text = "35";
                    return;
                }
                currentRangee.cmDimension = value;
                // The value is applied through afficherCEP, like the sizes picked from the menu.
                this.afficherCEP(true);
            }
        }

        /// <summary>
        /// Turns the current row or column into tec through the matching paramModifTec method.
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
        /// Turns the current row or column into liaison. This requires a cell that can take
        /// liaison, no tec cell beside an existing liaison line, an allowed liaison size, and a
        /// position at least two steps from each end.
        /// </summary>
        private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int i = widthRangeeList.IndexOf(currentRangee); // Pas de invalid cast
                // The three checks are taken left to right, so the neighbour and size checks run
                // only if some cell can take liaison.
                if (isLiaisonPossibleWidth(i) && isAttNotLiaisonWidth(i) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension))
                {
                    // Excludes the edges and the lines next to them. For 6 columns (0–5), only
                    // indices 2 and 3 qualify.
                    if (i > 1 && i < widthRangeeList.Count - 2)
                    {
                        currentRangee.isExtension = false;
                        currentRangee.isConsole = false;
                        for (int j = 0; j < heightRangeeList.Count; j++)
                        {
                            listInfoMaille[j][i].addLiaison(uC_Planchers1.isPlatelage);
                        }
                    }
                    else
                    {
                        showMsgLiaisonImpossible();
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            else
            {
                int i = heightRangeeList.IndexOf(currentRangee); // Pas de invalid cast
                if (isLiaisonPossibleHeight(i) && isAttNotLiaisonHeight(i) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension))
                {
                    if (i > 1 && i < heightRangeeList.Count - 2)
                    {
                        currentRangee.isExtension = false;
                        currentRangee.isConsole = false;
                        for (int j = 0; j < widthRangeeList.Count; j++)
                        {
                            listInfoMaille[i][j].addLiaison(uC_Planchers1.isPlatelage);
                        }
                    }
                    else
                    {
                        showMsgLiaisonImpossible();
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            // Runs even after a refusal, so the screen and saved structure are refreshed either
            // way.
            afficherCEP(true);
        }
        /// <summary>
        /// Makes every cell of the current row or column empty unless a tec cell in it touches a
        /// liaison line; the rangee loses any extension or console mark.
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee); // Pas de invalid cast
                // IndexOf uses the orientation flag so the index is taken from the list that holds
                // currentRangee.
                if (isAttNotLiaisonWidth(index))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        listInfoMaille[i][index].isVide = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee); // Pas de invalid cast
                if (isAttNotLiaisonHeight(index))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        listInfoMaille[index][i].isVide = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            // Recomputes with a fresh floor layout after the change or the refusal.
            afficherCEP(true);
        }
        /// <summary>
        /// Same as the empty action, but marks the cells as wall; getSurface leaves wall and empty
        /// cells out of the area.
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee); //Pas de invalid cast
                if (isAttNotLiaisonWidth(index))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        listInfoMaille[i][index].isMur = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee); // Pas de invalid cast
                if (isAttNotLiaisonHeight(index))
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        listInfoMaille[index][i].isMur = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            afficherCEP(true);
        }
        /// <summary>
        /// Each resize restarts timerResize, so the panel is laid out once after resizing settles.
        /// No interval is set in the designer, so the WinForms default of 100 ms applies.
        /// </summary>
        private void FM_Volume_Resize(object sender, EventArgs e)
        {
            timerResize.Start();
        }
        /// <summary>
        /// Redraws at the new size without relaying floors or recomputing cep.
        /// </summary>
        private void timerResize_Tick(object sender, EventArgs e)
        {
            timerResize.Stop();
            updatePanel(false);
        }

        /// <summary>
        /// Validation checks the parameters and the fork-bottom height range, warns about height
        /// and floor errors, then saves, rebuilds the DXF and closes the dialog with OK.
        /// </summary>
        private void bt_Valider_Click(object sender, EventArgs e)
        {
            if (!uC_CEP_Param1.isValid)
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
                return;
            }

            // The height range applies only to standard towers; mini towers instead have their
            // level and jacks reset by setMiniTour.
            if (!iHauteur.miniTour)
            {
                if (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax)
                {
                    MessageBox.Show(String.Format("La hauteur fond de fourche doit être supérieure à {0}m et inférieur à {1}m pour {2} niveau(x) de cadre.", iHauteur.hauteurMin, iHauteur.hauteurMax, iHauteur.nbNiv), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
            }
            else
            {
                // setMiniTour adjusts iHauteur and omTaldaNor in place before saving.
                setMiniTour();
            }

            // Above 6 m a stability notice is shown, but validation goes on.
            if(iHauteur.hauteurFF > 6)
            {
                MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            // Floor and moise errors produce a warning only; the structure is still saved.
            if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
            {
                MessageBox.Show(maRM.GetString("ErreurMoisePlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (configPlancher.isErreurMoise)
            {
                MessageBox.Show(maRM.GetString("ErreurMoise"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (configPlancher.isErreurPlancher)
            {
                MessageBox.Show(maRM.GetString("ErreurPlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // Saves again, because setMiniTour may have changed heights since the last
            // afficherCEP.
            EnregistrementStructure();
            omTaldaNor.CreerDocumentDxf();
            // Setting DialogResult closes the dialog when it is shown modally.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Empty; the designer sets this button's DialogResult to Cancel and makes it the form's
        /// CancelButton, so the click closes the dialog without saving.
        /// </summary>
        private void bt_Annuler_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Builds a calculation note for the heaviest primary and secondary beams and writes it as
        /// a docx document to the chosen file. Any exception is shown and logged instead of
        /// escaping.
        /// </summary>
        private void buttonNoteCalcul_Click(object sender, EventArgs e)
        {
            if (!uC_CEP_Param1.isValid)
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
                return;
            }

            try
            {
                if (saveFileDialogNoteCalcul.ShowDialog() == DialogResult.OK)
                {
                    double Lp = 0; // Largeur poutrelle
                    double ep = 0; // Entr axe poutrelle
                    double Ls = 0; // Largeur poutrelle secondaire 
                    double es = 0; // Entr axe poutrelle secondaire

                    // incr walks listHeight from index 1, just after the edge strip, advancing
                    // nbApp−1 spans per beam. For example, if the first beam has 3 supports and
                    // the second is PP_Max, its spans start at index 3.
                    int incr = 1;
                    foreach (Poutrelle item in cep.listPP)
                    {
                        if (item == cep.PP_Max)
                        {
                            // Of the two spans at incr, the structure one gives the beam width Lp
                            // and the other gives the spacing ep.
                            if (cep.listHeight[incr].IsStruct)
                            {
                                Lp = cep.listHeight[incr].Dim;
                                ep = cep.listHeight[incr + 1].Dim;
                            }
                            else
                            {
                                Lp = cep.listHeight[incr + 1].Dim;
                                ep = cep.listHeight[incr].Dim;
                            }
                            break;
                        }
                        // Skips the spans covered by this beam.
                        incr += item.getNbApp() - 1;
                    }

                    incr = 1;
                    foreach (Poutrelle item in cep.listPS)
                    {
                        if (item == cep.PS_Max)
                        {
                            if (cep.listWidth[incr].IsStruct)
                            {
                                Ls = cep.listWidth[incr].Dim;
                                es = cep.listWidth[incr + 1].Dim;
                            }
                            else
                            {
                                Ls = cep.listWidth[incr + 1].Dim;
                                es = cep.listWidth[incr].Dim;
                            }
                            break;
                        }
                        incr += item.getNbApp() - 1;
                    }

                    // The beam figures are set on the note after it is built from cep; the header
                    // fields come from omListe, and the plan reference is reused with an "NC"
                    // prefix as the note number.
                    NoteCalculCEP nc = new NoteCalculCEP(cep);
                    nc.Client = this.omListe.nom_entreprise;
                    nc.Chantier = this.omListe.nom_chantier;
                    nc.Dossier = this.omListe.ref_dossier;
                    nc.Plan = this.omListe.ref_plan;
                    nc.NumNC = "NC" + this.omListe.ref_plan;
                    nc.Lp = Lp;
                    nc.ep = ep;
                    nc.Ls = Ls;
                    nc.es = es;
                    // The note is written through the docx generator chosen here.
                    IGNoteCalcul noteCalcul = new GNoteCalculDocx();
                    nc.creationNoteCalcul(noteCalcul, saveFileDialogNoteCalcul.FileName);
                }
            }
            catch (Exception ex)
            {
                // Records the failing method name with the error before showing and logging it.
                NoemiError iError = new NoemiError(ex, "FM_CalculVolume.buttonNoteCalcul_Click()");
                iError.ShowError();
                iError.PushError();
            }
        }

        /// <summary>
        /// Any parameter change recomputes with a fresh floor layout.
        /// </summary>
        private void uC_CEP_Param1_ParamChanged(object sender, EventArgs e)
        {
            this.afficherCEP(true);
        }
        private void uC_CEP_Param1LongueurLargueur_ParamChanged(object sender, EventArgs e)
        {
            this.afficherCEP(true);
        }
        /// <summary>
        /// Liaison setting changes recompute but keep the current floor orientation.
        /// </summary>
        private void uC_Liaison1_ParamChanged(object sender, EventArgs e)
        {
            this.afficherCEP(false);
        }
        /// <summary>
        /// Applies the floor setting to the liaison control and cep, then recomputes with a fresh
        /// floor layout.
        /// </summary>
        private void uC_Planchers1_ParamChanged(object sender, EventArgs e)
        {
            bool oldInit = init;
            // init is raised while the liaison control is updated, so any afficherCEP reached from
            // it returns at once; the old value is then restored.
            init = true;
            uC_Liaison1.majDecHautLiaison(uC_Planchers1.isPlatelage);
            cep.isPlatelage = uC_Planchers1.isPlatelage;
            init = oldInit;
            // The flag makes the next majMaille copy the platelage setting onto every liaison
            // cell.
            changementPlancher = true;
            this.afficherCEP(true);
        }
        /// <summary>
        /// Price settings change only the totals, so the prices are recounted without recomputing
        /// the structure.
        /// </summary>
        private void uC_Prix_Param1_ParamChanged(object sender, EventArgs e)
        {
            this.decompter();
        }

        /// <summary>
        /// Toggles the top wall on the structure and redraws. EnregistrementMailles carries the
        /// wall flags over when it rebuilds the structure.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            // The flag lives on omTaldaNor.structure, so it is saved without the grid being
            // written back.
            omTaldaNor.structure.isMurTop = !omTaldaNor.structure.isMurTop;
            this.updatePanel(false);
        }
        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurBottom = !omTaldaNor.structure.isMurBottom;
            this.updatePanel(false);
        }
        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurLeft = !omTaldaNor.structure.isMurLeft;
            this.updatePanel(false);
        }
        private void pictureBoxMurDroite_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurRight = !omTaldaNor.structure.isMurRight;
            this.updatePanel(false);
        }

        /// <summary>
        /// Both radio buttons raise this on a switch; cep.isAutoDim follows the auto button and
        /// both backgrounds are refreshed.
        /// </summary>
        private void rb_DessinAutoManu_CheckedChanged(object sender, EventArgs e)
        {
            cep.isAutoDim = rb_DessinAuto.Checked;
            colorMode(rb_DessinAuto);
            colorMode(rb_DessinManu);
            // Only the auto button's event recomputes, so one switch causes one computation.
            if ((sender.Equals(rb_DessinAuto)))
                this.afficherCEP(true);
        }

        #endregion

        #region Methodes
        /// <summary>
        /// The selected mode is shown on a pink background and the other on white.
        /// </summary>
        private void colorMode(RadioButton rb)
        {
            if (rb.Checked)
            {
                rb.BackColor = System.Drawing.Color.FromArgb(226, 174, 220);
            }
            else
            {
                rb.BackColor = System.Drawing.Color.White;
            }
        }

        /// <summary>
        /// Opens the size menu for a row with the allowed size range. Extension rows get 35–70 cm,
        /// console rows 70–100, rows with a tec cell 100–150, and other rows 35–300. Only rows that
        /// are neither tec nor liaison get the free entry box.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            int index = heightRangeeList.IndexOf(iRangee);
            if (index >= 0)
            {
                int min = 35;
                int max = 300;
                bool isUserDim = false;

                // The rangee's own extension and console marks take priority over the cell
                // contents.
                if (iRangee.isExtension)
                {
                    min = 35;
                    max = 70;
                }
                else if (iRangee.isConsole)
                {
                    min = 70;
                    max = 100;
                }
                else if (isTecHeight(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (!isLiaisonHeight(index))
                {
                    // Reached only for rows with no tec and no liaison cell.
                    isUserDim = true;
                }

                // Sizes outside the range are hidden and the current size is shown in bold.
                majContextMenuDimension(iRangee.cmDimension, min, max, isUserDim);
                this.contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
                // The target is recorded after the menu is shown. The menu items act on click,
                // which comes later.
                currentRangee = iRangee;
                currentRangeeIsWidth = false;
            }
        }
        /// <summary>
        /// Column counterpart of showContextMenuDimensionHeight, with the same ranges and rules.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            int index = widthRangeeList.IndexOf(iRangee);

            if (index >= 0)
            {
                int min = 35;
                int max = 300;
                bool isUserDim = false;

                if (iRangee.isExtension)
                {
                    min = 35;
                    max = 70;
                }
                else if(iRangee.isConsole)
                {
                    min = 70;
                    max = 100;
                }
                else if (isTecWidth(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (!isLiaisonWidth(index))
                {
                    isUserDim = true;
                }

                majContextMenuDimension(iRangee.cmDimension, min, max, isUserDim);
                this.contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = true; // Pas de invalid cast
            }
        }

        /// <summary>
        /// Turns a row into tec. Console or extension rows first return to the default tec depth.
        /// The change applies only if the size is allowed for tec, and then only to cells in
        /// columns of exactly 100 or 150 cm.
        /// </summary>
        private void paramModifTecHeight(InfoRangee iRangee)
        {
            // Resets the depth before the size check, so a 35 cm extension row becomes the default
            // tec depth.
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = cmDefLargeurTec;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
          
            // A refused size shows a message and leaves the row unchanged.
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int index = heightRangeeList.IndexOf(iRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    InfoMaille iMaille = listInfoMaille[index][i];
                    InfoMaille iMaillePrev = null;
                    InfoMaille iMailleNext = null;
                    // Cells in columns of other sizes keep their type.
                    if (widthRangeeList[i].cmDimension == 100 || widthRangeeList[i].cmDimension == 150)
                    {
                        // Cells in edge columns are always made empty.
                        if (i == 0 || i == widthRangeeList.Count - 1)
                        {
                            iMaille.isVide = true;
                        }
                        else if (iMaille.isTec)
                        {
                            // A cell that is already tec stays tec and loses any liaison mark.
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if(widthRangeeList[i].isExtension) 
                        {
                            iMaille.isExtension = true;
                        }
                        else if (widthRangeeList[i].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (index > 0 && index < heightRangeeList.Count - 1)
                        {
                            iMaillePrev = listInfoMaille[index - 1][i];
                            iMailleNext = listInfoMaille[index + 1][i];
                            // For an inner row, the cell decides from the cells directly above and
                            // below.
                            iMaille.paramModifTecMaille(iMaillePrev, iMailleNext);


                        }
                        else if (index == 0 && index < heightRangeeList.Count - 2)
                        {
                            // For the top row with at least three rows, the two cells below are
                            // used.
                            iMailleNext = listInfoMaille[index + 1][i];
                            InfoMaille iMailleNNext = listInfoMaille[index + 2][i];
                            iMaille.paramModifTecMaille(iMailleNext, iMailleNNext);
                        }
                        else if (index > 1 && index == heightRangeeList.Count - 1)
                        {
                            // For the bottom row (index above 1), the two cells above are used,
                            // nearest first.
                            iMaillePrev = listInfoMaille[index - 1][i];
                            InfoMaille iMaillePPrev = listInfoMaille[index - 2][i];
                            iMaille.paramModifTecMaille(iMaillePrev, iMaillePPrev);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            // Remaining cases, such as a grid too small for two neighbours, fall
                            // back to the cell's own tec check, and then to empty.
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
                this.afficherCEP(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Column counterpart of paramModifTecHeight: only cells in rows of 100 or 150 cm change,
        /// edge rows become empty, and neighbours are taken left and right.
        /// </summary>
        private void paramModifTecWidth(InfoRangee iRangee)
        {
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = cmDefLongueurTec;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int index = widthRangeeList.IndexOf(iRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    InfoMaille iMaille = listInfoMaille[i][index];
                    InfoMaille iMaillePrev = null;
                    InfoMaille iMailleNext = null;
                    if (heightRangeeList[i].cmDimension == 100 || heightRangeeList[i].cmDimension == 150)
                    {
                        if (i == 0 || i == heightRangeeList.Count - 1)
                        {
                            iMaille.isVide = true;
                        }
                        else if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (heightRangeeList[i].isExtension)
                        {
                            iMaille.isExtension = true;
                        }
                        else if (heightRangeeList[i].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (index > 0 && index < widthRangeeList.Count - 1)
                        {
                            iMaillePrev = listInfoMaille[i][index - 1];
                            iMailleNext = listInfoMaille[i][index + 1];
                            iMaille.paramModifTecMaille(iMaillePrev, iMailleNext);

                        }
                        else if (index == 0 && index < widthRangeeList.Count - 2)
                        {
                            iMailleNext = listInfoMaille[i][index + 1];
                            InfoMaille iMailleNNext = listInfoMaille[i][index + 2];
                            iMaille.paramModifTecMaille(iMailleNext, iMailleNNext);
                        }
                        else if (index > 1 && index == widthRangeeList.Count - 1)
                        {
                            iMaillePrev = listInfoMaille[i][index - 1];
                            InfoMaille iMaillePPrev = listInfoMaille[i][index - 2];
                            iMaille.paramModifTecMaille(iMaillePrev, iMaillePPrev);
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
                this.afficherCEP(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Returns the eight neighbours of cell (i,j) clockwise from the top-left, leaving null
        /// entries past the grid's edges.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            int iSize = heightRangeeList.Count - 1;
            int jSize = widthRangeeList.Count - 1;

            // Indices 1, 3, 5 and 7 are the side neighbours (top, right, bottom, left) used by the
            // side and liaison checks.
            InfoMaille[] adjacentCell = new InfoMaille[8];

            if (i > 0 && j > 0)
                adjacentCell[0] = listInfoMaille[i - 1][j - 1];  // top left
            if (i > 0)
                adjacentCell[1] = listInfoMaille[i - 1][j];      // top
            if (i > 0 && j < jSize)
                adjacentCell[2] = listInfoMaille[i - 1][j + 1];  // top right
            if (j < jSize)
                adjacentCell[3] = listInfoMaille[i][j + 1];      // right
            if (i < iSize && j < jSize)
                adjacentCell[4] = listInfoMaille[i + 1][j + 1];  // bottom right
            if (i < iSize)
                adjacentCell[5] = listInfoMaille[i + 1][j];      // bottom
            if (i < iSize && j > 0)
                adjacentCell[6] = listInfoMaille[i + 1][j - 1];  // bottom left
            if (j > 0)
                adjacentCell[7] = listInfoMaille[i][j - 1];      // left

            return adjacentCell;
        }

        /// <summary>
        /// Returns the four corner posts clockwise from the top-left. It needs the post grid to be
        /// one larger than the cell grid in both directions.
        /// </summary>
        private InfoPoteau[] getPoteauMaille(int i, int j)
        {
            return new InfoPoteau[]{ listInfoPoteau[i][j],
                                     listInfoPoteau[i][j + 1],
                                     listInfoPoteau[i + 1][j + 1],
                                     listInfoPoteau[i + 1][j]};
        }
        /// <summary>
        /// Clears every post's state, then gives each cell its four corners, walking cells row by
        /// row.
        /// </summary>
        private void majjPoteauMaille()
        {
            rmPoteau();
            int i = 0;
            int j = 0;
            // A single loop visits the cells row-major: j runs across the row, then returns to 0
            // as i moves down.
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                iMaille.tPoteau = getPoteauMaille(i, j);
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
        /// Strips the sides and entries that majMaille set on tower cells, re-lays their floor
        /// rotation when allowed, and rebuilds each tower cell.
        /// </summary>
        private void majMailleTourIsolee(bool majPlancher)
        {
            int i = 0;
            int j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                // Tower cells are cleared here because majMaille rebuilt them as ordinary cells.
                if (iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P)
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
            foreach (Tour4P item in listTour4P)
            {
                InfoMaille iMaille = item.iMaille;
                // Rotation is re-laid only when majPlancher is set and the first cell's rotation
                // has not been validated. The non-short-circuit & gives the same result as && on
                // these booleans.
                if (!iMaille.isRotationPlancherValidée & majPlancher)
                {
                    iMaille.majRotationPlancherTour4P();
                }
                // Called after the rotation update so that the rebuilt cell sees its final floor
                // direction.
                iMaille.majAutoMaille(omTaldaNor.idTypeConsole, (uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3));
            }
            foreach (Tour6P item in listTour6P)
            {
                if (!item.listIMaille[0].isRotationPlancherValidée & majPlancher)
                {
                    item.listIMaille[0].majRotationPlancherTour6P();
                }

                foreach (var iMaille in item.listIMaille)
                {
                    iMaille.majAutoMaille(omTaldaNor.idTypeConsole, (uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3));
                }
            }
            foreach (Tour9P item in listTour9P)
            {
                if (!item.listIMaille[0].isRotationPlancherValidée & majPlancher)
                {
                    item.listIMaille[0].majRotationPlancherTour9P();
                }
                foreach (var iMaille in item.listIMaille)
                {
                    iMaille.majAutoMaille(omTaldaNor.idTypeConsole, (uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3));
                }
            }
        }
        /// <summary>
        /// Resets each cell's sides and entries, refreshes its neighbours and floor flag, and
        /// rebuilds it. Because every cell is rebuilt in row-major order, a cell sees neighbours
        /// that may already be rebuilt in this pass.
        /// </summary>
        private void majMaille()
        {
            int i = 0;
            int j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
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
                iMaille.tMaille = getMailleVoisine(i, j);

                // Without platelage, extension and console cells lose their floor.
                if (!uC_Planchers1.isPlatelage)
                {
                    if (iMaille.isExtension || iMaille.isConsole)
                    {
                        iMaille.isPlancher = false;
                    }

                }
                // Applied only on a floor setting change outside loading; at load time the stored
                // liaison floors are kept.
                if (changementPlancher && iMaille.isLiaison && !chargementStructure)
                {
                    iMaille.isPlancher = uC_Planchers1.isPlatelage;
                }
                // The flag is the same "lower liaison or more than 3 levels" condition used for
                // the moise check.
                iMaille.majAutoMaille(omTaldaNor.idTypeConsole, (uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3));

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
        /// Clears every post's state, row by row through listInfoPoteau.
        /// </summary>
        private void rmPoteau()
        {
            int i = 0;
            int j = 0;
            // Covers the (rows+1) × (cols+1) tower grid as listInfoPoteau holds it: with no rows it
            // is a single empty row.
            while (i < listInfoPoteau.Count && j < listInfoPoteau[i].Count)
            {
                InfoPoteau iPoteau = listInfoPoteau[i][j];
                iPoteau.rmPoteau();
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
        /// Empties the drawing panel and disposes the labels and buttons of all rows and columns
        /// before auto mode rebuilds the grid, then clears every grid list.
        /// </summary>
        private void removeAllPan()
        {
            // Removing the controls from the panel first leaves nothing attached that refers to
            // the disposed items.
            panelStruct.Controls.Clear();

            foreach (var width in widthRangeeList)
            {
                width.labelRangee.Dispose();
                width.pbLess.Dispose();
            }
            foreach (var height in heightRangeeList)
            {
                height.labelRangee.Dispose();
                height.pbLess.Dispose();
            }
            foreach (var item in widthPbMore)
            {
                item.Dispose();
            }
            foreach (var item in heightPbMore)
            {
                item.Dispose();
            }

            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();

            foreach (var item in listInfoMaille)
            {
                item.Clear();
            }
            listInfoMaille.Clear();

            foreach (var item in listInfoPoteau)
            {
                item.Clear();
            }
            listInfoPoteau.Clear();
        }
        /// <summary>
        /// Tells the liaison control whether the grid has fewer than four levels: true below four,
        /// false from four up.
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

        /// <summary>
        /// Sums the area in m² of every cell that is neither empty nor wall. For example, a 150 ×
        /// 100 cm cell adds 1.5.
        /// </summary>
        private float getSurface()
        {
            float surface = 0;
            foreach (List<InfoMaille> l in listInfoMaille)
            {
                foreach (InfoMaille im in l)
                {
                    if (!im.isVide && !im.isMur)
                    {
                        surface += (im.rWidth.cmDimension / 100f) * (im.rHeight.cmDimension / 100f);
                    }
                }
            }
            return surface;
        }
        /// <summary>
        /// Returns the first laid-out item that reports a hit, in lGraphControl order, or null when
        /// nothing is hit.
        /// </summary>
        private IGraphControl getMailleClick(MouseEventArgs e)
        {
            IGraphControl i = null;
            foreach (IGraphControl gc in lGraphControl)
            {
                if (gc.isClick(e.X, e.Y))
                {
                    i = gc;
                    break;
                }
            }
            return i;
        }

        private void showMsgLiaisonImpossible()
        {
            MessageBox.Show(String.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        /// <summary>
        /// Prepares the row/column menu: shows and fills the free entry box when allowed, bolds the
        /// current size, and shows only the sizes from cmDim1 to cmDim2 inclusive.
        /// </summary>
        private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
        {
            if (isUserDim)
            {
                // The handler is detached while the text is set, so showing the menu does not
                // start timerUserDim and re-apply the same size.
                contextMenuUserDim.TextChanged -= userDimToolStripMenuItem_TextChanged;
                contextMenuUserDim.Text = cmDim.ToString();
                contextMenuUserDim.TextChanged += userDimToolStripMenuItem_TextChanged;
                contextMenuUserDim.Visible = true;
            }
            else
            {
                contextMenuUserDim.Visible = false;
            }

            for (int i = 0; i < contextMenuDimension.Count; i++)
            {
                int value = (int)contextMenuDimension[i].Tag;
                // The current size is bolded; the others get a regular copy of the item's font.
                contextMenuDimension[i].Font = (value == cmDim) ? new Font((Font)contextMenuDimension[i].Font, FontStyle.Bold) : new Font((Font)contextMenuDimension[i].Font, FontStyle.Regular);
                contextMenuDimension[i].Visible = (value >= cmDim1 && value <= cmDim2);
            }
        }
        /// <summary>
        /// Central recompute. It recalculates heights, snapshots the floor rotations, and builds
        /// the grid automatically or feeds the manual grid to cep. It then refreshes the checks,
        /// lays out and draws the panel, saves, rebuilds the DXF and recounts. majPlancher decides
        /// whether the floors are laid out afresh.
        /// </summary>
        public void afficherCEP(bool majPlancher)
        {
            // Skipped while loading, so controls set by ChargementStructure trigger no
            // computation.
            if (init) return;
            // An empty grid disables validation and stops here.
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
            {
                this.bt_Valider.Enabled = false;
                return;
            }
            
            // Validation is available only when the record is not locked.
            this.bt_Valider.Enabled = !this.omTaldaNor.isLock;

            // Heights are updated first; cep's height results feed iHauteur before the structure
            // is computed.
            majHauteur();
            // The snapshot is taken before auto mode rebuilds the grid, so updatePanel can put the
            // rotations back when the size did not change.
            tabRotation = createTabRotation();
            if (cep.isAutoDim)
            {
                // Liaison lines are generated when there is platelage, more than three levels or a
                // lower liaison.
                bool isAutoDimLiaison = uC_Planchers1.isPlatelage || iHauteur.nbNiv > 3 || uC_Liaison1.iLiaison.IsLiaisonInf;
                cep.construireStructureAuto(isAutoDimLiaison);
                majRangeeListAuto(cep.listWidth, cep.listHeight, isAutoDimLiaison);
            }
            else
            {
                // In manual mode the edge rows and columns absorb the leftover size before the
                // grid is fed to cep.
                riveAuto();
                majCEPListAuto();
                cep.calculer();
            }
            // The check panels are filled from cep's fresh results before the drawing uses them.
            uC_VerifCP1.initCp(cep.cp);
            uC_CEP_Param1.majPoidsCoffrage();
            uC_CEP_Param1.majEntraxe();
            uC_VerifGlobal1.initVerifGlobal(cep, true);
            uC_VerifPoutrellesSecondaires.initPoutrelle(cep.PS_Max);
            uC_VerifPoutrellesPrimaires.initPoutrelle(cep.PP_Max);
            uC_VerifTour1.initTour(cep.tourMax);

            this.Cursor = Cursors.WaitCursor;
            // The wait cursor covers the layout, which is the longest step.
            updatePanel(majPlancher);
            this.Cursor = Cursors.Default;
            // The structure and DXF are refreshed after every recompute, not only on validation.
            EnregistrementStructure();
            omTaldaNor.CreerDocumentDxf();
            decompter();
        }
        /// <summary>
        /// Recounts beams and towers, shows the lengths and areas, recomputes the prices, and shows
        /// the total weight in tonnes and per square metre.
        /// </summary>
        private void decompter()
        {
            var d = omTaldaNor.decompte;
            // Beams are counted from cep and towers from omTaldaNor; the price calls below read
            // these counts.
            d.decompterPoutrelle(cep);
            d.decompterTour(omTaldaNor);

            labelVal_mPP.Text = d.mlPP.ToString();
            labelVal_mPS.Text = d.mlPS.ToString();
            labelVal_mm2PP.Text = d.mm2PP.ToString("N");
            labelVal_mm2PS.Text = d.mm2PS.ToString("N");

            // Rental, assembly and dismantling prices are computed from the same tonnage and
            // counts.
            omTaldaNor.prix.calculLoc(d.tonnageMat, d.mlP1, d.mlM20, cep.nbJoursLoc);
            omTaldaNor.prix.calculMont(d.tonnageMat, d.nbPS, d.nbPP);
            omTaldaNor.prix.calculDem(d.tonnageMat, d.nbPS, d.nbPP);


            uC_Prix1.initPrix(omTaldaNor.prix, true);

            labelValTonnageTour.Text = d.tonnageMat.ToString("N") + " t";
            // Weight per m² is tonnes over surface times 1000. For example, 2.5 t over 50 m² shows
            // 50 kg/m².
            labelValPoidsVol.Text = ((d.tonnageMat / cep.surface) * 1000d).ToString("N0") + " kg/m²";
        }
        /// <summary>
        /// Rebuilds the whole grid from cep's automatic lists (sizes in metres), then types the
        /// cells: edges become empty, and non-structure lines become liaison or empty.
        /// </summary>
        private void majRangeeListAuto(ListMailleCalcul width, ListMailleCalcul height, bool isDimLiais)
        {
            removeAllPan();
            try
            {

                // Columns are built first with no rows, so no cells or posts are created yet.
                for (int i = 0; i < width.Count; i++)
                {
                    // Metres to rounded centimetres; for example, 1.049 m becomes 105.
                    int value = (int)Math.Round(width[i].Dim * 100);
                    addWidthControls(value);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }
                // Rows are appended from the last height entry down, so heightRangeeList[0] is the
                // top row, matching how majCEPListAuto reads the grid back.
                for (int i = height.Count - 1; i >= 0; i--)
                {
                    int value = (int)Math.Round(height[i].Dim * 100);
                    addHeightControls(value);
                    insertHeightControlPoteau(heightRangeeList.Count - 1);
                    insertHeightControlMaille(heightRangeeList.Count - 1);
                    // After the last row, one more post row is added to reach rows+1.
                    if (i == 0)
                    {
                        insertHeightControlPoteau(0);
                    }
                }
                // Cell row i corresponds to height entry Count−1−i.
                for (int i = 0; i < height.Count; i++)
                {
                    for (int j = 0; j < width.Count; j++)
                    {
                        // A cell on any edge line is empty; for example, row 0 uses the last
                        // height entry, which is an edge.
                        if (height[height.Count - 1 - i].IsRive || width[j].IsRive)
                        {
                            listInfoMaille[i][j].isVide = true;
                        }
                        else if (!height[height.Count - 1 - i].IsStruct || !width[j].IsStruct)
                        {
                            // Non-structure lines become liaison cells carrying the platelage
                            // floor state when liaison is wanted, and empty cells otherwise.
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
            catch (Exception err)
            {
                // The error is shown and logged, then thrown again to the caller.
                NoemiError iError = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.Presentation.FM_Volume.addPanelAuto()", err.Message);
                iError.ShowError();
                iError.PushError();
                throw err;
            }
        }
        /// <summary>
        /// Copies each cell's floor rotation into a rows × columns array for setOldRotation.
        /// </summary>
        private bool[,] createTabRotation()
        {
            bool[,] newTab = new bool[heightRangeeList.Count, widthRangeeList.Count];
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    newTab[i, j] = listInfoMaille[i][j].isRotationPlancher;
                }
            }
            return newTab;
        }
        /// <summary>
        /// Copies the snapshot back cell by cell; only called when the grid size matches the
        /// snapshot.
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
        /// Fills cep's lists from the manual grid, bottom row first. Edge lines go in as edges, and
        /// inner lines carry their type from row 1 or column 1.
        /// </summary>
        private void majCEPListAuto()
        {
            cep.listHeight.Clear();
            cep.listWidth.Clear();
            // For example, 5 rows give listHeight entries in the order: edge (row 4), row 3, row
            // 2, row 1, edge (row 0).
            for (int i = listInfoMaille.Count - 1; i >= 0; i--)
            {
                if (i == 0 || i == listInfoMaille.Count - 1)
                {
                    this.cep.listHeight.AddRive((listInfoMaille[i][0].rHeight.cmDimension) / 100.0);
                }
                else
                {
                    // An inner row's tec and empty flags are read from its cell in column 1, the
                    // first inner column.
                    cep.listHeight.Add((listInfoMaille[i][1].rHeight.cmDimension) / 100.0, listInfoMaille[i][1].isTec, listInfoMaille[i][1].isVide);
                }
            }

            // An inner column's type is read from its cell in row 1, the first inner row.
            for (int j = 0; j < listInfoMaille[0].Count; j++)
            {
                if (j == 0 || j == listInfoMaille[0].Count - 1)
                {
                    cep.listWidth.AddRive((listInfoMaille[0][j].rWidth.cmDimension) / 100.0);
                }
                else
                {
                    cep.listWidth.Add((listInfoMaille[1][j].rWidth.cmDimension) / 100.0, listInfoMaille[1][j].isTec, listInfoMaille[1][j].isVide);
                }
            }
        }

        /// <summary>
        /// Recomputes heights: mini-tower correction first when the height input is numeric, then
        /// cep's heights, whose primary beam height sets the fork bottom, then iHauteur and the
        /// liaison option.
        /// </summary>
        private void majHauteur()
        {
            // Correction des niveau
            if (omTaldaNor.isMiniTour && uC_CEP_Param1.isNumeric())
            {
                setMiniTour();
            }

            int nbNiv = iHauteur.nbNiv;

            // cep must compute its heights before HauteurPP is read.
            cep.calculerHauteur();
            // The fork bottom height follows the primary beam height computed by cep.
            iHauteur.hauteurFF = (decimal)cep.HauteurPP;
            iHauteur.calculerHauteur();
            majGroupBoxLiaison();
        }
        /// <summary>
        /// Sizes the edge rows and columns in manual mode: each takes half of what the inner lines
        /// leave of cep's overall size.
        /// </summary>
        private void riveAuto()
        {
            int cmSumH = 0;
            for (int i = 1; i < heightRangeeList.Count - 1; i++)
            {
                cmSumH += heightRangeeList[i].cmDimension;
            }
            // For example, a 6.0 m height with inner rows of 150, 150 and 100 cm leaves 2.0 m, so
            // each edge row becomes 100 cm.
            double cmH = this.cep.height - (cmSumH / 100.0);
            // Both edges get the same rounded half.
            heightRangeeList[0].cmDimension = (int)Math.Round((cmH * 100.0) / 2.0);
            heightRangeeList[heightRangeeList.Count - 1].cmDimension = (int)Math.Round((cmH * 100.0) / 2.0);

            int cmSumW = 0;
            for (int i = 1; i < widthRangeeList.Count - 1; i++)
            {
                cmSumW += widthRangeeList[i].cmDimension;
            }
            double cmW = this.cep.width - (cmSumW / 100.0);
            widthRangeeList[0].cmDimension = (int)Math.Round((cmW * 100.0) / 2.0);
            widthRangeeList[widthRangeeList.Count - 1].cmDimension = (int)Math.Round((cmW * 100.0) / 2.0);
        }

        private void showMsgDimTec()
        {
            MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        private void showMsgIsLiaison()
        {
            MessageBox.Show(String.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        /// <summary>
        /// Chooses the mini-tower jacks. Clearance is the height minus the primary and secondary
        /// beam heights (divided by 100) and the formwork thickness (divided by 1000). At 0.69 or
        /// less, the 50 option is turned off and fixed jacks are used. Above that, the option is
        /// kept on and the current head jack stays.
        /// </summary>
        private void setMiniTour()
        {
            // Example: a height of 1.20 with beam heights of 20 and 16 and a thickness of 27
            // leaves 1.20 − 0.20 − 0.16 − 0.027 = 0.813, so the second branch is taken.
            if (uC_CEP_Param1.getHauteur() - (decimal)cep.typePoutrellePrimaire.Hauteur / 100 - (decimal)cep.typePoutrelleSecondaire.Hauteur / 100 - (decimal)cep.cp.Epaisseur / 1000 <= (decimal)0.69)
            {
                omTaldaNor.isNiv50 = false;
                iHauteur.isNiv50 = false;
                // First throws if the library holds no jack with that id.
                omTaldaNor.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                omTaldaNor.vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 7).First();
                iHauteur.verinPied = omTaldaNor.vPied;
                iHauteur.verinTete = omTaldaNor.vFourche;
                iHauteur.calculerHauteur();
            }
            else
            {
                omTaldaNor.isNiv50 = true;
                iHauteur.isNiv50 = true;
                omTaldaNor.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                iHauteur.verinPied = omTaldaNor.vPied;
                omTaldaNor.vFourche = iHauteur.verinTete;
                iHauteur.calculerHauteur();
            }
        }

        /// <summary>
        /// Regroups the tec cells into towers. All tower flags are cleared, then each tec cell not
        /// yet in a tower is tried as a 4-, then 6-, then 9-post tower.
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
                    var iMaille = listInfoMaille[i][j];
                    iMaille.isTour4P = false;
                    iMaille.isTour6P = false;
                    iMaille.isTour9P = false;
                }
            }

            // Runs after the reset so that towers are rebuilt from scratch on every layout.
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    // The flag test skips any cell already marked as part of a tower.
                    if(iMaille.isTec && !iMaille.isTour4P && !iMaille.isTour6P && !iMaille.isTour9P)
                    {
                        iMaille.isTour4P = iMaille.isInTour4P(listTour4P);
                        if (!iMaille.isTour4P && !iMaille.isTour6P)
                        {
                            iMaille.isTour6P = iMaille.isInTour6P(listTour6P);
                            if (!iMaille.isTour6P && !iMaille.isTour9P)
                            {
                                iMaille.isTour9P = iMaille.isInTour9P(listTour9P);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Toggles the floor on the right-clicked cell and redraws. The change reaches omTaldaNor
        /// at the next afficherCEP or on validation.
        /// </summary>
        private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            currentMaille.isPlancher = !currentMaille.isPlancher;
            this.updatePanel(false);
        }

        /// <summary>
        /// Toggles the floor rotation on the right-clicked cell and redraws without relaying
        /// floors, so the chosen direction stays.
        /// </summary>
        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            currentMaille.isRotationPlancher = !currentMaille.isRotationPlancher;
            this.updatePanel(false);
        }

        /// <summary>
        /// Lays the floors out again automatically to clear floor and moise errors.
        /// </summary>
        private void btConfigAuto_Click(object sender, EventArgs e)
        {
            updatePanel(true);
        }

        #region (WindowsForms.Designer)
        /// <summary>
        /// Disposes the designer container and its components along with the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Besides the controls, it sets timerUserDim to 1000 ms, leaves
        /// timerResize at its default interval, makes bt_Annuler the Cancel button, and wires the
        /// panel's paint and mouse handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_CalculVolume));
            this.labelLMur = new System.Windows.Forms.Label();
            this.panelLMur = new System.Windows.Forms.Panel();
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
            this.uC_CEP_Param1 = new Noemi.Presentation.Calcul.UC_CEP_Param();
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
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.contextMenuStripRangee = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterTourechafRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterLiaisonRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterVideRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterMurRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.groupBoxDec = new System.Windows.Forms.GroupBox();
            this.labelValTonnageTour = new System.Windows.Forms.Label();
            this.labelTonnageTour = new System.Windows.Forms.Label();
            this.labelValPoidsVol = new System.Windows.Forms.Label();
            this.labelPoidsVol = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.label_mm2 = new System.Windows.Forms.Label();
            this.labelVal_mm2PP = new System.Windows.Forms.Label();
            this.labelNbPP = new System.Windows.Forms.Label();
            this.labelVal_mm2PS = new System.Windows.Forms.Label();
            this.labelNbPS = new System.Windows.Forms.Label();
            this.labelVal_mPS = new System.Windows.Forms.Label();
            this.labelVal_mPP = new System.Windows.Forms.Label();
            this.label_m = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.uC_VerifGlobal1 = new Noemi.Presentation.Calcul.UC_VerifGlobal();
            this.uC_Prix1 = new Noemi.Presentation.Calcul.UC_Prix();
            this.uC_VerifCP1 = new Noemi.Presentation.Calcul.UC_VerifCP();
            this.uC_VerifPoutrellesSecondaires = new Noemi.Presentation.Calcul.UC_VerifPoutrelles();
            this.uC_VerifTour1 = new Noemi.Presentation.Calcul.UC_VerifTour();
            this.uC_VerifPoutrellesPrimaires = new Noemi.Presentation.Calcul.UC_VerifPoutrelles();
            this.buttonNoteCalcul = new System.Windows.Forms.Button();
            this.rb_DessinAuto = new System.Windows.Forms.RadioButton();
            this.rb_DessinManu = new System.Windows.Forms.RadioButton();
            this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panelStruct = new Noemi.Presentation.DoubleBufferedPanel();
            this.timerResize = new System.Windows.Forms.Timer(this.components);
            this.saveFileDialogNoteCalcul = new System.Windows.Forms.SaveFileDialog();
            this.timerUserDim = new System.Windows.Forms.Timer(this.components);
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
            // labelLMur
            // 
            resources.ApplyResources(this.labelLMur, "labelLMur");
            this.labelLMur.BackColor = System.Drawing.Color.Transparent;
            this.labelLMur.Name = "labelLMur";
            // 
            // panelLMur
            // 
            this.panelLMur.BackColor = System.Drawing.Color.Gray;
            this.panelLMur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panelLMur, "panelLMur");
            this.panelLMur.Name = "panelLMur";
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
            this.panelVolume.Controls.Add(this.uC_CEP_Param1);
            this.panelVolume.Controls.Add(this.groupBoxLegende);
            this.panelVolume.Name = "panelVolume";
            // 
            // btConfigAuto
            // 
            resources.ApplyResources(this.btConfigAuto, "btConfigAuto");
            this.btConfigAuto.BackColor = System.Drawing.Color.White;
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
            // uC_CEP_Param1
            // 
            this.uC_CEP_Param1.isPreParam = false;
            resources.ApplyResources(this.uC_CEP_Param1, "uC_CEP_Param1");
            this.uC_CEP_Param1.Name = "uC_CEP_Param1";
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
            this.panel6.Controls.Add(this.panelLTec);
            this.panel6.Controls.Add(this.labelLTec);
            this.panel6.Controls.Add(this.panelLLiaison);
            this.panel6.Controls.Add(this.labelLLiaison);
            this.panel6.Controls.Add(this.panelLMur);
            this.panel6.Controls.Add(this.labelLMur);
            this.panel6.Name = "panel6";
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
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Violet;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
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
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mm2PP, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelNbPP, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mm2PS, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelNbPS, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mPS, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelVal_mPP, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.label_m, 2, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // label_mm2
            // 
            resources.ApplyResources(this.label_mm2, "label_mm2");
            this.label_mm2.Name = "label_mm2";
            // 
            // labelVal_mm2PP
            // 
            resources.ApplyResources(this.labelVal_mm2PP, "labelVal_mm2PP");
            this.labelVal_mm2PP.Name = "labelVal_mm2PP";
            // 
            // labelNbPP
            // 
            resources.ApplyResources(this.labelNbPP, "labelNbPP");
            this.labelNbPP.Name = "labelNbPP";
            // 
            // labelVal_mm2PS
            // 
            resources.ApplyResources(this.labelVal_mm2PS, "labelVal_mm2PS");
            this.labelVal_mm2PS.Name = "labelVal_mm2PS";
            // 
            // labelNbPS
            // 
            resources.ApplyResources(this.labelNbPS, "labelNbPS");
            this.labelNbPS.Name = "labelNbPS";
            // 
            // labelVal_mPS
            // 
            resources.ApplyResources(this.labelVal_mPS, "labelVal_mPS");
            this.labelVal_mPS.Name = "labelVal_mPS";
            // 
            // labelVal_mPP
            // 
            resources.ApplyResources(this.labelVal_mPP, "labelVal_mPP");
            this.labelVal_mPP.Name = "labelVal_mPP";
            // 
            // label_m
            // 
            resources.ApplyResources(this.label_m, "label_m");
            this.label_m.Name = "label_m";
            // 
            // panel4
            // 
            resources.ApplyResources(this.panel4, "panel4");
            this.panel4.Controls.Add(this.panel3);
            this.panel4.Controls.Add(this.panel1);
            this.panel4.Controls.Add(this.uC_VerifGlobal1);
            this.panel4.Controls.Add(this.uC_Prix1);
            this.panel4.Controls.Add(this.uC_VerifCP1);
            this.panel4.Controls.Add(this.groupBoxDec);
            this.panel4.Controls.Add(this.uC_VerifPoutrellesSecondaires);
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
            // uC_VerifCP1
            // 
            resources.ApplyResources(this.uC_VerifCP1, "uC_VerifCP1");
            this.uC_VerifCP1.Name = "uC_VerifCP1";
            // 
            // uC_VerifPoutrellesSecondaires
            // 
            resources.ApplyResources(this.uC_VerifPoutrellesSecondaires, "uC_VerifPoutrellesSecondaires");
            this.uC_VerifPoutrellesSecondaires.Name = "uC_VerifPoutrellesSecondaires";
            this.uC_VerifPoutrellesSecondaires.text = "Vérification poutrelles secondaires";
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
            this.rb_DessinAuto.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.rb_DessinAuto, "rb_DessinAuto");
            this.rb_DessinAuto.Name = "rb_DessinAuto";
            this.rb_DessinAuto.TabStop = true;
            this.rb_DessinAuto.UseVisualStyleBackColor = false;
            this.rb_DessinAuto.CheckedChanged += new System.EventHandler(this.rb_DessinAutoManu_CheckedChanged);
            // 
            // rb_DessinManu
            // 
            this.rb_DessinManu.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.rb_DessinManu, "rb_DessinManu");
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
            // FM_CalculVolume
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
            this.Name = "FM_CalculVolume";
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

        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Double-buffered panel, so repainting the whole grid on each change does not flicker.
        /// </summary>
        private Noemi.Presentation.DoubleBufferedPanel panelStruct;
        private System.Windows.Forms.PictureBox pictureBoxMurGauche;
        private System.Windows.Forms.PictureBox pictureBoxMurHaut;
        private System.Windows.Forms.PictureBox pictureBoxMurDroite;
        private System.Windows.Forms.PictureBox pictureBoxMurBas;
        private System.Windows.Forms.Panel panelVolume;
        private System.Windows.Forms.ToolTip toolTip1;
        #endregion

        #region (Declarations)

        /// <summary>
        /// Debounces resizing; it is started by FM_Volume_Resize and stopped by its own tick.
        /// </summary>
        private System.Windows.Forms.Timer timerResize;
        private System.Windows.Forms.Panel panelLTec;
        private System.Windows.Forms.Label labelLTec;
        private System.Windows.Forms.Label labelLLiaison;
        private System.Windows.Forms.Panel panelLLiaison;
        private System.Windows.Forms.Label labelLMur;
        private System.Windows.Forms.Panel panelLMur;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.Button bt_Annuler;
        /// <summary>
        /// Internal so that other code in the assembly can reach the validation button; afficherCEP
        /// enables it only for a non-empty grid that is not locked.
        /// </summary>
        internal System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.GroupBox groupBoxLegende;
        private System.Windows.Forms.PictureBox pb_Legende;
        private System.Windows.Forms.Label labelLegende6;
        private System.Windows.Forms.Label labelLegende5;
        private System.Windows.Forms.Label labelLegende4;
        private System.Windows.Forms.Label labelLegende3;
        private System.Windows.Forms.Label labelLegende2;
        private System.Windows.Forms.Label labelLegende1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripRangee;
        private System.Windows.Forms.ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterLiaisonRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterTourechafRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.Label labelLegende8;
        private System.Windows.Forms.Label labelLegende7;
        private UC_CEP_Param uC_CEP_Param1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.GroupBox groupBoxDec;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Label label_mm2;
        private System.Windows.Forms.Label labelVal_mm2PP;
        private System.Windows.Forms.Label labelNbPP;
        private System.Windows.Forms.Label labelVal_mm2PS;
        private System.Windows.Forms.Label labelNbPS;
        private System.Windows.Forms.Label labelVal_mPS;
        private System.Windows.Forms.Label labelVal_mPP;
        private System.Windows.Forms.Label label_m;
        private UC_VerifGlobal uC_VerifGlobal1;
        private UC_VerifCP uC_VerifCP1;
        private UC_VerifTour uC_VerifTour1;
        private UC_VerifPoutrelles uC_VerifPoutrellesPrimaires;
        private UC_VerifPoutrelles uC_VerifPoutrellesSecondaires;
        private System.Windows.Forms.Label labelValPoidsVol;
        private System.Windows.Forms.Label labelPoidsVol;
        private System.Windows.Forms.Label labelValTonnageTour;
        private System.Windows.Forms.Label labelTonnageTour;
        private UC_Prix uC_Prix1;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Button buttonNoteCalcul;
        private System.Windows.Forms.SaveFileDialog saveFileDialogNoteCalcul;
        private UC_Liaison uC_Liaison1;
        private UC_Planchers uC_Planchers1;
        private System.Windows.Forms.RadioButton rb_DessinAuto;
        private System.Windows.Forms.RadioButton rb_DessinManu;

        #endregion
        /// <summary>
        /// Debounces the free size entry; it is stopped and restarted on each keystroke.
        /// </summary>
        private System.Windows.Forms.Timer timerUserDim;
        /// <summary>
        /// Public price-parameter control, initialized from omTaldaNor in ChargementStructure; its
        /// ParamChanged only recounts prices.
        /// </summary>
        public UC_Prix_Param uC_Prix_Param1;
        private System.Windows.Forms.Label labelLegende9;
        private System.Windows.Forms.GroupBox groupBoxPlinthes;
        private System.Windows.Forms.CheckBox checkBoxPlinthes;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripMaille;
        private System.Windows.Forms.ToolStripMenuItem ajouterPlancherToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rotationPlancherToolStripMenuItem;
        /// <summary>
        /// Shows the floor or moise error text set by majLabelBoutonErreur; btConfigAuto is placed
        /// under it.
        /// </summary>
        private System.Windows.Forms.Label labelErreur;
        private System.Windows.Forms.Button btConfigAuto;
    }
}
