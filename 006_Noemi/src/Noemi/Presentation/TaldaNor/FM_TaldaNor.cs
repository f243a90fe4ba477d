/*
 * Edits a scaffold layout held in an om_TaldaNor as a grid: widthRangeeList holds the columns,
 * heightRangeeList the rows, listInfoMaille[row][column] the cells and listInfoPoteau an
 * (rows+1)×(cols+1) grid of corner posts. The constructor loads uneStructure into these lists, and
 * only bt_Valider_Click writes them back, through EnregistrementStructure. Every edit (cell
 * clicks, rangee menus, the + and − controls, automatic layouts) changes the lists and then calls
 * updatePanel. updatePanel rescales the drawing, reclassifies towers, recomputes frames, posts and
 * floor directions, and refreshes the error labels. Text entry, height entry and resizing are
 * debounced by timers before they trigger that rebuild.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation.TaldaNor.Graph;
using Noemi.Utilitaires;
using Noemi.Metier.TaldaNor;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// The form edits uneStructure in place. Among the methods here, only EnregistrementStructure
    /// and setMiniTour write its fields. Leaving through bt_Annuler therefore keeps the structure
    /// as it was passed in, except for what setMiniTour has already written during height changes
    /// of a mini tower.
    /// </summary>
    public class FM_TaldaNor : System.Windows.Forms.Form
    {
        /// <summary>
        /// Resource set named Noemi.Presentation.Ent_Automatique. The texts shown by the methods
        /// below are all read from maRM instead.
        /// </summary>
        protected ResourceManager RM;
        /// <summary>
        /// Translation table for every tooltip, menu caption and message box.
        /// ResourceManager.GetString returns null for a key it cannot find.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Images for the three mode buttons, loaded once in the constructor from a folder named
        /// after Constante.societe. expandMode shows them while the mouse is over the matching
        /// button, and collapseMode swaps them back to text.
        /// </summary>
        private Image imgVolume;
        private Image imgClavetage;
        private Image imgRoulant;
        /// <summary>
        /// When false, bt_Valider_Click returns at once, so nothing is written back and the dialog
        /// stays open.
        /// </summary>
        private bool isVolume;
        /// <summary>
        /// Structure being edited. ChargementStructure reads it once, and EnregistrementStructure
        /// overwrites it field by field when the user confirms.
        /// </summary>
        public om_TaldaNor uneStructure { get; set; }
        private om_TaldaNor StructureTemp;
        /// <summary>
        /// Columns from left to right. Each InfoRangee carries its size in cm (cmDimension) and the
        /// isExtension, isConsole and isDiagExtension flags. Its index is the j of
        /// listInfoMaille[i][j], and the sum of all cmDimension values is the displayed length.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Rows from top to bottom. Display row 0 is the last row of uneStructure.structure.rows,
        /// because both ChargementMailles and EnregistrementMailles walk the stored rows in
        /// reverse.
        /// </summary>
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cells indexed [row][column]. Every inner list has widthRangeeList.Count entries and
        /// there are heightRangeeList.Count lists. The insert and remove helpers below change both
        /// dimensions together so these counts never drift apart.
        /// </summary>
        private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        /// <summary>
        /// Corner posts: heightRangeeList.Count + 1 lists of widthRangeeList.Count + 1 posts each.
        /// Post [i][j] sits at the top-left corner of cell [i][j]. getPoteauMaille, rmPoteau and
        /// updatePanel index it on the assumption of exactly these sizes.
        /// </summary>
        private List<List<InfoPoteau>> listInfoPoteau = new List<List<InfoPoteau>>();
        /// <summary>
        /// Everything drawn on panelStruct, rebuilt on each updatePanel. panelStruct_Paint draws
        /// the items in list order, and getMailleClick hit-tests them in the same order, so the
        /// first matching item wins.
        /// </summary>
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        /// <summary>
        /// One "more" control per column boundary, so widthRangeeList.Count + 1 of them.
        /// updateControlWidth places control k at the left edge of column k, and
        /// bt_morePanelWidth_Click inserts the new column at the clicked control's list index.
        /// </summary>
        private List<Control> widthPbMore = new List<Control>();
        /// <summary>
        /// One "more" control per row boundary, so heightRangeeList.Count + 1 of them. List index k
        /// is the boundary above row k, as placed by updateControlHeight.
        /// </summary>
        private List<Control> heightPbMore = new List<Control>();
        /// <summary>
        /// One menu item per entry of InfoStructureTec.cmLiaisonSizes, each with the size in cm as
        /// its Tag. majContextMenuDimension bolds the current size and hides the entries outside
        /// the range allowed for the clicked rangee.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        /// <summary>
        /// Free-entry text box at the top of the rangee menu. It is only visible for rangees that
        /// accept any size, and timerUserDim_Tick parses it.
        /// </summary>
        private ToolStripTextBox contextMenuUserDim;
        /// <summary>
        /// Offsets from 0 m to 6 m for cbb_DecHautLiaison. cb_platelage_CheckedChanged removes the
        /// first two entries when platelage is on and restores them when it is off, so index 0
        /// holds 0 m only when platelage is off.
        /// </summary>
        private BindingSource bsDecHaut;
        /// <summary>
        /// Each wall field is null when that side has no wall. Otherwise it holds a gray control
        /// added to panelStruct, which updatePanel lays out as a 5-pixel bar. EnregistrementMailles
        /// saves non-null as isMurTop, isMurBottom, isMurLeft and isMurRight.
        /// </summary>
        private Control controlMurTop;
        private Control controlMurBottom;
        private Control controlMurLeft;
        private Control controlMurRight;
        /// <summary>
        /// Cell under the last right-click. The handlers of contextMenuStripMaille act on it.
        /// </summary>
        private InfoMaille currentMaille;
        /// <summary>
        /// Rangee whose label opened contextMenuStripRangee. currentRangeeIsWidth tells the menu
        /// handlers whether to look its index up in widthRangeeList (column) or heightRangeeList
        /// (row).
        /// </summary>
        private InfoRangee currentRangee;
        private bool currentRangeeIsWidth;
        /// <summary>
        /// Creates the + and − picture boxes. Its static arrays cmLiaisonSizes and cmTecSizes
        /// supply all size choices in the combos and menus.
        /// </summary>
        private InfoStructureTec iStructureTec;
        /// <summary>
        /// Liaison offset, height index, pitch and lower-liaison flag. The liaison combos write
        /// into it, and EnregistrementMailles copies it into the saved structure.
        /// </summary>
        private InfoLiaison iLiaison;
        /// <summary>
        /// Height settings shared with uC_HauteurFF, uC_Clavetage and uC_InfoHauteur.
        /// calculerHauteur raises InfoHauteurChanged, which iHauteur_InfoHauteurChanged forwards to
        /// the height displays.
        /// </summary>
        private InfoHauteur iHauteur;
        /// <summary>
        /// Holds the very list instances passed in the constructor (listInfoMaille and both rangee
        /// lists). For that reason the form only clears and refills those lists and never assigns
        /// new ones.
        /// </summary>
        private ConfigPlancher configPlancher;
        /// <summary>
        /// Towers found by majListTypeTour on each updatePanel. majMailleTourIsolee and
        /// majCadreEntree then work tower by tower through these lists.
        /// </summary>
        private List<Tour4P> listTour4P = new List<Tour4P>();
        private List<Tour6P> listTour6P = new List<Tour6P>();
        private List<Tour9P> listTour9P = new List<Tour9P>();
        private IContainer components;
        /// <summary>
        /// Drawing surface. Besides the painted cells and posts, it hosts the rangee labels, the +
        /// controls and the wall bars as child controls.
        /// </summary>
        private DoubleBufferedPanel panelStruct;
        private Label labelLarg;
        private Label labelLong;
        private NumericUpDown numericHeight;
        private NumericUpDown numericWidth;
        private GroupBox groupBoxAutoMake;
        private ComboBox cbb_LongueurTec;
        private ContextMenuStrip contextMenuStripMaille;
        private GroupBox grpb_Planchers;
        protected ComboBox cbb_TypeGC;
        private Label labelNbEchaf;
        private NumericUpDown num_NbEchaf;
        private GroupBox grpb_Caracteristique;
        private Label lb_Largeur;
        private Label lb_Surface;
        private Label lb_Longueur;
        private Label lb_SurfaceEchafau;
        private Label lb_LongueurEchafau;
        private Label lb_LargeurEchafau;
        private ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private RadioButton rb_plancherAuto;
        private RadioButton rb_plancherManu;
        private ToolStripMenuItem ajouterVideToolStripMenuItem;
        private ToolStripMenuItem ajouterMurToolStripMenuItem;
        private GroupBox groupBoxPlanchers;
        private PictureBox pictureBoxMurGauche;
        private PictureBox pictureBoxMurHaut;
        private PictureBox pictureBoxMurDroite;
        private PictureBox pictureBoxMurBas;
        private UC_Clavetage uC_Clavetage;
        private UC_Roulant uC_Roulant;
        private Panel panelVolume;
        private ToolTip toolTip1;
        private Button bt_Start;
        /// <summary>
        /// Restarted by every Resize event; its tick runs updatePanel(false) once the resizing
        /// pauses.
        /// </summary>
        private Timer timerResize;
        private Panel panelLTec;
        private Label labelLTec;
        private Label labelLLiaison;
        private Panel panelLLiaison;
        private Label labelLMur;
        private Panel panelLMur;
        private Panel panel6;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem ajouterPlancherToolStripMenuItem;
        private Label lb_Responsabilite;
        private Button bt_Annuler;
        /// <summary>
        /// updatePanel disables it while the grid is empty or uneStructure.isLock is set.
        /// </summary>
        internal Button bt_Valider;
        private Label labelLargeurLiaison;
        private ComboBox cbb_LargeurLiaison;
        private Label labelLargeurTec;
        private ComboBox cbb_LargeurTec;
        private ComboBox cbb_LongueurLiaison;
        private ToolStripMenuItem ajouterLiaisonToolStripMenuItem;
        private Label labelTypeGC;
        private GroupBox grpb_Liaison;
        private ComboBox cbb_HauteurLiaison;
        private Label labelPitch;
        private Label labelHauteurLiaison;
        private PictureBox pb_infoLiaison;
        private CheckBox cb_Platelage;
        private Label labelDecHaut;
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
        private ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterLiaisonRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterTourechafRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterTourechafToolStripMenuItem;
        private ComboBox cbb_PitchLiaison;
        private ComboBox cbb_DecHautLiaison;
        private ToolStripMenuItem ajouterExtensionRangeeToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator3;
        private Panel panelImgAuto6p;
        private Panel panelImgAuto4p;
        private GroupBox groupBoxDef;
        private RadioButton rb_ModeVolume;
        private RadioButton rb_ModeClavetage;
        private RadioButton rb_ModeRoulant;
        private UC_InfoHauteur uC_InfoHauteur;
        private UC_Hauteur uC_HauteurFF;
        private ToolStripMenuItem ajouterConsoleRangeeToolStripMenuItem;
        private Label labelLegende8;
        private Label labelLegende7;
        private CheckBox cb_liaisonInf;
        /// <summary>
        /// Debounces typing in contextMenuUserDim: the size is only applied after one second
        /// without change.
        /// </summary>
        private Timer timerUserDim;
        /// <summary>
        /// Debounces uC_HauteurFF edits: the heights are only recalculated after one second without
        /// change.
        /// </summary>
        private Timer timerHauteur;
        private CheckBox cb_plancherTrappe;
        private Label labelLegende9;
        private GroupBox groupBoxPlinthes;
        private CheckBox checkBoxPlinthes;
        private ToolStripMenuItem extensionAvecDiagonaleToolStripMenuItem;
        private Label labelCharge;
        private Label labelErreur;
        private Button btConfigAuto;

        /// <summary>
        /// Loads resources and controls, fills the choice lists and builds the size entries of the
        /// rangee menu, then loads MaStructure into the grid. isNewStructure is passed down to
        /// ChargementMailles, so floor directions are recomputed only for a new structure and kept
        /// as saved otherwise.
        /// </summary>
        public FM_TaldaNor(om_TaldaNor MaStructure, bool isVolume, bool isNewStructure)
        {
            this.RM = new System.Resources.ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
            this.maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // Creates every control. All later steps use them, so this call must come first.
            this.InitializeComponent();
            ToolBox.initSocieteForm(this);
            //Responsabilit_ee
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            //Image Legende
            ToolBox.loadPictureBox(pb_Legende, Constante.CheminResource + "\\LegendeTecVol.png");

            //Image Mode
            imgVolume = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TaldaNor-128.jpg");
            imgClavetage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TecClavetage-128.jpg");
            imgRoulant = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TecRoulant-128.jpg");
            this.isVolume = isVolume;
            uneStructure = MaStructure;
            StructureTemp = MaStructure;
            // configPlancher receives the list instances while they are still empty. It sees every
            // later change because the form mutates these same lists.
            configPlancher = new ConfigPlancher(listInfoMaille, widthRangeeList, heightRangeeList);
            // Must run before ChargementStructure, which selects stored values in these combos by
            // SelectedValue.
            InitialisationComboBox();
            // Walking the sizes from last to first while inserting at 0 leaves the items in the
            // array's original order at the top of the menu.
            for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; --i)
            {
                ToolStripMenuItem menuItem = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
                menuItem.Tag = InfoStructureTec.cmLiaisonSizes[i];
                menuItem.Click += new EventHandler(this.dimensionToolStripMenuItem_Click);
                // The same ToolStripMenuItem instance is kept in contextMenuDimension so that
                // majContextMenuDimension can restyle and hide it later.
                contextMenuDimension.Insert(0, menuItem);
                contextMenuStripRangee.Items.Insert(0, menuItem);
            }
            // Inserted at 0 after the size loop, so the free-entry box sits above all size items.
            ToolStripTextBox txtBoxUserDim = new ToolStripTextBox();
            txtBoxUserDim.BackColor = Color.LightSteelBlue;
            txtBoxUserDim.TextChanged += new EventHandler(this.userDimToolStripMenuItem_TextChanged);
            contextMenuUserDim = txtBoxUserDim;
            contextMenuStripRangee.Items.Insert(0, txtBoxUserDim);
            // Created before ChargementStructure because loading adds the rangee labels through
            // createPictureBoxLess and createPictureBoxMore.
            iStructureTec = new InfoStructureTec();
            // Created before ChargementStructure because selecting values in the liaison combos
            // during loading runs their SelectedIndexChanged handlers, which write into it. Those
            // handlers skip the write while it is null, as it still is when InitialisationComboBox
            // binds the data sources.
            iLiaison = new InfoLiaison();
            ChargementStructure(isNewStructure);
            // The counter accepts at least 1000 structures, or the stored count when that is
            // larger.
            if (MaStructure.NbStructures < 1000) // max à 1000
            {
                num_NbEchaf.Maximum = 1000;
            }
            else
            {
                num_NbEchaf.Maximum = MaStructure.NbStructures;
            }
            // Same rule as modifyCB_PlancherTrappe: the trapdoor option is offered only for at
            // most one level and not in the isNiv50 case.
            cb_plancherTrappe.Visible = (uC_HauteurFF.NbNiv <= 1 && !iHauteur.isNiv50);
            cb_plancherTrappe.Checked = MaStructure.isPlancher1Niv;
            // The Maximum set just above is at least NbStructures, so this assignment stays within
            // range.
            num_NbEchaf.Value = MaStructure.NbStructures; // les différents changements faient pendant le chargement ne doivent pas avoir d'impact sur la valeur de la structure NbStructures
        }
        /// <summary>
        /// Sets tooltips and binds every choice combo. Each combo gets its own BindingSource,
        /// because two combos bound to one BindingSource share its current position and would
        /// change selection together.
        /// </summary>
        protected void InitialisationComboBox()
        {
            var toolTip = new ToolTip();
            toolTip.SetToolTip(this.numericWidth, maRM.GetString("InfoVolumeLongueur"));
            toolTip.SetToolTip(this.numericHeight, maRM.GetString("InfoVolumeLargeur"));
            toolTip.SetToolTip(this.cbb_LongueurTec, maRM.GetString("InfoVolumeMailleDef"));
            toolTip.SetToolTip(this.bt_Start, maRM.GetString("InfoVolumeGeneStruct"));
            toolTip.SetToolTip(this.panelStruct, maRM.GetString("InfoClicDroit"));

            BindingSource bdL = new BindingSource();
            BindingSource bdLarg = new BindingSource();

            // Each size becomes a pair such as ("150 cm", 150). DisplayMember "Key" shows the text
            // and ValueMember "Value" makes SelectedValue return the int in cm, which
            // EnregistrementStructure and construireStructureAuto cast directly.
            foreach (int item in InfoStructureTec.cmLiaisonSizes)
            {
                bdL.Add(new KeyValuePair<string, int>(item.ToString() + " cm", item));
                bdLarg.Add(new KeyValuePair<string, int>(item.ToString() + " cm", item));
            }
            cbb_LongueurLiaison.DataSource = bdL;
            cbb_LongueurLiaison.DisplayMember = "Key";
            cbb_LongueurLiaison.ValueMember = "Value";

            cbb_LargeurLiaison.DataSource = bdLarg;
            cbb_LargeurLiaison.DisplayMember = "Key";
            cbb_LargeurLiaison.ValueMember = "Value";

            BindingSource bdT = new BindingSource();
            BindingSource bdLargur = new BindingSource();
            foreach (int item in InfoStructureTec.cmTecSizes)
            {
                bdT.Add(new KeyValuePair<string, int>(item.ToString() + " cm", item));
                bdLargur.Add(new KeyValuePair<string, int>(item.ToString() + " cm", item));
            }
            cbb_LongueurTec.DataSource = bdT;
            cbb_LongueurTec.DisplayMember = "Key";
            cbb_LongueurTec.ValueMember = "Value";

            cbb_LargeurTec.DataSource = bdLargur;
            cbb_LargeurTec.DisplayMember = "Key";
            cbb_LargeurTec.ValueMember = "Value";

            numericWidth.Minimum = numericHeight.Minimum = (InfoStructureTec.cmLiaisonSizes[0] / 100);
            // Index 0 and 1. EnregistrementMailles saves index 1 as structure.isGC, and
            // ChargementStructure selects it back from that flag.
            cbb_TypeGC.DataSource = new string[] { maRM.GetString("MoiseTubeCollier"), maRM.GetString("GCIntertours") };
            // The selected index (0 for "1 m", 1 for "2 m") is the value stored in
            // iLiaison.Height, not the height in metres.
            cbb_HauteurLiaison.DataSource = new string[] { "1 m", "2 m" };
            // Kept in a field because cb_platelage_CheckedChanged removes and reinserts its first
            // entries later.
            bsDecHaut = new BindingSource();
            for (int i = 0; i <= 6; i++)
            {
                bsDecHaut.Add(new KeyValuePair<string, int>(i.ToString() + " m", i));
            }
            cbb_DecHautLiaison.DataSource = bsDecHaut;
            cbb_DecHautLiaison.DisplayMember = "Key";
            cbb_DecHautLiaison.ValueMember = "Value";

            // Pitch choices 2 m to 6 m, with the value in metres as SelectedValue.
            BindingSource bdPitch = new BindingSource();
            for (int i = 2; i <= 6; i++)
            {
                bdPitch.Add(new KeyValuePair<string, int>(i.ToString() + " m", i));
            }
            cbb_PitchLiaison.DataSource = bdPitch;
            cbb_PitchLiaison.DisplayMember = "Key";
            cbb_PitchLiaison.ValueMember = "Value";
        }
        /// <summary>
        /// Copies uneStructure into the form: heights, mode, counts, default sizes, liaison
        /// settings, walls, then the cell grid. Several steps set control values whose change
        /// handlers call updatePanel; those calls return early while the grid is still empty.
        /// </summary>
        protected void ChargementStructure(bool isNewStructure)
        {
            // A fresh InfoHauteur is filled from the stored values. From here on, height edits go
            // through this object and are copied back only by EnregistrementStructure.
            iHauteur = new InfoHauteur();
            iHauteur.nbNiv = uneStructure.nbNiv;
            iHauteur.hauteurFF = uneStructure.HauteurFFourche;
            iHauteur.hauteurPl = uneStructure.HauteurPlancher;
            iHauteur.verinTete = uneStructure.vFourche;
            iHauteur.isFourcheVerticale = uneStructure.isFourcheVerticale;
            iHauteur.verinPied = uneStructure.vPied;
            iHauteur.reglageTete = uneStructure.reglageTete;
            iHauteur.reglagePied = uneStructure.reglagePied;
            iHauteur.isNiv50 = uneStructure.isNiv50;
            this.checkBoxPlinthes.Checked = uneStructure.isPlintheAcier;
            iHauteur.miniTour = uneStructure.isMiniTour;
            // uC_HauteurFF receives this form along with the structure and iHauteur.
            uC_HauteurFF.initParam(uneStructure, iHauteur, this);
            uC_Clavetage.initHauteur(iHauteur);
            if (uneStructure.tecType == TecType.clavetage)
            {
                // The handler is detached while the radio button is checked, because
                // rb_ModeClavetage_CheckedChanged calls construireStructureAuto(1.5m, 1.5m) and
                // would replace the stored grid with a default one before it is loaded.
                rb_ModeClavetage.CheckedChanged -= rb_ModeClavetage_CheckedChanged;
                rb_ModeClavetage.Checked = true;
                rb_ModeClavetage.CheckedChanged += rb_ModeClavetage_CheckedChanged;
                uC_Clavetage.Visible = true;
                colorMode(rb_ModeClavetage);
            }
            else if (uneStructure.tecType == TecType.roulant)
            {
                // Detached for the same reason as the clavetage handler:
                // rb_ModeRoulant_CheckedChanged also rebuilds a default 1.5 m grid.
                rb_ModeRoulant.CheckedChanged -= rb_ModeRoulant_CheckedChanged;
                rb_ModeRoulant.Checked = true;
                rb_ModeRoulant.CheckedChanged += rb_ModeRoulant_CheckedChanged;
                uC_Roulant.Visible = true;
                colorMode(rb_ModeRoulant);
            }
            else
            {
                // Detached as well, so calculerHauteur does not run here before the height event
                // is wired at the end of this method.
                this.rb_ModeVolume.CheckedChanged -= this.rb_ModeVolume_CheckedChanged;
                this.rb_ModeVolume.Checked = true;
                this.rb_ModeVolume.CheckedChanged += this.rb_ModeVolume_CheckedChanged;
                colorMode(rb_ModeVolume);
            }
            // The Maximum is raised before the Value is set, since NumericUpDown rejects a Value
            // above its Maximum.
            num_NbEchaf.Maximum = Math.Max(num_NbEchaf.Maximum, uneStructure.NbStructures);
            num_NbEchaf.Value = uneStructure.NbStructures;
            // In roulant mode the level count lives in uC_Roulant rather than iHauteur.
            if (uneStructure.tecType == TecType.roulant)
            {
                uC_Roulant.NbNiv = uneStructure.nbNiv;
            }
            // The stored default sizes in cm are selected by value in the combos that
            // InitialisationComboBox bound.
            cbb_LongueurLiaison.SelectedValue = uneStructure.cmDefLongueurLiaison;
            cbb_LargeurLiaison.SelectedValue = uneStructure.cmDefLargeurLiaison;
            cbb_LongueurTec.SelectedValue = uneStructure.cmDefLongueurTec;
            cbb_LargeurTec.SelectedValue = uneStructure.cmDefLargeurTec;
            // Setting this runs cb_platelage_CheckedChanged, which trims or restores the 0 m and 1
            // m offsets in bsDecHaut before majInfoLiaison selects the stored offset.
            cb_Platelage.Checked = uneStructure.isPlatelage;
            // Same rule as in cb_platelage_CheckedChanged: the GC type can only be chosen when
            // platelage is on.
            cbb_TypeGC.Enabled = cb_Platelage.Checked;

            // Liaison settings are read from the stored structure, then majInfoLiaison pushes them
            // into the combos and the checkbox.
            iLiaison.DecHaut = uneStructure.structure.liaisonDecHaut;
            iLiaison.Height = uneStructure.structure.liaisonIdHeight;
            iLiaison.Pitch = uneStructure.structure.liaisonPitch;
            iLiaison.IsLiaisonInf = uneStructure.structure.isLiaisonInf;

            majInfoLiaison();

            // Selecting a floor mode runs rb_plancher_CheckedChanged, whose updatePanel returns
            // early because no rangee exists yet.
            if (uneStructure.isPlancherRAuto)
            {
                rb_plancherAuto.Checked = true;
            }
            else
            {
                rb_plancherManu.Checked = true;
            }
            // Inverse of EnregistrementMailles, where index 1 is saved as isGC.
            cbb_TypeGC.SelectedIndex = uneStructure.structure.isGC ? 1 : 0;

            // Wall bars are created before ChargementMailles so that its final updatePanel lays
            // them out along the grid.
            if (uneStructure.structure.isMurTop == true)
            {
                controlMurTop = addControlMur();
            }
            if (uneStructure.structure.isMurBottom == true)
            {
                controlMurBottom = addControlMur();
            }
            if (uneStructure.structure.isMurLeft == true)
            {
                controlMurLeft = addControlMur();
            }
            if (uneStructure.structure.isMurRight == true)
            {
                controlMurRight = addControlMur();
            }

            // Builds the grid and ends with updatePanel(isNewStructure), so floor rotations are
            // recalculated only for a new structure.
            ChargementMailles(isNewStructure);
            uC_InfoHauteur.initInfoHauteur(iHauteur);
            majGroupBoxLiaison();

            // Subscribed only after loading; the explicit calculerHauteur then refreshes the
            // height displays once through iHauteur_InfoHauteurChanged.
            iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
            iHauteur.calculerHauteur();
        }

        /// <summary>
        /// Rebuilds the rangee lists, posts and cells from uneStructure.structure, then copies each
        /// cell's type flags. Rows are created first, without columns, so their post and cell lists
        /// start empty. The columns are then added one by one, and each column addition fills every
        /// row. Example: stored rows r0, r1, r2 give heightRangeeList [r2, r1, r0], and
        /// listInfoMaille[0] takes its flags from r2.
        /// </summary>
        protected void ChargementMailles(bool isNewStructure)
        {
            // With no stored structure nothing is built and updatePanel is not called.
            if (this.uneStructure.structure != null)
            {
                // Labels are appended while the rows are visited from the last stored row down, so
                // display row 0 is the last stored row.
                for (int i = uneStructure.structure.rows.Count - 1; i >= 0; i--)
                {
                    StructureRowTec uneRangee = uneStructure.structure.rows[i];
                    addHeightControls(uneRangee.cmLargeurMaille);
                    // No column exists yet, so these inserts add empty post and cell lists; they
                    // fill up as columns are added below.
                    insertHeightControlPoteau(0);
                    insertHeightControlMaille(0);
                }
                // Adds the extra post row under the last row, giving rows+1 post lists.
                insertHeightControlPoteau(0);
                // Column sizes come from the first stored row only. Every stored row must hold at
                // least that many mailles, because the flag loop below indexes each row with the
                // same j.
                if (uneStructure.structure.rows.Count > 0)
                {
                    foreach (MailleVolumeTec uneMaille in uneStructure.structure.rows[0].mailles)
                    {
                        addWidthControls(uneMaille.cmLongeurMaille);
                        // Each post list holds Count-1 posts before this insert, so position
                        // Count-1 appends the new post. insertWidthControlMaille then appends one
                        // cell per row, bound to the new column and to that row.
                        insertWidthControlPoteau(widthRangeeList.Count - 1);
                        insertWidthControlMaille(widthRangeeList.Count - 1);
                    }
                }
                // Adds the extra post at the right end of every post row, giving cols+1 posts per
                // row.
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                // Counts the stored row index down while the display row index i counts up,
                // pairing display row i with stored row rows.Count-1-i.
                int nbRows = listInfoMaille.Count - 1;
                for (int i = 0; i < listInfoMaille.Count; i++)
                {
                    for (int j = 0; j < listInfoMaille[i].Count; j++)
                    {
                        MailleVolumeTec mailleTemp = uneStructure.structure.rows[nbRows].mailles[j];
                        InfoMaille newMaille = listInfoMaille[i][j];
                        // The first matching flag wins, in this order: mur, poutre/poteau, vide,
                        // liaison, extension, console. Any other maille becomes isTec. The floor
                        // and rotation flags are copied only for liaison, extension, console and
                        // tec cells.
                        if (mailleTemp.isMur)
                        {
                            newMaille.isMur = true;
                        }
                        else if (mailleTemp.isPoutre || mailleTemp.isPoteau)
                        {
                            newMaille.isPoutre = mailleTemp.isPoutre;
                            newMaille.isPoteau = mailleTemp.isPoteau;
                        }
                        else if (mailleTemp.isVide)
                        {
                            newMaille.isVide = true;
                        }
                        else if (mailleTemp.isLiaison)
                        {
                            newMaille.isLiaison = true;
                            // isPorteeX in the saved maille is the isRotationPlancher flag of the
                            // cell; EnregistrementMailles writes it back the same way.
                            if (mailleTemp.isPorteeX)
                            {
                                newMaille.isRotationPlancher = true;
                            }
                            newMaille.isPlancher = mailleTemp.isPlancher;
                        }
                        else if (mailleTemp.isExtension)
                        {
                            newMaille.isExtension = true;
                            if (mailleTemp.isPorteeX)
                            {
                                newMaille.isRotationPlancher = true;
                            }
                            newMaille.isPlancher = mailleTemp.isPlancher;
                            // A saved extension counts as diagonal when any of its four isMD side
                            // flags is set.
                            newMaille.isDiagoExtension = (mailleTemp.isMDG || mailleTemp.isMDD || mailleTemp.isMDInt || mailleTemp.isMDExt) ? true : false;
                        }
                        else if (mailleTemp.isConsole)
                        {
                            newMaille.isConsole = true;
                            if (mailleTemp.isPorteeX)
                            {
                                newMaille.isRotationPlancher = true;
                            }
                            newMaille.isPlancher = mailleTemp.isPlancher;
                        }
                        else
                        {
                            newMaille.isTec = true;
                            if (mailleTemp.isPorteeX)
                            {
                                newMaille.isRotationPlancher = true;
                            }
                            newMaille.isPlancher = mailleTemp.isPlancher;
                        }
                    }
                    nbRows--;
                }
                // Console and extension indexes were saved with the form's display indexes, so
                // they index the rangee lists directly.
                foreach (int index in uneStructure.indexConsoleWidth)
                {
                    widthRangeeList[index].isConsole = true;
                }
                foreach (int index in uneStructure.indexConsoleHeight)
                {
                    heightRangeeList[index].isConsole = true;
                }
                foreach (int index in uneStructure.indexExtensionWidth)
                {
                    widthRangeeList[index].isExtension = true;
                }
                foreach (int index in uneStructure.indexExtensionHeight)
                {
                    heightRangeeList[index].isExtension = true;
                }
                // Lays out the loaded grid; isNewStructure decides whether floor directions are
                // recomputed or kept.
                updatePanel(isNewStructure);
            }
        }

        /// <summary>
        /// Copies the form state back into uneStructure: the mode, the structure count, heights
        /// (from uC_Roulant in roulant mode, from iHauteur otherwise), default sizes and floor
        /// options. The cell grid and the realistic-view flags follow.
        /// </summary>
        protected void EnregistrementStructure()
        {
            if (rb_ModeClavetage.Checked)
            {
                uneStructure.tecType = TecType.clavetage;
            }
            else if (rb_ModeRoulant.Checked)
            {
                uneStructure.tecType = TecType.roulant;
            }
            else
            {
                uneStructure.tecType = TecType.volume;
            }
            uneStructure.NbStructures = num_NbEchaf.Value;
            if (rb_ModeRoulant.Checked)
            {
                uC_Roulant.EnregistrementStructure(uneStructure);
            }
            else
            {
                // A foot jack whose idInt is 1 is saved as PiedType.baseFix; every other foot jack
                // is saved as PiedType.verin.
                if (iHauteur.verinPied.idInt == 1)
                {
                    uneStructure.piedType = PiedType.baseFix;
                }
                else
                {
                    uneStructure.piedType = PiedType.verin;
                }
                uneStructure.vPied = iHauteur.verinPied;
                uneStructure.isNiv50 = iHauteur.isNiv50;
                uneStructure.nbNiv = iHauteur.nbNiv;
                uneStructure.HauteurFFourche = iHauteur.hauteurFF;
                // iHauteur.hauteurPl is converted because HauteurPlancher is stored as a float.
                uneStructure.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);
                uneStructure.HauteurMin = iHauteur.hauteurMin;
                uneStructure.HauteurMax = iHauteur.hauteurMax;
                uneStructure.vFourche = iHauteur.verinTete;
                uneStructure.isFourcheVerticale = iHauteur.isFourcheVerticale;
                uneStructure.reglageTete = iHauteur.reglageTete;
                uneStructure.reglagePied = iHauteur.reglagePied;
            }
            // Only roulant mode is saved without fork heads.
            uneStructure.isFourche = !rb_ModeRoulant.Checked;
            uneStructure.isPlancher1Niv = cb_plancherTrappe.Checked;
            // Each size combo must have a selected item here, since SelectedValue is unboxed
            // straight to int.
            uneStructure.cmDefLongueurLiaison = (int)cbb_LongueurLiaison.SelectedValue;
            uneStructure.cmDefLargeurLiaison = (int)cbb_LargeurLiaison.SelectedValue;
            uneStructure.cmDefLongueurTec = (int)cbb_LongueurTec.SelectedValue;
            uneStructure.cmDefLargeurTec = (int)cbb_LargeurTec.SelectedValue;
            uneStructure.isPlatelage = cb_Platelage.Checked;
            uneStructure.isPlancherRAuto = rb_plancherAuto.Checked;
            this.uneStructure.isPlintheAcier = this.checkBoxPlinthes.Checked;
            this.uneStructure.isMiniTour = iHauteur.miniTour;
            // Rebuilds uneStructure.structure from the grid; EnregistrementVueRealiste then reads
            // only the form's lists.
            EnregistrementMailles();
            EnregistrementVueRealiste();
        }

        /// <summary>
        /// Decides whether the layout matches one of a few fixed shapes. For a match it sets
        /// isVueRealiste and the foot count nbPieds; otherwise it clears isVueRealiste and leaves
        /// nbPieds unchanged. The neighbour checks use tMaille from the last updatePanel: index 3
        /// is the right-hand cell, 4 the lower-right, 5 the lower one.
        /// </summary>
        private void EnregistrementVueRealiste()
        {
            if (rb_ModeVolume.Checked)
            {
                // In volume mode only the isNiv50 case and layouts above six levels are excluded;
                // the cell sizes are not checked.
                if (!iHauteur.isNiv50 && iHauteur.nbNiv <= 6 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    InfoMaille iMaille = listInfoMaille[0][0];
                    if ((widthRangeeList.Count == 1 && heightRangeeList.Count == 1) && iMaille.isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else if ((widthRangeeList.Count == 1 && heightRangeeList.Count == 2) && iMaille.isTec && iMaille.tMaille[5].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 6;
                    }
                    else if ((widthRangeeList.Count == 2 && heightRangeeList.Count == 1) && iMaille.isTec && iMaille.tMaille[3].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 6;
                    }
                    else if ((widthRangeeList.Count == 2 && heightRangeeList.Count == 2) && iMaille.isTec && iMaille.tMaille[3].isTec
                        && iMaille.tMaille[4].isTec && iMaille.tMaille[5].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 9;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else if (rb_ModeClavetage.Checked)
            {
                // Clavetage needs exact 150 cm bays and at most four levels.
                if (!iHauteur.isNiv50 && iHauteur.nbNiv <= 4 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    if ((widthRangeeList.Count == 1 && widthRangeeList[0].cmDimension == 150) &&
                        (heightRangeeList.Count == 1 && heightRangeeList[0].cmDimension == 150) &&
                        listInfoMaille[0][0].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else if ((widthRangeeList.Count == 3 && widthRangeeList[0].cmDimension == 150 && widthRangeeList[2].cmDimension == 150) &&
                        (heightRangeeList.Count == 1 && heightRangeeList[0].cmDimension == 150) &&
                        listInfoMaille[0][0].isTec &&
                        listInfoMaille[0][1].isPoutre &&
                        listInfoMaille[0][2].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 8;
                    }
                    else if ((widthRangeeList.Count == 3 && widthRangeeList[0].cmDimension == 150 && widthRangeeList[2].cmDimension == 150) &&
                        (heightRangeeList.Count == 3 && heightRangeeList[0].cmDimension == 150 && heightRangeeList[2].cmDimension == 150) &&
                        listInfoMaille[0][0].isTec && listInfoMaille[0][1].isPoutre && listInfoMaille[0][2].isTec &&
                        listInfoMaille[1][0].isPoutre && listInfoMaille[1][1].isPoteau && listInfoMaille[1][2].isPoutre &&
                        listInfoMaille[2][0].isTec && listInfoMaille[2][1].isPoutre && listInfoMaille[2][2].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 16;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else if (rb_ModeRoulant.Checked)
            {
                // Roulant mode reads the level count from uC_Roulant, which holds it in that mode,
                // and accepts only one 150×150 tec cell.
                if (uC_Roulant.NbNiv <= 4 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    if ((widthRangeeList.Count == 1 && widthRangeeList[0].cmDimension == 150) &&
                        (heightRangeeList.Count == 1 && heightRangeeList[0].cmDimension == 150) &&
                        listInfoMaille[0][0].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else
            {
                uneStructure.isVueRealiste = false;
            }
        }

        /// <summary>
        /// Replaces uneStructure.structure with a new StructureTec built from the grid. It also
        /// refills the console and extension index lists and copies every cell flag. isSol is the
        /// only field carried over from the previous structure. Stored rows run from the bottom
        /// display row upward, with Y1 and X1 as running offsets in metres.
        /// </summary>
        protected void EnregistrementMailles()
        {
            // Cleared first because the loops below append to them.
            uneStructure.indexConsoleWidth.Clear();
            uneStructure.indexConsoleHeight.Clear();
            uneStructure.indexExtensionWidth.Clear();
            uneStructure.indexExtensionHeight.Clear();
            // Read before the structure is replaced, since nothing in the form edits isSol.
            bool haveSol = uneStructure.structure.isSol;
            uneStructure.structure = new StructureTec();
            // cbb_TypeGC index 1 is saved as isGC, mirroring ChargementStructure.
            uneStructure.structure.isGC = cbb_TypeGC.SelectedIndex == 1;
            // The console type is always saved as 1.
            uneStructure.idTypeConsole = 1;
            uneStructure.structure.liaisonDecHaut = iLiaison.DecHaut;
            uneStructure.structure.liaisonIdHeight = iLiaison.Height;
            uneStructure.structure.liaisonPitch = iLiaison.Pitch;
            uneStructure.structure.isLiaisonInf = iLiaison.IsLiaisonInf;
            uneStructure.structure.isSol = haveSol;
            uneStructure.structure.isMurTop = controlMurTop != null;
            uneStructure.structure.isMurBottom = controlMurBottom != null;
            uneStructure.structure.isMurLeft = controlMurLeft != null;
            uneStructure.structure.isMurRight = controlMurRight != null;
            // DimY1 accumulates the x offset of cells within a row; DimY2 accumulates the y offset
            // of rows. Both are in metres.
            float DimY1 = 0.0f;
            float DimY2 = 0.0f;
            int index = 0;
            // Walking the display rows from the last one makes stored row 0 the bottom row.
            // Example: display rows of 100 cm then 150 cm store the 150 row first, with Y1 0, and
            // the 100 row second, with Y1 1.5.
            for (int i = heightRangeeList.Count - 1; i >= 0; --i)
            {
                InfoRangee rowRangeeHeight = heightRangeeList[i];
                DimY1 = 0;
                if (rowRangeeHeight.isConsole)
                {
                    // The saved index is the display index, which is what ChargementMailles
                    // expects when it reads these lists back.
                    uneStructure.indexConsoleHeight.Add(i);
                }
                if (rowRangeeHeight.isExtension)
                {
                    uneStructure.indexExtensionHeight.Add(i);
                }
                StructureRowTec newRow = new StructureRowTec();
                uneStructure.structure.rows.Add(newRow);
                // largeur is in metres; cmLargeurMaille keeps the exact cm value that
                // ChargementMailles restores from.
                newRow.largeur = rowRangeeHeight.cmDimension / 100.0f;
                newRow.Y1 = DimY2;
                newRow.cmLargeurMaille = rowRangeeHeight.cmDimension;
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoRangee colRangeeWidth = widthRangeeList[j];
                    if (colRangeeWidth.isConsole)
                    {
                        // The column test runs once per row, so a console or extension column
                        // index can appear several times; loading just sets the same flag again.
                        uneStructure.indexConsoleWidth.Add(j);
                    }
                    if (colRangeeWidth.isExtension)
                    {
                        uneStructure.indexExtensionWidth.Add(j);
                    }
                    InfoMaille iMaille = listInfoMaille[i][j];
                    // Posts at the cell's corners, clockwise from top-left: [0] top-left, [1]
                    // top-right, [2] bottom-right, [3] bottom-left.
                    InfoPoteau[] iPoteaux = getPoteauMaille(i, j);
                    MailleVolumeTec newMaille = new MailleVolumeTec();
                    newRow.mailles.Add(newMaille);
                    newMaille.longueur = colRangeeWidth.cmDimension / 100.0f;
                    // X1 is the running x offset within this row, restarted at 0 for each row.
                    newMaille.X1 = DimY1;
                    newMaille.cmLongeurMaille = colRangeeWidth.cmDimension;
                    // A tec cell is saved as an access cell (isAcces) in the stored maille.
                    newMaille.isAcces = iMaille.isTec;
                    newMaille.isPlancher = iMaille.isPlancher;
                    newMaille.isPorteeX = iMaille.isRotationPlancher;
                    newMaille.isMur = iMaille.isMur;
                    newMaille.isPoutre = iMaille.isPoutre;
                    newMaille.isPoteau = iMaille.isPoteau;
                    newMaille.isVide = iMaille.isVide;
                    newMaille.isLiaison = iMaille.isLiaison;
                    newMaille.isExtension = iMaille.isExtension;
                    newMaille.isConsole = iMaille.isConsole;
                    // The side flags map Top to Int, Bottom to Ext, Left to G and Right to D.
                    // ChargementMailles reads back only the type, floor and diagonal flags.
                    newMaille.isCadreInt = iMaille.IsCadreTop;
                    newMaille.isCadreExt = iMaille.IsCadreBottom;
                    newMaille.isCadreG = iMaille.IsCadreLeft;
                    newMaille.isCadreD = iMaille.IsCadreRight;
                    newMaille.isEntreeBasInt = iMaille.IsEntreeBasTop;
                    newMaille.isEntreeBasExt = iMaille.IsEntreeBasBottom;
                    newMaille.isEntreeBasG = iMaille.IsEntreeBasLeft;
                    newMaille.isEntreeBasD = iMaille.IsEntreeBasRight;
                    newMaille.isEntreeHautInt = iMaille.IsEntreeHautTop;
                    newMaille.isEntreeHautExt = iMaille.IsEntreeHautBottom;
                    newMaille.isEntreeHautG = iMaille.IsEntreeHautLeft;
                    newMaille.isEntreeHautD = iMaille.IsEntreeHautRight;
                    newMaille.isMDInt = iMaille.IsMDTop;
                    newMaille.isMDExt = iMaille.IsMDBottom;
                    newMaille.isMDG = iMaille.IsMDLeft;
                    newMaille.isMDD = iMaille.IsMDRight;
                    newMaille.isGcInt = iMaille.isGcTop;
                    newMaille.isGcExt = iMaille.isGcBottom;
                    newMaille.isGcG = iMaille.isGcLeft;
                    newMaille.isGcD = iMaille.isGcRight;
                    newMaille.isLiaisonInt = iMaille.IsLiaisonTop;
                    newMaille.isLiaisonExt = iMaille.IsLiaisonBottom;
                    newMaille.isLiaisonG = iMaille.IsLiaisonLeft;
                    newMaille.isLiaisonD = iMaille.IsLiaisonRight;
                    newMaille.isExtensionInt = iMaille.IsExtensionTop;
                    newMaille.isExtensionExt = iMaille.IsExtensionBottom;
                    newMaille.isExtensionG = iMaille.IsExtensionLeft;
                    newMaille.isExtensionD = iMaille.IsExtensionRight;
                    // The diagonal variants follow the same side mapping: revers to
                    // isReversCadreMD and internal to isIntMD.
                    newMaille.isReversCadreMDInt = iMaille.IsDiagoReversTop;
                    newMaille.isReversCadreMDExt = iMaille.IsDiagoReversBottom;
                    newMaille.isReversCadreMDG = iMaille.IsDiagoReversLeft;
                    newMaille.isReversCadreMDD = iMaille.IsDiagoReversRight;
                    newMaille.isIntMDInt = iMaille.IsDiagoIntTop;
                    newMaille.isIntMDExt = iMaille.IsDiagoIntBottom;
                    newMaille.isIntMDG = iMaille.IsDiagoIntLeft;
                    newMaille.isIntMDD = iMaille.IsDiagoIntRight;

                    // For an extension cell, single posts are saved per corner when the InfoPoteau
                    // says IsPoteauSimple and the neighbouring cells allow it.
                    if (iMaille.isExtension)
                    {
                        // The top-left post needs no neighbour check.
                        if (iPoteaux[0] != null && iPoteaux[0].IsPoteauSimple)
                        {
                            newMaille.isPoteauSimpleIntG = true;
                        }
                        // The top-right post is kept only when the cell to the right (tMaille[3])
                        // is not an extension.
                        if (iPoteaux[1] != null && iPoteaux[1].IsPoteauSimple && InfoMaille.MailleIsNotExtension(iMaille.tMaille[3]))
                        {
                            newMaille.isPoteauSimpleIntD = true;
                        }
                        // The bottom-right post needs a non-extension cell below. One of three
                        // must also hold: the lower-right cell reached through the cell below is
                        // not an extension, or the one reached through the right neighbour is not,
                        // or there is neither a lower nor a right neighbour.
                        if (iPoteaux[2] != null && iPoteaux[2].IsPoteauSimple)
                        {
                            bool clause1Int = InfoMaille.MailleIsNotExtension(iMaille.tMaille[5]);
                            bool clause2Int = (iMaille.tMaille[5] != null && InfoMaille.MailleIsNotExtension(iMaille.tMaille[5].tMaille[3]))
                                            || (iMaille.tMaille[3] != null && InfoMaille.MailleIsNotExtension(iMaille.tMaille[3].tMaille[5]))
                                            || (iMaille.tMaille[5] == null && iMaille.tMaille[3] == null);
                            if (clause1Int && clause2Int)
                            {
                                newMaille.isPoteauSimpleExtD = true;
                            }
                        }
                        // The bottom-left post needs both the cell below and the cell to the left
                        // to be non-extensions. The lower-left cell reached through one of them
                        // must also be a non-extension, or both neighbours must be absent.
                        if (iPoteaux[3] != null && iPoteaux[3].IsPoteauSimple)
                        {
                            bool clause1Ext = InfoMaille.MailleIsNotExtension(iMaille.tMaille[5]);
                            bool clause2Ext = InfoMaille.MailleIsNotExtension(iMaille.tMaille[7]);
                            bool clause3Ext = (iMaille.tMaille[5] != null && InfoMaille.MailleIsNotExtension(iMaille.tMaille[5].tMaille[7]))
                                            || (iMaille.tMaille[7] != null && InfoMaille.MailleIsNotExtension(iMaille.tMaille[7].tMaille[5]))
                                            || (iMaille.tMaille[5] == null && iMaille.tMaille[7] == null);
                            if (clause1Ext && clause2Ext && clause3Ext)
                            {
                                newMaille.isPoteauSimpleExtG = true;
                            }
                        }
                    }
                    // For a console cell that is not one of the four corner forms, each single
                    // post is set from an adjacent tec cell. Each is skipped when a particular
                    // neighbour is a corner console of the facing type.
                    if (iMaille.isConsole)
                    {
                        if (!iMaille.isConsoleCoinHautGauche(false, false) && !iMaille.isConsoleCoinHautDroite(false, false) &&
                            !iMaille.isConsoleCoinBasGauche(false, false) && !iMaille.isConsoleCoinBasDroite(false, false))
                        {
                            // A tec cell on the right sets isPoteauSimpleExtG, unless the cell
                            // below is a bottom-left corner console.
                            if (InfoMaille.MailleIsTec(iMaille.tMaille[3]))
                            {
                                if (iMaille.tMaille[5] == null || !iMaille.tMaille[5].isConsoleCoinBasGauche(false, false))
                                {
                                    newMaille.isPoteauSimpleExtG = true;
                                }
                            }
                            // A tec cell on the left sets isPoteauSimpleIntD, unless the cell
                            // above is a top-right corner console.
                            if (InfoMaille.MailleIsTec(iMaille.tMaille[7]))
                            {
                                if (iMaille.tMaille[1] == null || !iMaille.tMaille[1].isConsoleCoinHautDroite(false, false))
                                {
                                    newMaille.isPoteauSimpleIntD = true;
                                }
                            }
                            // A tec cell above sets isPoteauSimpleExtD, unless the cell to the
                            // right is a bottom-right corner console.
                            if (InfoMaille.MailleIsTec(iMaille.tMaille[1]))
                            {
                                if (iMaille.tMaille[3] == null || !iMaille.tMaille[3].isConsoleCoinBasDroite(false, false))
                                {
                                    newMaille.isPoteauSimpleExtD = true;
                                }
                            }
                            // A tec cell below sets isPoteauSimpleIntG, unless the cell to the
                            // left is a top-left corner console.
                            if (InfoMaille.MailleIsTec(iMaille.tMaille[5]))
                            {
                                if (iMaille.tMaille[7] == null || !iMaille.tMaille[7].isConsoleCoinHautGauche(false, false))
                                {
                                    newMaille.isPoteauSimpleIntG = true;
                                }
                            }
                        }
                        else
                        {
                            // Corner consoles copy the post flags stored in tPoteau, which
                            // majMaille set from getPoteauMaille during the last updatePanel. The
                            // order is [0] IntG, [1] IntD, [3] ExtG and [2] ExtD.
                            newMaille.isPoteauSimpleIntG = (iMaille.tPoteau[0] != null && iMaille.tPoteau[0].IsPoteauSimple);
                            newMaille.isPoteauSimpleIntD = (iMaille.tPoteau[1] != null && iMaille.tPoteau[1].IsPoteauSimple);
                            newMaille.isPoteauSimpleExtG = (iMaille.tPoteau[3] != null && iMaille.tPoteau[3].IsPoteauSimple);
                            newMaille.isPoteauSimpleExtD = (iMaille.tPoteau[2] != null && iMaille.tPoteau[2].IsPoteauSimple);
                        }
                    }
                    // Advances the x offset by this cell's length in metres.
                    DimY1 += newMaille.longueur;
                }
                DimY2 += newRow.largeur;
                index++;
            }
        }

        /// <summary>
        /// Recomputes the whole drawing and the derived cell state from the lists. It lays out
        /// cells, posts and wall bars to fit panelStruct and recreates the pens at that scale. It
        /// then sets neighbours and classifies towers, and updates frames, posts, entries and floor
        /// checks. Last come the rangee labels, + controls, load text, error label and size labels.
        /// majPlancher = true also reassigns floor directions; callers pass false when only the
        /// view or a manual choice changed.
        /// </summary>
        private void updatePanel(bool majPlancher)
        {
            // A minimized form has no usable drawing area. Restoring it raises Resize, and
            // timerResize then redraws.
            if (this.WindowState == FormWindowState.Minimized)
            {
                return;
            }
            lGraphControl.Clear();
            // With no rows or no columns there is nothing to draw and the grid cannot be saved.
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
            {
                bt_Valider.Enabled = false;
                return;
            }
            // A locked structure can be viewed but not confirmed.
            bt_Valider.Enabled = !uneStructure.isLock;
            panelStruct.SuspendLayout();
            // Total length and width in cm, the sums of the column and row sizes.
            decimal sumWidth = widthRangeeList.Sum(iRangee => iRangee.cmDimension);
            decimal sumHeight = heightRangeeList.Sum(iRangee => iRangee.cmDimension);
            // numericWidth and numericHeight are capped at 200 by InitializeComponent, so the grid
            // must stay under 200 m per side for these assignments.
            numericWidth.Value = sumWidth / 100;
            numericHeight.Value = sumHeight / 100;
            // 30 cm is added so that a 15 cm margin, used for the wall bars, surrounds the grid on
            // every side.
            decimal lTemp = sumWidth + 30;
            decimal hTemp = sumHeight + 30;
            // Pixels reserved at the left and top for the rangee labels and + controls, plus a
            // frame margin.
            int xOffset = 55;
            int yOffset = 55;
            int MarginFrmLeft = 15;
            int MarginFrmTop = 15;
            // Drawing area in pixels after the offsets and margins are removed.
            int wZone = panelStruct.Width - xOffset - MarginFrmLeft;
            int hZone = panelStruct.Height - yOffset - MarginFrmTop;
            int top;
            int left;
            int border;
            decimal ratio;
            // The scale ratio (cm per pixel) comes from the tighter axis. Example: 630×430 px for
            // a 300×150 cm grid (330×180 with margins) gives 630/330 ≈ 1.91 < 430/180 ≈ 2.39, so
            // width limits. Then ratio = 330/630 ≈ 0.524, border = round(15/0.524) = 29 px, left =
            // 55+29 = 84. top = (215 − 180/1.048) + 55 + 29 ≈ 127, which centres the grid
            // vertically.
            if (wZone / lTemp > hZone / hTemp)
            {
                ratio = hTemp / hZone;
                // The 15 cm margin converted to pixels.
                border = (int)Math.Round(15 / ratio);
                top = yOffset + border;
                // The grid is centred horizontally in the remaining width while the height fills
                // the area.
                left = (int)((decimal)wZone / 2 - lTemp / (decimal)(ratio * 2)) + xOffset + border;
            }
            else
            {
                ratio = lTemp / wZone;
                border = (int)Math.Round(15 / ratio);
                top = (int)((decimal)hZone / 2 - hTemp / (decimal)(ratio * 2)) + yOffset + border;
                left = xOffset + border;
            }
            // Each wall bar is 5 px thick and spans the grid plus both margins, starting at the
            // outer edge of the margin.
            if (controlMurTop != null)
            {
                controlMurTop.Top = top - border;
                controlMurTop.Left = left - border;
                controlMurTop.Width = (int)(lTemp / ratio);
                controlMurTop.Height = 5;
            }
            if (controlMurBottom != null)
            {
                // The bottom bar sits on the lower edge of the margin, 5 px above the scaled total
                // height.
                controlMurBottom.Top = top + (int)(hTemp / ratio) - border - 5;
                controlMurBottom.Left = left - border;
                controlMurBottom.Width = (int)(lTemp / ratio);
                controlMurBottom.Height = 5;
            }
            if (controlMurLeft != null)
            {
                controlMurLeft.Top = top - border;
                controlMurLeft.Left = left - border;
                controlMurLeft.Width = 5;
                controlMurLeft.Height = (int)(hTemp / ratio);
            }
            if (controlMurRight != null)
            {
                controlMurRight.Top = top - border;
                // The right bar sits on the right edge of the margin, 5 px inside the scaled total
                // length.
                controlMurRight.Left = left + (int)(lTemp / ratio) - border - 5;
                controlMurRight.Width = 5;
                controlMurRight.Height = (int)(hTemp / ratio);
            }
            // The shared pens are disposed and rebuilt because their width depends on ratio.
            Graph.PENS.DisposePens();
            // penWidth = 2/ratio pixels, so a line stays about 2 cm wide whatever the zoom.
            // Example: ratio 0.524 gives about 3.8 px, and the floor pens are twice that.
            float penWidth = 1 / (0.5f * (float)ratio);
            PENS.pMaille = new Pen(Brushes.Black, penWidth);
            PENS.pPlancher = new Pen(Brushes.LightSteelBlue, penWidth * 2);
            PENS.pAcces = new Pen(Brushes.PaleVioletRed, penWidth * 2);
            PENS.pLiaison1 = new Pen(Brushes.Black, penWidth);
            PENS.pLiaison1.DashStyle = DashStyle.Dash;
            PENS.pLiaison2 = new Pen(Brushes.Black, penWidth);
            PENS.pMD = new Pen(Brushes.Red, penWidth);
            PENS.pConsole = new Pen(Brushes.ForestGreen, penWidth);
            PENS.pMoisePlancher = new Pen(Brushes.LightSteelBlue, penWidth);
            PENS.pEntree = new Pen(Brushes.Red, penWidth);
            PENS.pGc = new Pen(Brushes.Violet, penWidth);
            PENS.Erreur = new Pen(Brushes.Red, penWidth * 2);
            // Error flags are cleared before the checks below set them again, so the error label
            // reflects only this pass.
            configPlancher.reinitErreurPlancher();
            configPlancher.reinitErreurMoise();
            // y moves down one row at a time and x moves right one cell at a time; each cell and
            // its top-left post are placed at (x, y).
            int y = top;
            for (int i = 0; i < heightRangeeList.Count; ++i)
            {
                int x = left;
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    // Neighbours are refreshed here on every pass. Everything that follows, and
                    // the save methods, read tMaille.
                    iMaille.tMaille = getMailleVoisine(i, j);
                    iMaille.majGraph(x, y, ratio);
                    lGraphControl.Add(iMaille);

                    // Post [i][j] is placed at the top-left corner of cell [i][j].
                    InfoPoteau infoPoteau = listInfoPoteau[i][j];
                    infoPoteau.majGraph(x, y, ratio);
                    lGraphControl.Add(infoPoteau);

                    // On the last row the extra post row (index rows) is placed along the bottom
                    // edge.
                    if (heightRangeeList.Count == (i + 1))
                    {
                        InfoPoteau iPoteauBasLeft = listInfoPoteau[listInfoPoteau.Count - 1][j];
                        iPoteauBasLeft.majGraph(x, y + iMaille.Rectangle.Height, ratio);
                        lGraphControl.Add(iPoteauBasLeft);
                    }
                    x += iMaille.Rectangle.Width;
                    // After the last column, the extra post of this row is placed on the right
                    // edge; on the last row the bottom-right corner post is placed too.
                    if (widthRangeeList.Count == (j + 1))
                    {
                        InfoPoteau iPoteauTopRight = listInfoPoteau[i][listInfoPoteau[i].Count - 1];
                        iPoteauTopRight.majGraph(x, y, ratio);
                        lGraphControl.Add(iPoteauTopRight);
                        if (heightRangeeList.Count == (i + 1))
                        {
                            InfoPoteau iPoteauBasRight = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[i].Count - 1];
                            iPoteauBasRight.majGraph(x, y + iMaille.Rectangle.Height, ratio);
                            lGraphControl.Add(iPoteauBasRight);
                        }
                        // The row advance uses the last cell's height; every cell in a row shares
                        // the same row InfoRangee.
                        y += iMaille.Rectangle.Height;
                    }
                }
            }

            //-------- MISE A JOUR TourIsolé, MailleIsolé, PlanchersRotatésManuel, Console ------ //
            majListTypeTour();
            // Runs after majListTypeTour and before majMaille. A console with no tec cell on any
            // side becomes void, and the redraw then treats it as void.
            suppConsoleImpossible();
            // Resets all posts and rebuilds the cells that are not part of a tower.
            majMaille();
            // Rebuilds the tower cells. Their automatic floor rotation is applied only when
            // majPlancher is true.
            majMailleTourIsolee(majPlancher);

            // Floor directions are reassigned only when the layout changed. Resizing, manual
            // rotation, wall toggles and height edits pass false so that earlier choices are kept.
            if (majPlancher)
            {
                configPlancher.setRotationPlancherCasParticulierLiaison();
                configPlancher.majRotationPlancher();
                configPlancher.majRotationPlancherConsole();
                configPlancher.majRotationPlancherLiaison();
                configPlancher.optimisationPlancherLiaison();
                configPlancher.verifFinalePlancher();
            }
            // Entry frames are placed after the tower cells have been rebuilt.
            majCadreEntree();
            // Clears the validation flags before verifSensPlancher checks the floor directions
            // again.
            configPlancher.reinitValidationRotationPlancher();
            configPlancher.verifSensPlancher();
            // The moise check uses the same flag that majMaille and majMailleTourIsolee pass to
            // majAutoMaille: lower liaison enabled or more than three levels.
            configPlancher.verifMoise(iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

            // Pixel offset from the top for the column + controls, and from the left for the row +
            // controls.
            updateControlWidth(3);
            updateControlHeight(2);
            // These run after the checks above, which set the error flags they display.
            majLabelChargePlancher();
            majLabelBoutonErreur();

            // Length and width in metres for the summary labels.
            majLl(Convert.ToSingle(sumWidth / 100), Convert.ToSingle(sumHeight / 100));
            panelStruct.ResumeLayout();
            panelStruct.Refresh();
        }

        /// <summary>
        /// Lets each tower found by majListTypeTour place its lower and upper entry frames.
        /// </summary>
        private void majCadreEntree()
        {
            foreach (Tour4P tour4p in listTour4P)
            {
                tour4p.setCadreEntreeBas();
                tour4p.setCadreEntreeHaut();
            }
            foreach (Tour6P tour6p in listTour6P)
            {
                tour6p.setCadreEntreeBas();
                tour6p.setCadreEntreeHaut();
            }
            foreach (Tour9P tour9p in listTour9P)
            {
                tour9p.setCadreEntreeBas();
                tour9p.setCadreEntreeHaut();
            }
        }

        /// <summary>
        /// Shows one of three messages depending on which configPlancher errors are set.
        /// btConfigAuto appears with it, placed 5 px below the label at the same width; both are
        /// hidden when there is no error.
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
            btConfigAuto.Location = new Point(labelErreur.Left, labelErreur.Bottom + 5);
            btConfigAuto.Width = labelErreur.Width;
        }

        /// <summary>
        /// The shown distributed load is 150 kg/m² as soon as one liaison cell measures 300×300 cm,
        /// and 200 kg/m² otherwise.
        /// </summary>
        private void majLabelChargePlancher()
        {
            if (isLiaison3X3())
            {
                labelCharge.Text = maRM.GetString("chargeRepartie") + " : 150 kg/m²";
            }
            else
            {
                labelCharge.Text = maRM.GetString("chargeRepartie") + " : 200 kg/m²";
            }
        }

        /// <summary>
        /// Returns true on the first liaison cell whose row and column are both 300 cm.
        /// </summary>
        private bool isLiaison3X3()
        {
            for (int i = 0; i < heightRangeeList.Count; ++i)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (iMaille.isLiaison && iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// For every 300×300 cm liaison, applies setRotationPlancherDamier to the liaison, its four
        /// diagonal neighbours and, around each of those, the three cells further out. Every cell
        /// receives its own grid position. Example: a liaison at (2,2) passes (1,1) for its
        /// upper-left neighbour, then (0,0), (0,1) and (1,0) for that neighbour's upper-left, upper
        /// and left cells.
        /// </summary>
        private void setRotationPlancherCasParticulierLiaison()
        {
            // Every validation flag is cleared before the pattern is set again.
            suppValidationPlancher();
            for (int i = 0; i < heightRangeeList.Count; ++i)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    InfoMaille iMailleLiaison = listInfoMaille[i][j];
                    if (iMailleLiaison.isLiaison && iMailleLiaison.rHeight.cmDimension == 300 && iMailleLiaison.rWidth.cmDimension == 300)
                    {
                        iMailleLiaison.setRotationPlancherDamier(i, j);
                        if (iMailleLiaison.tMaille[0] != null)
                        {
                            InfoMaille iMaille = iMailleLiaison.tMaille[0];
                            iMaille.setRotationPlancherDamier(i - 1, j - 1);
                            if (iMaille.tMaille[0] != null)
                            {
                                iMaille.tMaille[0].setRotationPlancherDamier(i - 2, j - 2);
                            }
                            if (iMaille.tMaille[1] != null)
                            {
                                iMaille.tMaille[1].setRotationPlancherDamier(i - 2, j - 1);
                            }
                            if (iMaille.tMaille[7] != null)
                            {
                                iMaille.tMaille[7].setRotationPlancherDamier(i - 1, j - 2);
                            }
                        }
                        if (iMailleLiaison.tMaille[2] != null)
                        {
                            InfoMaille iMaille = iMailleLiaison.tMaille[2];
                            iMaille.setRotationPlancherDamier(i - 1, j + 1);
                            if (iMaille.tMaille[1] != null)
                            {
                                iMaille.tMaille[1].setRotationPlancherDamier(i - 2, j + 1);
                            }
                            if (iMaille.tMaille[2] != null)
                            {
                                iMaille.tMaille[2].setRotationPlancherDamier(i - 2, j + 2);
                            }
                            if (iMaille.tMaille[3] != null)
                            {
                                iMaille.tMaille[3].setRotationPlancherDamier(i - 1, j + 2);
                            }
                        }
                        if (iMailleLiaison.tMaille[4] != null)
                        {
                            InfoMaille iMaille = iMailleLiaison.tMaille[4];
                            iMaille.setRotationPlancherDamier(i + 1, j + 1);
                            if (iMaille.tMaille[3] != null)
                            {
                                iMaille.tMaille[3].setRotationPlancherDamier(i + 1, j + 2);
                            }
                            if (iMaille.tMaille[4] != null)
                            {
                                iMaille.tMaille[4].setRotationPlancherDamier(i + 2, j + 2);
                            }
                            if (iMaille.tMaille[5] != null)
                            {
                                iMaille.tMaille[5].setRotationPlancherDamier(i + 2, j + 1);
                            }
                        }
                        if (iMailleLiaison.tMaille[6] != null)
                        {
                            InfoMaille iMaille = iMailleLiaison.tMaille[6];
                            iMaille.setRotationPlancherDamier(i + 1, j - 1);
                            if (iMaille.tMaille[5] != null)
                            {
                                iMaille.tMaille[5].setRotationPlancherDamier(i + 2, j - 1);
                            }
                            if (iMaille.tMaille[6] != null)
                            {
                                iMaille.tMaille[6].setRotationPlancherDamier(i + 2, j - 2);
                            }
                            if (iMaille.tMaille[7] != null)
                            {
                                iMaille.tMaille[7].setRotationPlancherDamier(i + 1, j - 2);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Clears isRotationPlancherValidée on every cell.
        /// </summary>
        private void suppValidationPlancher()
        {
            for (int i = 0; i < heightRangeeList.Count; ++i)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    InfoMaille iMailleLiaison = listInfoMaille[i][j];
                    iMailleLiaison.isRotationPlancherValidée = false;
                }
            }
        }

        /// <summary>
        /// A console that is not a corner console and has no tec cell above, right, below or left
        /// becomes void. Corner consoles are left as they are.
        /// </summary>
        private void suppConsoleImpossible()
        {
            for (int i = 0; i < heightRangeeList.Count; ++i)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (iMaille.isConsole && !iMaille.isConsoleCoinHautGauche(false, false) && !iMaille.isConsoleCoinHautDroite(false, false) && !iMaille.isConsoleCoinBasGauche(false, false) && !iMaille.isConsoleCoinBasDroite(false, false))
                    {
                        if (InfoMaille.MailleIsNotTec(iMaille.tMaille[1]) && InfoMaille.MailleIsNotTec(iMaille.tMaille[3]) && InfoMaille.MailleIsNotTec(iMaille.tMaille[5]) && InfoMaille.MailleIsNotTec(iMaille.tMaille[7]))
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Centres each column label over its column and puts a + control on each column's left
        /// edge, plus one on the right edge of the last column. Positions use the rectangles of row
        /// 0 set by majGraph; the + controls are visible only in volume mode.
        /// </summary>
        private void updateControlWidth(int y)
        {
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille.Count > 0)
                {
                    Rectangle iRec = listInfoMaille[0][i].Rectangle;
                    int xPb = iRec.Left + iRec.Width / 2;
                    // Only the horizontal position is updated; the label keeps its vertical
                    // position.
                    widthRangeeList[i].labelRangee.Left = xPb - widthRangeeList[i].labelRangee.Width / 2;
                    widthPbMore[i].Location = new Point(iRec.Left - widthPbMore[i].Width / 2, y);
                    widthPbMore[i].Visible = rb_ModeVolume.Checked;

                    if (i == widthRangeeList.Count - 1)
                    {
                        // The control at index Count is the extra one after the last column,
                        // placed on that column's right edge.
                        widthPbMore[i + 1].Location = new Point(iRec.Right - widthPbMore[i].Width / 2, y);
                        widthPbMore[i + 1].Visible = rb_ModeVolume.Checked;
                    }
                }
            }
        }
        /// <summary>
        /// Same layout for rows: labels centred beside each row of column 0, + controls on each
        /// row's top edge plus one under the last row, all at pixel column x.
        /// </summary>
        private void updateControlHeight(int x)
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[0].Count > 0)
                {
                    Rectangle iRec = listInfoMaille[i][0].Rectangle;
                    int yPb = iRec.Top + iRec.Height / 2;
                    heightRangeeList[i].labelRangee.Top = yPb - heightRangeeList[i].labelRangee.Height / 2;
                    heightPbMore[i].Location = new Point(x, iRec.Top - heightPbMore[i].Height / 2);
                    heightPbMore[i].Visible = rb_ModeVolume.Checked;

                    if (i == heightRangeeList.Count - 1)
                    {
                        heightPbMore[i + 1].Location = new Point(x, iRec.Bottom - heightPbMore[i].Height / 2);
                        heightPbMore[i + 1].Visible = rb_ModeVolume.Checked;
                    }
                }
            }
        }

        /// <summary>
        /// Appends a row label at the end of heightRangeeList.
        /// </summary>
        private void addHeightControls(int value)
        {
            addHeightControls(heightRangeeList.Count, value);
        }

        /// <summary>
        /// Inserts the row label at index and appends one + control. The first row also gets a
        /// second control so that there are always rows+1 of them. Posts and cells are added
        /// separately by the callers.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            insertHeightPbMore(heightPbMore.Count);
            if (heightRangeeList.Count == 1)
            {
                insertHeightPbMore(heightPbMore.Count);
            }
        }

        /// <summary>
        /// Inserts a row of cells at pos, one per column, each bound to its column and to
        /// heightRangeeList[pos]. The new row's InfoRangee must already be at pos.
        /// </summary>
        private void insertHeightControlMaille(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new List<InfoMaille>());
                int wCount = widthRangeeList.Count;
                for (int i = 0; i < wCount; i++)
                {
                    InfoRangee cRangee = widthRangeeList[i];
                    InfoRangee rRangee = heightRangeeList[pos];
                    InfoMaille iMaille = new InfoMaille(cRangee, rRangee, uneStructure);
                    listInfoMaille[pos].Add(iMaille);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Inserts a post row of cols+1 posts at pos. With no columns yet the row stays empty, and
        /// insertWidthControlPoteau fills it later.
        /// </summary>
        private void insertHeightControlPoteau(int pos)
        {
            try
            {
                listInfoPoteau.Insert(pos, new List<InfoPoteau>());
                int wCount = 0;
                if (widthRangeeList.Count > 0)
                {
                    wCount = widthRangeeList.Count + 1;
                }
                for (int i = 0; i < wCount; i++)
                {
                    InfoPoteau iPoteau = new InfoPoteau();
                    listInfoPoteau[pos].Add(iPoteau);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Creates the row InfoRangee with its clickable label and a − control nested inside the
        /// label. bt_lessPanelHeight_Click reads the rangee back from the control's Tag.
        /// </summary>
        private void insertHeightLabelMaille(int index, int value)
        {
            InfoRangee iRangee = new InfoRangee(value, false, false);
            Label lab = (Label)iRangee.createLabelRangee(false);
            lab.Click += new EventHandler(this.labelMailleHeight_Click);
            heightRangeeList.Insert(index, iRangee);
            panelStruct.Controls.Add(lab);
            Control pbLess = iStructureTec.createPictureBoxLess(iRangee);
            pbLess.Click += new EventHandler(this.bt_lessPanelHeight_Click);
            lab.Controls.Add(pbLess);
        }

        /// <summary>
        /// + controls are interchangeable until updateControlHeight positions them, so callers may
        /// insert them at any index.
        /// </summary>
        private void insertHeightPbMore(int index)
        {
            Control pbMore = iStructureTec.createPictureBoxMore();
            pbMore.Click += new EventHandler(this.bt_morePanelHeight_Click);
            heightPbMore.Insert(index, pbMore);
            panelStruct.Controls.Add(pbMore);
        }

        /// <summary>
        /// Refuses to remove a row next to a liaison or a console and explains why; otherwise
        /// removes it.
        /// </summary>
        private void verifiedRmHeightControls(int index)
        {
            if (isAttLiaisonHeight(index))
            {
                showMsgIsLiaison();
            }
            else if (isConsoleHeight(index))
            {
                showMsgIsConsole();
            }
            else
            {
                rmHeightControls(index);
            }
        }

        /// <summary>
        /// True when some tec or extension cell of the row has a liaison on one side and a cell
        /// that is not part of a tec structure on the other.
        /// </summary>
        private bool isAttLiaisonHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    bool ext = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[5]);
                    bool inter = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[1]);
                    if (ext || inter)
                    {
                        value = true;
                        break;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Returns true when no tec cell of the row has a liaison directly above or below it; the
        /// first and last rows have no neighbour on one side.
        /// </summary>
        private bool isAttNotLiaisonHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                bool tec, prec, next;
                tec = listInfoMaille[index][j].isTec;
                prec = index != 0 && listInfoMaille[index - 1][j].isLiaison;
                next = index != heightRangeeList.Count - 1 && listInfoMaille[index + 1][j].isLiaison;
                if (tec && (prec || next))
                {
                    value = true;
                    break;
                }
            }
            return !value;
        }

        /// <summary>
        /// True as soon as one cell of the row accepts a liaison according to isLiaisonPossible.
        /// </summary>
        private bool isLiaisonPossibleHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                if (listInfoMaille[index][j].isLiaisonPossible())
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// Removes the row's label, its cells and one post row. The last + control is removed
        /// because only the count must drop to rows+1; updatePanel(true) repositions the remaining
        /// controls.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee iRangee = heightRangeeList[index];
            iRangee.rmControlRangee();
            heightRangeeList.Remove(iRangee);
            Control pbMore = heightPbMore.Last();
            panelStruct.Controls.Remove(pbMore);
            heightPbMore.Remove(pbMore);
            pbMore.Dispose();
            List<InfoMaille> ToRemove = listInfoMaille[index];
            ToRemove.Clear();
            listInfoMaille.Remove(ToRemove);
            List<InfoPoteau> poteauToRemove = listInfoPoteau[index];
            poteauToRemove.Clear();
            listInfoPoteau.Remove(poteauToRemove);
            updatePanel(true);
        }

        /// <summary>
        /// True when the row holds at least one tec cell; used to limit the row's size choices.
        /// </summary>
        private bool isTecHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                if (listInfoMaille[index][j].isTec)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// True when a cell of the row carries a left or right frame.
        /// </summary>
        private bool isCadreLeftRight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                if (listInfoMaille[index][j].IsCadreLeft || listInfoMaille[index][j].IsCadreRight)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// True when the row holds at least one liaison cell; a row without any allows free size
        /// entry.
        /// </summary>
        private bool isLiaisonHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                if (listInfoMaille[index][j].isLiaison)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// Same test as isAttLiaisonHeight with consoles instead of liaisons.
        /// </summary>
        private bool isConsoleHeight(int index)
        {
            bool value = false;
            for (int j = 0; j < widthRangeeList.Count; ++j)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    bool ext = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsConsole(iMaille.tMaille[5]);
                    bool inter = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsConsole(iMaille.tMaille[1]);
                    if (ext || inter)
                    {
                        value = true;
                        break;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// The first and last rows always accept a console. An inner row accepts one only when
        /// exactly one of its neighbouring rows is made entirely of void or wall cells. Example:
        /// all void above and a tec cell below gives true; void on both sides, or cells on both
        /// sides, gives false.
        /// </summary>
        private bool isConsolePossibleHeight(int index)
        {
            bool value = true;
            if (index == 0 || index == heightRangeeList.Count - 1)
            {
                value = true;
            }
            else
            {
                bool vide1 = true;
                bool vide2 = true;
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    if ((!listInfoMaille[index - 1][j].isVide && !listInfoMaille[index - 1][j].isMur) == true)
                    {
                        vide1 = false;
                        break;
                    }
                }
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    if ((!listInfoMaille[index + 1][j].isVide && !listInfoMaille[index + 1][j].isMur) == true)
                    {
                        vide2 = false;
                        break;
                    }
                }
                value = vide1 ^ vide2;
            }
            return value;
        }

        /// <summary>
        /// An extension row cannot sit directly next to a row containing a console.
        /// </summary>
        private bool isExtensionPossibleHeight(int index)
        {
            if (index > 0)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    if (listInfoMaille[index - 1][j] != null && listInfoMaille[index - 1][j].isConsole)
                    {
                        return false;
                    }
                }
            }
            if (index < heightRangeeList.Count - 1)
            {
                for (int j = 0; j < widthRangeeList.Count; ++j)
                {
                    if (listInfoMaille[index + 1][j] != null && listInfoMaille[index + 1][j].isConsole)
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Column version of isExtensionPossibleHeight: no console may lie in the column on either
        /// side.
        /// </summary>
        private bool isExtensionPossibleWidth(int index)
        {
            if (index > 0)
            {
                for (int i = 0; i < heightRangeeList.Count; ++i)
                {
                    if (listInfoMaille[i][index - 1].isConsole)
                    {
                        return false;
                    }
                }
            }
            if (index < widthRangeeList.Count - 1)
            {
                for (int i = 0; i < heightRangeeList.Count; ++i)
                {
                    if (listInfoMaille[i][index + 1].isConsole)
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Appends a column label at the end of widthRangeeList.
        /// </summary>
        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }

        /// <summary>
        /// Column version of addHeightControls: the first column also gets a second + control,
        /// giving cols+1.
        /// </summary>
        private void addWidthControls(int index, int value)
        {
            insertWidthLabelMaille(index, value);
            insertWidthPbMore(widthPbMore.Count);
            if (widthRangeeList.Count == 1)
            {
                insertWidthPbMore(widthPbMore.Count);
            }
        }

        /// <summary>
        /// Inserts one cell per existing row at column pos. With no rows nothing happens; rows
        /// added later take their columns from widthRangeeList.
        /// </summary>
        private void insertWidthControlMaille(int pos)
        {
            try
            {
                int hCount = heightRangeeList.Count;
                for (int i = 0; i < hCount; i++)
                {
                    InfoRangee cRangee = widthRangeeList[pos];
                    InfoRangee rRangee = heightRangeeList[i];
                    InfoMaille iMaille = new InfoMaille(cRangee, rRangee, uneStructure);
                    listInfoMaille[i].Insert(pos, iMaille);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Inserts a post at pos in every post row (rows+1 of them). With no rows nothing happens.
        /// </summary>
        private void insertWidthControlPoteau(int pos)
        {
            try
            {
                int hCount = heightRangeeList.Count;
                if (hCount > 0)
                {
                    hCount++;
                }
                for (int i = 0; i < hCount; i++)
                {
                    InfoPoteau iPoteau = new InfoPoteau();
                    listInfoPoteau[i].Insert(pos, iPoteau);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Column version of insertHeightLabelMaille; the − control's Tag gives the rangee back to
        /// bt_lessPanelWidth_Click.
        /// </summary>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee iRangee = new InfoRangee(value, false, false);
            Label lab = (Label)iRangee.createLabelRangee(false);
            lab.Click += new EventHandler(this.labelMailleWidth_Click);
            widthRangeeList.Insert(index, iRangee);
            panelStruct.Controls.Add(lab);
            Control pbLess = iStructureTec.createPictureBoxLess(iRangee);
            pbLess.Click += new EventHandler(this.bt_lessPanelWidth_Click);
            lab.Controls.Add(pbLess);
        }

        /// <summary>
        /// Appends a column + control; updateControlWidth gives it its place.
        /// </summary>
        private void insertWidthPbMore(int index)
        {
            Control pbMore = iStructureTec.createPictureBoxMore();
            pbMore.Click += new EventHandler(this.bt_morePanelWidth_Click);
            widthPbMore.Insert(index, pbMore);
            panelStruct.Controls.Add(pbMore);
        }

        /// <summary>
        /// Refuses to remove a column next to a liaison or a console; otherwise removes it.
        /// </summary>
        private void verifiedRmWidthControls(int index)
        {
            if (isAttLiaisonWidth(index))
            {
                showMsgIsLiaison();
            }
            else if (isConsoleWidth(index))
            {
                showMsgIsConsole();
            }
            else
            {
                rmWidthControls(index);
            }
        }

        /// <summary>
        /// Column version of isAttLiaisonHeight, with the right (tMaille[3]) and left (tMaille[7])
        /// neighbours.
        /// </summary>
        private bool isAttLiaisonWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    bool ext = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[7]);
                    bool inter = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[3]);
                    if (ext || inter)
                    {
                        value = true;
                        break;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Returns true when no tec cell of the column has a liaison directly to its left or right.
        /// </summary>
        private bool isAttNotLiaisonWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                bool tec, prec, next;
                tec = listInfoMaille[j][index].isTec;
                prec = index != 0 && listInfoMaille[j][index - 1].isLiaison;
                next = index != widthRangeeList.Count - 1 && listInfoMaille[j][index + 1].isLiaison;
                if (tec && (prec || next))
                {
                    value = true;
                    break;
                }
            }
            return !value;
        }

        /// <summary>
        /// True as soon as one cell of the column accepts a liaison.
        /// </summary>
        private bool isLiaisonPossibleWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                if (listInfoMaille[j][index].isLiaisonPossible())
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// Removes the column's label and one + control, then cell index from every row and post
        /// index from every post row. The extra bottom post row sits at index
        /// heightRangeeList.Count and is handled after the loop.
        /// </summary>
        private void rmWidthControls(int index)
        {
            InfoRangee iRangee = widthRangeeList[index];
            iRangee.rmControlRangee();
            widthRangeeList.Remove(iRangee);
            Control pbMore = widthPbMore.Last();
            panelStruct.Controls.Remove(pbMore);
            widthPbMore.Remove(pbMore);
            pbMore.Dispose();
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                listInfoMaille[i].RemoveAt(index);
                listInfoPoteau[i].RemoveAt(index);
            }
            if (heightRangeeList.Count > 0)
            {
                listInfoPoteau[heightRangeeList.Count].RemoveAt(index);
            }
            updatePanel(true);
        }

        /// <summary>
        /// True when the column holds at least one tec cell.
        /// </summary>
        private bool isTecWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                if (listInfoMaille[j][index].isTec)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// True when a cell of the column carries a top or bottom frame.
        /// </summary>
        private bool isCadreTopBottom(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                if (listInfoMaille[j][index].IsCadreTop || listInfoMaille[j][index].IsCadreBottom)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// True when the column holds at least one liaison cell.
        /// </summary>
        private bool isLiaisonWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                if (listInfoMaille[j][index].isLiaison)
                {
                    value = true;
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// Column version of isConsoleHeight.
        /// </summary>
        private bool isConsoleWidth(int index)
        {
            bool value = false;
            for (int j = 0; j < heightRangeeList.Count; ++j)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    bool ext = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsConsole(iMaille.tMaille[7]);
                    bool inter = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsConsole(iMaille.tMaille[3]);
                    if (ext || inter)
                    {
                        value = true;
                        break;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Column version of isConsolePossibleHeight, testing the columns on either side.
        /// </summary>
        private bool isConsolePossibleWidth(int index)
        {
            bool value = true;
            if (index == 0 || index == widthRangeeList.Count - 1)
            {
                value = true;
            }
            else
            {
                bool vide1 = true;
                bool vide2 = true;
                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    if ((!listInfoMaille[j][index - 1].isVide && !listInfoMaille[j][index - 1].isMur) == true)
                    {
                        vide1 = false;
                        break;
                    }
                }
                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    if ((!listInfoMaille[j][index + 1].isVide && !listInfoMaille[j][index + 1].isMur) == true)
                    {
                        vide2 = false;
                        break;
                    }
                }
                value = vide1 ^ vide2;
            }
            return value;
        }

        /// <summary>
        /// Inserts a new column at the clicked boundary with the default tec length. Next to an
        /// extension column the new one becomes a 35 cm extension as well; at index 0 the column on
        /// the right is checked instead of the one on the left. Each new cell is then configured
        /// from its left and right neighbours.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            Control pbMore = (Control)sender;
            // The clicked control's list index is the boundary index, since updateControlWidth
            // placed the controls in list order.
            int index = widthPbMore.IndexOf(pbMore);
            int value = 0;
            if (index < 0)
            {
                return;
            }
            value = (int)cbb_LongueurTec.SelectedValue;
            insertWidthLabelMaille(index, value);
            insertWidthControlPoteau(index);
            insertWidthControlMaille(index);
            if (index > 0)
            {
                if (widthRangeeList[index - 1].isExtension)
                {
                    widthRangeeList[index].isExtension = true;
                    widthRangeeList[index].cmDimension = 35;
                }
            }
            else if (index < widthRangeeList.Count - 1)
            {
                if (widthRangeeList[index + 1].isExtension)
                {
                    widthRangeeList[index].isExtension = true;
                    widthRangeeList[index].cmDimension = 35;
                }
            }
            int hCount = heightRangeeList.Count;
            for (int i = 0; i < hCount; i++)
            {
                InfoMaille iMaillePrec = null;
                InfoMaille iMailleSuiv = null;
                InfoMaille iMaille = listInfoMaille[i][index];
                if (index > 0)
                {
                    iMaillePrec = listInfoMaille[i][index - 1];
                }
                if (index < widthRangeeList.Count - 1)
                {
                    iMailleSuiv = listInfoMaille[i][index + 1];
                }
                // The cell counts as an extension or console when either its column or its row is
                // one. The last argument is false for a column insert and true for a row insert.
                iMaille.paramInsertMaille(iMaillePrec, iMailleSuiv, (widthRangeeList[index].isExtension || heightRangeeList[i].isExtension), (widthRangeeList[index].isConsole || heightRangeeList[i].isConsole), cb_Platelage.Checked, false);
            }
            // One more + control keeps the count at cols+1.
            insertWidthPbMore(widthPbMore.Count);
            updatePanel(true);
        }

        /// <summary>
        /// At least one column always remains.
        /// </summary>
        private void bt_lessPanelWidth_Click(object sender, EventArgs e)
        {
            if (widthRangeeList.Count <= 1)
            {
                return;
            }
            Control pbLess = (Control)sender;
            int index = widthRangeeList.IndexOf((InfoRangee)pbLess.Tag);
            if (index >= 0)
            {
                verifiedRmWidthControls(index);
            }
        }

        /// <summary>
        /// Left and right clicks open the same size menu for this column.
        /// </summary>
        private void labelMailleWidth_Click(object sender, EventArgs e)
        {
            Control lblRangee = (Control)sender;
            InfoRangee iRangee = (InfoRangee)lblRangee.Tag;
            MouseEventArgs me = (MouseEventArgs)e;
            if (me.Button == MouseButtons.Left)
            {
                showContextMenuDimensionWidth(iRangee);
            }
            else if (me.Button == MouseButtons.Right)
            {
                showContextMenuDimensionWidth(iRangee);
            }
        }

        /// <summary>
        /// Row version of bt_morePanelWidth_Click, using the default tec width.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            Control pbMore = (Control)sender;
            int index = heightPbMore.IndexOf(pbMore);
            int value = 0;
            if (index < 0)
            {
                return;
            }
            value = (int)cbb_LargeurTec.SelectedValue;
            insertHeightLabelMaille(index, value);
            insertHeightControlPoteau(index);
            insertHeightControlMaille(index);
            if (index > 0)
            {
                if (heightRangeeList[index - 1].isExtension)
                {
                    heightRangeeList[index].isExtension = true;
                    heightRangeeList[index].cmDimension = 35;
                }
            }
            else if (index < heightRangeeList.Count - 1)
            {
                if (heightRangeeList[index + 1].isExtension)
                {
                    heightRangeeList[index].isExtension = true;
                    heightRangeeList[index].cmDimension = 35;
                }
            }
            int wCount = widthRangeeList.Count;
            for (int i = 0; i < wCount; i++)
            {
                InfoMaille iMaillePrec = null;
                InfoMaille iMailleSuiv = null;
                InfoMaille iMaille = listInfoMaille[index][i];
                if (index > 0)
                {
                    iMaillePrec = listInfoMaille[index - 1][i];
                }
                if (index < heightRangeeList.Count - 1)
                {
                    iMailleSuiv = listInfoMaille[index + 1][i];
                }
                iMaille.paramInsertMaille(iMaillePrec, iMailleSuiv, (heightRangeeList[index].isExtension || widthRangeeList[i].isExtension), (heightRangeeList[index].isConsole || widthRangeeList[i].isConsole), cb_Platelage.Checked, true);
            }
            insertHeightPbMore(heightPbMore.Count);
            updatePanel(true);
        }

        /// <summary>
        /// At least one row always remains.
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            if (heightRangeeList.Count <= 1)
            {
                return;
            }
            Control pbLess = (Control)sender;
            int index = heightRangeeList.IndexOf((InfoRangee)pbLess.Tag);
            if (index >= 0)
            {
                verifiedRmHeightControls(index);
            }
        }

        /// <summary>
        /// Left and right clicks open the same size menu for this row.
        /// </summary>
        private void labelMailleHeight_Click(object sender, EventArgs e)
        {
            Control lblRangee = (Control)sender;
            InfoRangee iRangee = (InfoRangee)lblRangee.Tag;
            MouseEventArgs me = (MouseEventArgs)e;
            if (me.Button == MouseButtons.Left)
            {
                showContextMenuDimensionHeight(iRangee);
            }
            else if (me.Button == MouseButtons.Right)
            {
                showContextMenuDimensionHeight(iRangee);
            }
        }

        /// <summary>
        /// Draws the items laid out by the last updatePanel, in list order, with the pens that
        /// updatePanel created.
        /// </summary>
        private void panelStruct_Paint(object sender, PaintEventArgs e)
        {
            Graphics graphics = e.Graphics;
            foreach (IGraphControl iGraphControl in lGraphControl)
            {
                iGraphControl.draw(graphics);
            }
        }

        /// <summary>
        /// Volume mode only. A right click opens the cell menu, with entries filtered for the
        /// clicked cell. A left click on a non-wall cell toggles between void and tower:
        /// ajouterTourechaf on a void cell, ajouterVide otherwise. The panel is redrawn only when
        /// the change was applied.
        /// </summary>
        private void panelStruct_MouseClick(object sender, MouseEventArgs e)
        {
            if (!rb_ModeVolume.Checked)
            {
                return;
            }
            IGraphControl iGraphControl = getMailleClick(e);
            if (iGraphControl is InfoMaille)
            {
                InfoMaille iMaille = (InfoMaille)iGraphControl;
                if (e.Button == MouseButtons.Right)
                {
                    contextMenuStripMaille.Show(Control.MousePosition.X, Control.MousePosition.Y);
                    // Stored for the menu handlers, which run after this method has returned.
                    currentMaille = iMaille;
                    ajouterPlancherToolStripMenuItem.Visible = cb_Platelage.Checked && (iMaille.isLiaison || iMaille.isExtension);
                    toolStripSeparator2.Visible = cb_Platelage.Checked && (iMaille.isLiaison || iMaille.isExtension);
                    // Floor rotation is hidden for a liaison with floor that is 70 cm or less on
                    // one side; otherwise it is shown only for cells that have a floor.
                    if (iMaille.isLiaison && (iMaille.rWidth.cmDimension <= 70 || iMaille.rHeight.cmDimension <= 70) && iMaille.isPlancher)
                    {
                        rotationPlancherToolStripMenuItem.Visible = false;
                    }
                    else
                    {
                        rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                    }
                    // The floor toggle is finally shown whenever isPlancherPossible allows it,
                    // overriding the visibility set two lines above.
                    if (iMaille.isPlancherPossible())
                    {
                        ajouterPlancherToolStripMenuItem.Visible = true;
                        toolStripSeparator2.Visible = true;
                    }
                    else
                    {
                        ajouterPlancherToolStripMenuItem.Visible = false;
                        toolStripSeparator2.Visible = false;
                    }
                    // The caption depends on whether the cell already has a floor.
                    string texte = maRM.GetString("SupprimerStructureVide");
                    if (iMaille.isPlancher)
                    {
                        texte = maRM.GetString("AjouterStructureVide");
                    }
                    ajouterPlancherToolStripMenuItem.Text = texte;
                }
                else if (e.Button == MouseButtons.Left && !iMaille.isMur)
                {
                    if (iMaille.isVide)
                    {
                        if (iMaille.ajouterTourechaf())
                        {
                            updatePanel(true);
                        }
                    }
                    else if (iMaille.ajouterVide())
                    {
                        updatePanel(true);
                    }
                }
            }
        }

        /// <summary>
        /// Volume mode only. A left double-click turns a wall cell back into a tower cell and any
        /// other cell into a wall, when the cell accepts the change.
        /// </summary>
        private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (!rb_ModeVolume.Checked)
            {
                return;
            }
            if (e.Button == MouseButtons.Left)
            {
                IGraphControl iGraphControl = getMailleClick(e);
                if (iGraphControl is InfoMaille)
                {
                    InfoMaille iMaille = (InfoMaille)iGraphControl;
                    if (iMaille.isMur)
                    {
                        if (iMaille.ajouterTourechaf())
                        {
                            updatePanel(true);
                        }
                    }
                    else if (iMaille.ajouterMur())
                    {
                        updatePanel(true);
                    }
                }
            }
        }

        /// <summary>
        /// Flips the floor direction of the right-clicked cell and redraws with majPlancher false,
        /// so the automatic pass does not undo the choice.
        /// </summary>
        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the floor of the right-clicked cell, again without reassigning floor directions.
        /// </summary>
        private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            iMaille.isPlancher = !iMaille.isPlancher;
            updatePanel(false);
        }

        private void ajouterVideToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentMaille.ajouterVide())
            {
                updatePanel(true);
            }
        }

        private void ajouterMurToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentMaille.ajouterMur())
            {
                updatePanel(true);
            }
        }

        /// <summary>
        /// Adds a liaison only when the cell allows one and its size fits; otherwise shows a
        /// message. The panel is redrawn either way.
        /// </summary>
        private void ajouterLiaisonToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentMaille.isLiaisonPossible() && currentMaille.isLiaisonDimensionPossible())
            {
                currentMaille.addLiaison(cb_Platelage.Checked);
            }
            else
            {
                showMsgLiaisonImpossible();
            }
            updatePanel(true);
        }

        private void ajouterTourechafToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentMaille.ajouterTourechaf())
            {
                updatePanel(true);
            }
        }

        /// <summary>
        /// After a console rangee changes, every cell along it gets a floor exactly when
        /// isPlancherPossible allows one.
        /// </summary>
        private void majPlancherConsole()
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][index].isPlancher = listInfoMaille[i][index].isPlancherPossible();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[index][j].isPlancher = listInfoMaille[index][j].isPlancherPossible();
                }
            }
        }

        /// <summary>
        /// Applies the size stored in the clicked item's Tag to the rangee that opened the menu.
        /// Console rangees also refresh their floors.
        /// </summary>
        private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            int cmDim = (int)((ToolStripMenuItem)sender).Tag;
            currentRangee.cmDimension = cmDim;
            if (currentRangee.isConsole)
            {
                majPlancherConsole();
            }
            updatePanel(true);
        }

        /// <summary>
        /// Each keystroke restarts the one-second timer, so only the last value is applied.
        /// </summary>
        private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            timerUserDim.Start();
        }

        /// <summary>
        /// Applies the typed size once typing pauses; text that is not a number is ignored. A value
        /// below 35 is replaced by "35", which raises TextChanged again, so 35 cm is applied one
        /// second later. Example: typing 20 shows 35 after one second and sets 35 cm after two.
        /// </summary>
        private void timerUserDim_Tick(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            int cmDim;
            if (int.TryParse(contextMenuUserDim.Text, out cmDim))
            {
                if (cmDim < 35)
                {
                    contextMenuUserDim.Text = "35";
                }
                else
                {
                    currentRangee.cmDimension = cmDim;
                    updatePanel(true);
                }
            }
        }

        /// <summary>
        /// Turns the current column or row back into tec cells.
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
        /// Turns a whole column or row into liaison cells. This needs at least one cell that
        /// accepts a liaison, no tec cell already next to a liaison, an allowed size, and a
        /// position that is neither first nor last. Otherwise a message is shown.
        /// </summary>
        private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (isLiaisonPossibleWidth(index) && isAttNotLiaisonWidth(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && index > 0 && index < widthRangeeList.Count - 1)
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        listInfoMaille[i][index].addLiaison(cb_Platelage.Checked);
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (isLiaisonPossibleHeight(index) && isAttNotLiaisonHeight(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && index > 0 && index < heightRangeeList.Count - 1)
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int j = 0; j < widthRangeeList.Count; j++)
                    {
                        listInfoMaille[index][j].addLiaison(cb_Platelage.Checked);
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// Empties a whole column or row, clearing its extension and console flags, unless a tec
        /// cell in it touches a liaison.
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonWidth(index))
                {
                    showMsgIsLiaison();
                }
                else
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        listInfoMaille[i][index].isVide = true;
                    }
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonHeight(index))
                {
                    showMsgIsLiaison();
                }
                else
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int j = 0; j < widthRangeeList.Count; j++)
                    {
                        listInfoMaille[index][j].isVide = true;
                    }
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// Turns a whole column or row into wall cells under the same liaison rule as voids.
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonWidth(index))
                {
                    showMsgIsLiaison();
                }
                else
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        listInfoMaille[i][index].isMur = true;
                    }
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonHeight(index))
                {
                    showMsgIsLiaison();
                }
                else
                {
                    currentRangee.isExtension = false;
                    currentRangee.isConsole = false;
                    for (int j = 0; j < widthRangeeList.Count; j++)
                    {
                        listInfoMaille[index][j].isMur = true;
                    }
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// Shared by the two extension items; the clicked item's Name decides whether diagonals are
        /// added. When an extension is allowed, the rangee becomes a 35 cm extension; when it is
        /// not, nothing happens and no message is shown.
        /// </summary>
        private void ajouterExtensionRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            bool isDiag = ((ToolStripMenuItem)sender).Name == "extensionAvecDiagonaleToolStripMenuItem";
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (isExtensionPossibleWidth(index))
                {
                    currentRangee.isConsole = false;
                    currentRangee.isExtension = true;
                    currentRangee.isDiagExtension = isDiag;
                    currentRangee.cmDimension = 35;
                    paramModifExtWidth(currentRangee, isDiag);
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (isExtensionPossibleHeight(index))
                {
                    currentRangee.isConsole = false;
                    currentRangee.isExtension = true;
                    currentRangee.isDiagExtension = isDiag;
                    currentRangee.cmDimension = 35;
                    paramModifExtHeight(currentRangee, isDiag);
                }
            }
        }

        /// <summary>
        /// Converts a column or row into consoles where its cells allow them. The rangee becomes a
        /// 70 cm console only when at least one cell became a console, and floors along it are
        /// refreshed afterwards.
        /// </summary>
        private void ajouterConsoleRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            int nbConsoles = 0;
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonWidth(index))
                {
                    showMsgIsLiaison();
                }
                else if (!isConsolePossibleWidth(index))
                {
                    showMsgConsoleImpossible();
                }
                else
                {
                    paramModifConsoleWidth(currentRangee, ref nbConsoles);
                    if (nbConsoles > 0)
                    {
                        currentRangee.isExtension = false;
                        currentRangee.isConsole = true;
                        currentRangee.cmDimension = 70;
                    }
                    updatePanel(true);
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (!isAttNotLiaisonHeight(index))
                {
                    showMsgIsLiaison();
                }
                else if (!isConsolePossibleHeight(index))
                {
                    showMsgConsoleImpossible();
                }
                else
                {
                    paramModifConsoleHeight(currentRangee, ref nbConsoles);
                    if (nbConsoles > 0)
                    {
                        currentRangee.isExtension = false;
                        currentRangee.isConsole = true;
                        currentRangee.cmDimension = 70;
                    }
                    updatePanel(true);
                }
            }
            majPlancherConsole();
        }

        /// <summary>
        /// Every Resize restarts timerResize, so the layout runs once after the resizing settles.
        /// </summary>
        private void FM_Volume_Resize(object sender, EventArgs e)
        {
            timerResize.Start();
        }

        /// <summary>
        /// Redraws at the new size without reassigning floor directions.
        /// </summary>
        private void timerResize_Tick(object sender, EventArgs e)
        {
            timerResize.Stop();
            updatePanel(false);
        }

        /// <summary>
        /// Closes the jack window opened through iHauteur when the form closes.
        /// </summary>
        private void FM_TaldaNor_FormClosed(object sender, FormClosedEventArgs e)
        {
            iHauteur.closeFMVerins();
        }

        /// <summary>
        /// Shows the volume panel when this mode is selected and recalculates heights.
        /// </summary>
        private void rb_ModeVolume_CheckedChanged(object sender, EventArgs e)
        {
            colorMode(rb_ModeVolume);
            panelVolume.Visible = rb_ModeVolume.Checked;
            iHauteur.calculerHauteur();
        }

        /// <summary>
        /// Selecting clavetage shows its control and replaces the grid with a single 1.5 m × 1.5 m
        /// layout.
        /// </summary>
        private void rb_ModeClavetage_CheckedChanged(object sender, EventArgs e)
        {
            colorMode(rb_ModeClavetage);
            uC_Clavetage.Visible = rb_ModeClavetage.Checked;
            iHauteur.calculerHauteur();
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// Selecting roulant also replaces the grid with a 1.5 m × 1.5 m layout.
        /// </summary>
        private void rb_ModeRoulant_CheckedChanged(object sender, EventArgs e)
        {
            colorMode(rb_ModeRoulant);
            uC_Roulant.Visible = rb_ModeRoulant.Checked;
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// Highlights the selected mode button and resets the others to white.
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

        private void rb_ModeVolume_MouseEnter(object sender, EventArgs e)
        {
            expandMode(rb_ModeVolume, imgVolume);
        }

        private void rb_ModeVolume_MouseLeave(object sender, EventArgs e)
        {
            collapseMode(rb_ModeVolume, maRM.GetString("Volume"));
        }

        private void rb_ModeClavetage_MouseEnter(object sender, EventArgs e)
        {
            expandMode(rb_ModeClavetage, imgClavetage);
        }

        private void rb_ModeClavetage_MouseLeave(object sender, EventArgs e)
        {
            collapseMode(rb_ModeClavetage, maRM.GetString("Clavetage"));
        }

        private void rb_ModeRoulant_MouseEnter(object sender, EventArgs e)
        {
            expandMode(rb_ModeRoulant, imgRoulant);
        }

        private void rb_ModeRoulant_MouseLeave(object sender, EventArgs e)
        {
            collapseMode(rb_ModeRoulant, maRM.GetString("Roulant"));
        }

        /// <summary>
        /// Hover state: the button shows the mode image at 128 px high instead of its text.
        /// </summary>
        private void expandMode(ButtonBase bt, Image image)
        {
            bt.Image = image;
            bt.Text = null;
            bt.Height = 128;
        }

        /// <summary>
        /// Normal state: the button shows the translated mode name at 32 px high.
        /// </summary>
        private void collapseMode(ButtonBase bt, string nom)
        {
            bt.Image = null;
            bt.Text = nom;
            bt.Height = 32;
        }

        /// <summary>
        /// Checks the fork height against the allowed ranges and shows warnings. It then rebuilds
        /// uneStructure from the form and closes with DialogResult.OK. Floor and moise errors only
        /// warn and do not stop the save; out-of-range heights do.
        /// </summary>
        private void bt_Valider_Click(object sender, EventArgs e)
        {
            if (!isVolume)
            {
                return;
            }
            if (!uneStructure.isMiniTour)
            {
                // Outside roulant mode, the fork height must lie between hauteurMin and
                // hauteurMax.
                if (!rb_ModeRoulant.Checked && (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax))
                {
                    MessageBox.Show(string.Format("La hauteur fond de fourche doit être supérieure à {0}m et inférieur à {1}m pour {2} niveau(x) de cadre.", iHauteur.hauteurMin, iHauteur.hauteurMax, iHauteur.nbNiv), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    uC_HauteurFF.focusHauteur();
                    return;
                }
            }
            else
            {
                // A mini tower accepts 0.47 m to 0.69 m, or the range between
                // getHauteurMinMiniTour and getHauteurMaxMiniTour rounded to 2 decimals. Example:
                // 0.60 m passes at once, while 0.80 m must reach the rounded lower bound of the
                // second range.
                if (iHauteur.hauteurFF < 0.47m
                    || (iHauteur.hauteurFF > 0.69m && iHauteur.hauteurFF < Math.Round((decimal)iHauteur.getHauteurMinMiniTour(), 2))
                    || iHauteur.hauteurFF > Math.Round((decimal)iHauteur.getHauteurMaxMiniTour(), 2))
                {
                    MessageBox.Show("La hauteur d'une tour petite hauteur doit être comprise entre 0.47 m et 0.69 m ou entre " + Math.Round(iHauteur.getHauteurMinMiniTour(), 2).ToString() + " m et " + Math.Round(iHauteur.getHauteurMaxMiniTour(), 2).ToString() + " m", maRM.GetString("ErreurTitreHauteurMinitour"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    uC_HauteurFF.focusHauteur();
                    return;
                }
                // Applies the jack and level choice that matches the accepted height before the
                // save.
                setMiniTour();
                iHauteur.calculerHauteur();
            }
            // Above 6 m a stability notice is shown, but the save goes on.
            if (iHauteur.hauteurFF > 6)
            {
                MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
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
            if (uneStructure.structure != null)
            {
                // The old structure is cleared before EnregistrementStructure replaces it.
                uneStructure.structure.clear();
            }
            EnregistrementStructure();
            // Both overall sizes are reset to 0 after saving.
            uneStructure.LongueurStructure = 0f;
            uneStructure.LargeurStructure = 0f;
            iHauteur.closeFMVerins();
            // Setting DialogResult closes the form when it is shown as a modal dialog.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// The button's DialogResult.Cancel, set when the controls are built, closes the dialog
        /// without saving.
        /// </summary>
        private void bt_Annuler_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Builds a layout from the typed length and width.
        /// </summary>
        private void bt_start_Click(object sender, EventArgs e)
        {
            construireStructureAuto();
        }

        /// <summary>
        /// Preset: one 1.5 m × 1.5 m bay.
        /// </summary>
        private void panelImgAuto4p_Click(object sender, EventArgs e)
        {
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// Preset: 3 m by 1.5 m.
        /// </summary>
        private void panelImgAuto6p_Click(object sender, EventArgs e)
        {
            construireStructureAuto(3m, 1.5m);
        }

        /// <summary>
        /// Enter in any automatic-layout field builds the layout.
        /// </summary>
        private void groupBoxAuto_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                construireStructureAuto();
            }
        }

        /// <summary>
        /// Selects the whole value on entry so that typing replaces it.
        /// </summary>
        private void numeric_Enter(object sender, EventArgs e)
        {
            NumericUpDown numeric = (NumericUpDown)sender;
            numeric.Select(0, numeric.Text.Length);
        }

        /// <summary>
        /// A typed period is turned into a comma before the control sees it.
        /// </summary>
        private void numericWidth_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }

        private void numericHeight_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }

        /// <summary>
        /// Enables the GC type with platelage and adjusts the offset list. Platelage on removes 0 m
        /// and 1 m, first moving a smaller selection up to 2 m. Platelage off restores them and
        /// maps a 2 m selection back to 0 m. Floors are then reset by majPlancherLiaison and the
        /// grid redrawn.
        /// </summary>
        private void cb_platelage_CheckedChanged(object sender, EventArgs e)
        {
            cbb_TypeGC.Enabled = cb_Platelage.Checked;
            // The first entry is 0 m exactly when the two low offsets are present, so this test
            // shows whether they have already been removed.
            bool zeroPresent = ((KeyValuePair<string, int>)bsDecHaut[0]).Value == 0;
            if (cb_Platelage.Checked && zeroPresent)
            {
                if ((int)cbb_DecHautLiaison.SelectedValue < 2)
                {
                    cbb_DecHautLiaison.SelectedValue = 2;
                }
                bsDecHaut.RemoveAt(0);
                // Removing index 0 twice drops the 0 m entry and then the 1 m entry.
                bsDecHaut.RemoveAt(0);
            }
            else if (!cb_Platelage.Checked && !zeroPresent)
            {
                int ancienneValeur = (int)cbb_DecHautLiaison.SelectedValue;
                bsDecHaut.Insert(0, new KeyValuePair<string, int>("1 m", 1));
                bsDecHaut.Insert(0, new KeyValuePair<string, int>("0 m", 0));
                // Example: 2 m with platelage on becomes 0 m once platelage is off; any other
                // value stays selected.
                cbb_DecHautLiaison.SelectedValue = ancienneValeur == 2 ? 0 : ancienneValeur;
            }
            majPlancherLiaison();
            updatePanel(true);
        }

        /// <summary>
        /// Fires for both radio buttons. Only the switch to automatic floors redraws with
        /// recomputed directions; switching to manual keeps the current ones.
        /// </summary>
        private void rb_plancher_CheckedChanged(object sender, EventArgs e)
        {
            if (rb_plancherAuto.Checked)
            {
                updatePanel(true);
            }
        }

        /// <summary>
        /// The null check covers the calls made when InitialisationComboBox binds the data before
        /// iLiaison exists.
        /// </summary>
        private void cbb_DecHautLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.DecHaut = (int)cbb_DecHautLiaison.SelectedValue;
            }
        }

        /// <summary>
        /// Stores the selected index (0 or 1), not the height in metres.
        /// </summary>
        private void cbb_HauteurLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.Height = cbb_HauteurLiaison.SelectedIndex;
            }
        }

        private void cbb_PitchLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.Pitch = (int)cbb_PitchLiaison.SelectedValue;
            }
        }

        /// <summary>
        /// Changing the lower-liaison option changes what majAutoMaille and verifMoise receive, so
        /// the grid is rebuilt.
        /// </summary>
        private void cb_liaisonInf_CheckedChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.IsLiaisonInf = cb_liaisonInf.Checked;
            }
            updatePanel(true);
        }

        /// <summary>
        /// Each height change restarts the one-second timer.
        /// </summary>
        private void uC_HauteurFF_HauteurChanged(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            timerHauteur.Start();
        }

        /// <summary>
        /// Applies a height edit once typing pauses. Mini towers first pick their jacks, the height
        /// is copied into iHauteur and recalculated, and platelage is adjusted when the level count
        /// crosses 3 or 4. The trapdoor option and the liaison box are updated and the panel
        /// redrawn without reassigning floors.
        /// </summary>
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            if (uneStructure.isMiniTour)
            {
                setMiniTour();
            }
            iHauteur.hauteurFF = uC_HauteurFF.Hauteur;
            iHauteur.calculerHauteur();
            // Compares the level count shown by uC_HauteurFF with the newly calculated one in
            // iHauteur. Dropping below 4 turns platelage off, rising above 3 turns it on, and each
            // change runs cb_platelage_CheckedChanged.
            if (uC_HauteurFF.NbNiv == 4 && iHauteur.nbNiv < uC_HauteurFF.NbNiv)
            {
                cb_Platelage.Checked = false;
            }
            else if (uC_HauteurFF.NbNiv == 3 && iHauteur.nbNiv > uC_HauteurFF.NbNiv)
            {
                cb_Platelage.Checked = true;
            }
            modifyCB_PlancherTrappe();
            // Recalculated after the platelage and trapdoor updates above.
            iHauteur.calculerHauteur();
            majGroupBoxLiaison();
            updatePanel(false);
        }

        /// <summary>
        /// The trapdoor option is offered only for at most one level and not in the isNiv50 case.
        /// </summary>
        private void modifyCB_PlancherTrappe()
        {
            cb_plancherTrappe.Visible = (uC_HauteurFF.NbNiv <= 1 && !iHauteur.isNiv50);
        }

        /// <summary>
        /// Opens a separate, non-modal information window about liaisons.
        /// </summary>
        private void pb_infoLiaison_Click(object sender, EventArgs e)
        {
            FM_InfoLiaison fmInfoLiaison = new FM_InfoLiaison();
            fmInfoLiaison.Show();
        }

        /// <summary>
        /// Redraws with recomputed floor directions.
        /// </summary>
        private void rb_Console_CheckedChanged(object sender, EventArgs e)
        {
            updatePanel(true);
        }

        /// <summary>
        /// Adds the top wall bar if absent and removes it otherwise. The redraw keeps floor
        /// directions.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            if (controlMurTop == null)
            {
                controlMurTop = addControlMur();
            }
            else
            {
                panelStruct.Controls.Remove(controlMurTop);
                controlMurTop = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the bottom wall bar like the top one.
        /// </summary>
        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            if (controlMurBottom == null)
            {
                controlMurBottom = addControlMur();
            }
            else
            {
                panelStruct.Controls.Remove(controlMurBottom);
                controlMurBottom = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the left wall bar.
        /// </summary>
        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            if (controlMurLeft == null)
            {
                controlMurLeft = addControlMur();
            }
            else
            {
                panelStruct.Controls.Remove(controlMurLeft);
                controlMurLeft = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the right wall bar.
        /// </summary>
        private void pictureBoxMurDroite_Click(object sender, EventArgs e)
        {
            if (controlMurRight == null)
            {
                controlMurRight = addControlMur();
            }
            else
            {
                panelStruct.Controls.Remove(controlMurRight);
                controlMurRight = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Clavetage preset without beams: one 1.5 m × 1.5 m bay.
        /// </summary>
        private void uC_Clavetage_Auto0pClick(object sender, EventArgs e)
        {
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// Clavetage preset: three columns of 150, 70 and 150 cm over one 150 cm row, with the
        /// middle cell marked isPoutre and isPoteau. removeAllPan also removes the wall bars from
        /// panelStruct, so the existing ones are added back before the grid is rebuilt.
        /// </summary>
        private void uC_Clavetage_Auto2pClick(object sender, EventArgs e)
        {
            removeAllPan();
            if (controlMurTop != null)
            {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null)
            {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null)
            {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null)
            {
                panelStruct.Controls.Add(controlMurRight);
            }
            try
            {
                // The columns are added while no row exists, so their post and cell inserts do
                // nothing yet.
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                addWidthControls(70);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                // The row then gets 4 posts and 3 cells, and the second post insert adds the
                // bottom post row.
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                insertHeightControlPoteau(0);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][1].isPoutre = true;
                    listInfoMaille[i][1].isPoteau = true;
                }
            }
            catch (Exception ex)
            {
                NoemiError erreur = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                erreur.ShowError();
                erreur.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        /// <summary>
        /// Clavetage preset: a 3×3 grid of 150/70/150 cm in both directions. The middle row and
        /// column are isPoutre and the centre cell isPoteau.
        /// </summary>
        private void uC_Clavetage_Auto4pClick(object sender, EventArgs e)
        {
            removeAllPan();
            if (controlMurTop != null)
            {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null)
            {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null)
            {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null)
            {
                panelStruct.Controls.Add(controlMurRight);
            }
            try
            {
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                addWidthControls(70);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count - 1);
                insertWidthControlMaille(widthRangeeList.Count - 1);
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                addHeightControls(0, 70);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                insertHeightControlPoteau(0);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][1].isPoutre = true;
                }
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[1][j].isPoutre = true;
                }
                // The centre cell was marked isPoutre by both loops; it is set to isPoteau and its
                // isPoutre flag is cleared.
                listInfoMaille[1][1].isPoteau = true;
                listInfoMaille[1][1].isPoutre = false;
            }
            catch (Exception ex)
            {
                NoemiError erreur = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                erreur.ShowError();
                erreur.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        /// <summary>
        /// Roulant preset: one 1.5 m × 1.5 m bay.
        /// </summary>
        private void uC_Roulant_Auto4pClick(object sender, EventArgs e)
        {
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// Roulant preset: 3 m by 1.5 m.
        /// </summary>
        private void uC_Roulant_Auto6pClick(object sender, EventArgs e)
        {
            construireStructureAuto(3m, 1.5m);
        }

        /// <summary>
        /// Reads the size in metres from the two numeric fields. Values of 0 or less, or above 150
        /// m, are refused with a message.
        /// </summary>
        private void construireStructureAuto()
        {
            decimal width = numericWidth.Value;
            decimal height = numericHeight.Value;
            if (width <= 0 || height <= 0)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeInf"));
                return;
            }
            if (width > 150 || height > 150)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeSup"));
                return;
            }
            construireStructureAuto(width, height);
        }

        /// <summary>
        /// Clears the grid, adds the existing wall bars back, and splits each side into tower and
        /// liaison rangees with repTec using the default sizes. addPanelAuto then builds the grid.
        /// Public so that other components can request a layout.
        /// </summary>
        public void construireStructureAuto(decimal width, decimal height)
        {
            removeAllPan();
            if (controlMurTop != null)
            {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null)
            {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null)
            {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null)
            {
                panelStruct.Controls.Add(controlMurRight);
            }
            // The cast truncates to whole centimetres: 1.255 m becomes 125 cm.
            int cmWidth = (int)(width * 100);
            List<Tuple<bool, int>> repWidth = repTec(cmWidth, (int)cbb_LongueurTec.SelectedValue, (int)cbb_LongueurLiaison.SelectedValue);
            int cmHeight = (int)(height * 100);
            List<Tuple<bool, int>> repHeight = repTec(cmHeight, (int)cbb_LargeurTec.SelectedValue, (int)cbb_LargeurLiaison.SelectedValue);
            addPanelAuto(repWidth, repHeight);
        }

        /// <summary>
        /// Splits a length in cm into a list of (isTec, size) pairs: tower/liaison pairs while more
        /// than two towers' worth of length would remain, then two towers with a fitted liaison,
        /// two towers, or one tower. Example with 150 cm sizes: 900 gives T L T L T T and 600 gives
        /// T L T T. Lengths shorter than two towers give a single tower of the default size.
        /// </summary>
        private List<Tuple<bool, int>> repTec(decimal length, int cmDefTec, int cmDefLiais)
        {
            List<Tuple<bool, int>> listRep = new List<Tuple<bool, int>>();
            int cmCumul = 0;
            // Another tower/liaison pair is added while the remaining length minus that pair still
            // leaves room for two towers.
            while (length - cmCumul - (cmDefTec + cmDefLiais) >= cmDefTec * 2)
            {
                listRep.Add(Tuple.Create(true, cmDefTec));
                cmCumul += cmDefTec;
                listRep.Add(Tuple.Create(false, cmDefLiais));
                cmCumul += cmDefLiais;
            }
            decimal reste = length - cmCumul;
            // With room for two towers plus at least 35 cm, a liaison is placed between them,
            // sized to the entry just before the first cmLiaisonSizes value that exceeds the gap.
            // If no entry exceeds it, the size stays 35 cm.
            if (reste >= cmDefTec * 2 + 35)
            {
                int cmLiaison = 35;
                for (int i = 0; i < InfoStructureTec.cmLiaisonSizes.Length; i++)
                {
                    if (InfoStructureTec.cmLiaisonSizes[i] > reste - cmDefTec * 2)
                    {
                        cmLiaison = InfoStructureTec.cmLiaisonSizes[i - 1];
                        break;
                    }
                }
                listRep.Add(Tuple.Create(true, cmDefTec));
                if (cmLiaison >= 0)
                {
                    listRep.Add(Tuple.Create(false, cmLiaison));
                }
                listRep.Add(Tuple.Create(true, cmDefTec));
            }
            else if (reste >= cmDefTec * 2)
            {
                listRep.Add(Tuple.Create(true, cmDefTec));
                listRep.Add(Tuple.Create(true, cmDefTec));
            }
            else
            {
                listRep.Add(Tuple.Create(true, cmDefTec));
            }
            return listRep;
        }

        /// <summary>
        /// Builds the grid from the two repTec lists. The columns are created first, without rows,
        /// so their post and cell inserts do nothing. Each row then gets a post row and one cell
        /// per column, and the last row adds the bottom post row. Columns and rows whose pair is
        /// false become liaison cells, with a floor only when platelage is on.
        /// </summary>
        private void addPanelAuto(List<Tuple<bool, int>> width, List<Tuple<bool, int>> height)
        {
            try
            {
                for (int i = 0; i < width.Count; i++)
                {
                    int value = width[i].Item2;
                    addWidthControls(value);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }
                for (int i = 0; i < height.Count; i++)
                {
                    int value = height[i].Item2;
                    addHeightControls(value);
                    insertHeightControlPoteau(heightRangeeList.Count - 1);
                    insertHeightControlMaille(heightRangeeList.Count - 1);
                    if (i == height.Count - 1)
                    {
                        insertHeightControlPoteau(heightRangeeList.Count);
                    }
                }
                for (int j = 0; j < width.Count; j++)
                {
                    if (!width[j].Item1)
                    {
                        for (int i = 0; i < heightRangeeList.Count; i++)
                        {
                            // A liaison column marks every row of that column.
                            listInfoMaille[i][j].isLiaison = true;
                            listInfoMaille[i][j].isPlancher = cb_Platelage.Checked;
                        }
                    }
                }
                for (int i = 0; i < height.Count; i++)
                {
                    if (!height[i].Item1)
                    {
                        // A liaison row marks every cell of that row, including cells where it
                        // crosses a liaison column.
                        for (int j = 0; j < widthRangeeList.Count; j++)
                        {
                            listInfoMaille[i][j].isLiaison = true;
                            listInfoMaille[i][j].isPlancher = cb_Platelage.Checked;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError erreur = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                erreur.ShowError();
                erreur.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        /// <summary>
        /// Opens the size menu for a row with the sizes allowed for it. Extensions allow 35–70 cm
        /// and consoles 35–150 cm. Rows with tec cells or side frames allow 100–150 cm; other rows
        /// allow 35–300 cm. Free entry is offered only to rows without any liaison.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            int index = heightRangeeList.IndexOf(iRangee);
            if (index >= 0)
            {
                int min = 35;
                int max = 300;
                bool userDim = false;
                if (iRangee.isExtension)
                {
                    min = 35;
                    max = 70;
                }
                else if (iRangee.isConsole)
                {
                    min = 35;
                    max = 150;
                }
                else if (isTecHeight(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (isCadreLeftRight(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (!isLiaisonHeight(index))
                {
                    userDim = true;
                }
                majContextMenuDimension(iRangee.cmDimension, min, max, userDim);
                contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
                // Show does not block, so the current rangee is stored before any item can be
                // clicked.
                currentRangee = iRangee;
                currentRangeeIsWidth = false;
            }
        }

        /// <summary>
        /// Column version of showContextMenuDimensionHeight, testing tec cells and top or bottom
        /// frames in the column.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            int index = widthRangeeList.IndexOf(iRangee);
            if (index >= 0)
            {
                int min = 35;
                int max = 300;
                bool userDim = false;
                if (iRangee.isExtension)
                {
                    min = 35;
                    max = 70;
                }
                else if (iRangee.isConsole)
                {
                    min = 35;
                    max = 150;
                }
                else if (isTecWidth(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (isCadreTopBottom(index))
                {
                    min = 100;
                    max = 150;
                }
                else if (!isLiaisonWidth(index))
                {
                    userDim = true;
                }
                majContextMenuDimension(iRangee.cmDimension, min, max, userDim);
                contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = true;
            }
        }

        /// <summary>
        /// Turns a row back into tec cells. Extension and console rows first get the default width
        /// and lose those flags. If the size is allowed for tec, only cells in 100 or 150 cm
        /// columns change. Each such cell keeps or gains its tec, extension or console type from
        /// its column, or else is set from two neighbouring rows through paramModifTecMaille.
        /// Otherwise a message is shown.
        /// </summary>
        private void paramModifTecHeight(InfoRangee iRangee)
        {
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = (int)cbb_LargeurTec.SelectedValue;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int index = heightRangeeList.IndexOf(iRangee);
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[index][j];
                    InfoMaille iMaillePrec = null;
                    InfoMaille iMailleSuiv = null;
                    if (widthRangeeList[j].cmDimension == 100 || widthRangeeList[j].cmDimension == 150)
                    {
                        if (iMaille.isTec)
                        {
                            // An existing tec cell keeps that type and loses any liaison flag.
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (widthRangeeList[j].isExtension)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = widthRangeeList[j].isDiagExtension;
                        }
                        else if (widthRangeeList[j].isConsole)
                        {
                            // A console column only becomes a console cell when neither
                            // neighbouring row is a console row; otherwise the cell becomes void.
                            if ((index > 0 && heightRangeeList[index - 1].isConsole) || (index < heightRangeeList.Count - 1 && heightRangeeList[index + 1].isConsole))
                            {
                                iMaille.isVide = true;
                            }
                            else
                            {
                                iMaille.isConsole = true;
                            }
                        }
                        else if (index > 0 && index < heightRangeeList.Count - 1)
                        {
                            iMaillePrec = listInfoMaille[index - 1][j];
                            iMailleSuiv = listInfoMaille[index + 1][j];
                            iMaille.paramModifTecMaille(iMaillePrec, iMailleSuiv);
                        }
                        else if (index == 0 && index < heightRangeeList.Count - 2)
                        {
                            iMailleSuiv = listInfoMaille[index + 1][j];
                            InfoMaille iMaillePrec2 = listInfoMaille[index + 2][j];
                            iMaille.paramModifTecMaille(iMailleSuiv, iMaillePrec2);
                        }
                        else if (index > 1 && index == heightRangeeList.Count - 1)
                        {
                            iMaillePrec = listInfoMaille[index - 1][j];
                            InfoMaille iMailleSuiv2 = listInfoMaille[index - 2][j];
                            iMaille.paramModifTecMaille(iMaillePrec, iMailleSuiv2);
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
                updatePanel(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Column version of paramModifTecHeight, changing only cells in 100 or 150 cm rows.
        /// </summary>
        private void paramModifTecWidth(InfoRangee iRangee)
        {
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = (int)cbb_LongueurTec.SelectedValue;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int index = widthRangeeList.IndexOf(iRangee);
                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[j][index];
                    InfoMaille iMaillePrec = null;
                    InfoMaille iMailleSuiv = null;
                    if (heightRangeeList[j].cmDimension == 100 || heightRangeeList[j].cmDimension == 150)
                    {
                        if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (heightRangeeList[j].isExtension)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = heightRangeeList[j].isDiagExtension;
                        }
                        else if (heightRangeeList[j].isConsole)
                        {
                            if ((index > 0 && widthRangeeList[index - 1].isConsole) || (index < widthRangeeList.Count - 1 && widthRangeeList[index + 1].isConsole))
                            {
                                iMaille.isVide = true;
                            }
                            else
                            {
                                iMaille.isConsole = true;
                            }
                        }
                        else if (index > 0 && index < widthRangeeList.Count - 1)
                        {
                            iMaillePrec = listInfoMaille[j][index - 1];
                            iMailleSuiv = listInfoMaille[j][index + 1];
                            iMaille.paramModifTecMaille(iMaillePrec, iMailleSuiv);
                        }
                        else if (index == 0 && index < widthRangeeList.Count - 2)
                        {
                            iMailleSuiv = listInfoMaille[j][index + 1];
                            InfoMaille iMaillePrec2 = listInfoMaille[j][index + 2];
                            iMaille.paramModifTecMaille(iMailleSuiv, iMaillePrec2);
                        }
                        else if (index > 1 && index == widthRangeeList.Count - 1)
                        {
                            iMaillePrec = listInfoMaille[j][index - 1];
                            InfoMaille iMailleSuiv2 = listInfoMaille[j][index - 2];
                            iMaille.paramModifTecMaille(iMaillePrec, iMailleSuiv2);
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
                updatePanel(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Makes the row's cells extensions. Cells in console columns become void; tec cells become
        /// extensions directly. Other cells become extensions only when a cell next to them in the
        /// neighbouring rows is part of a tec structure, and void otherwise. Cells that are already
        /// extensions only take the new diagonal choice.
        /// </summary>
        private void paramModifExtHeight(InfoRangee iRangee, bool isDiag)
        {
            int index = heightRangeeList.IndexOf(iRangee);
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                InfoMaille iMailleSuiv = null;
                if (!iMaille.isExtension)
                {
                    if (widthRangeeList[j].isConsole)
                    {
                        iMaille.isVide = true;
                    }
                    else if (iMaille.isTec)
                    {
                        iMaille.isExtension = true;
                        iMaille.isDiagoExtension = isDiag;
                    }
                    else if (index > 0 && index < heightRangeeList.Count - 1)
                    {
                        InfoMaille iMaillePrec = listInfoMaille[index - 1][j];
                        iMailleSuiv = listInfoMaille[index + 1][j];
                        if ((iMaillePrec.isStructureTec || iMailleSuiv.isStructureTec))
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else if (index == 0 && index < heightRangeeList.Count - 1)
                    {
                        if (listInfoMaille[index + 1][j].isStructureTec)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else if (index > 0 && index == heightRangeeList.Count - 1)
                    {
                        if (listInfoMaille[index - 1][j].isStructureTec)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else
                    {
                        iMaille.isVide = true;
                    }
                }
                else
                {
                    iMaille.isDiagoExtension = isDiag;
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// Column version of paramModifExtHeight, looking at the columns to the left and right.
        /// </summary>
        private void paramModifExtWidth(InfoRangee iRangee, bool isDiag)
        {
            int index = widthRangeeList.IndexOf(iRangee);
            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                InfoMaille iMailleSuiv = null;
                if (!iMaille.isExtension)
                {
                    if (heightRangeeList[j].isConsole)
                    {
                        iMaille.isVide = true;
                    }
                    else if (iMaille.isTec)
                    {
                        iMaille.isExtension = true;
                        iMaille.isDiagoExtension = isDiag;
                    }
                    else if (index > 0 && index < widthRangeeList.Count - 1)
                    {
                        InfoMaille iMaillePrec = listInfoMaille[j][index - 1];
                        iMailleSuiv = listInfoMaille[j][index + 1];
                        if ((iMaillePrec.isStructureTec || iMailleSuiv.isStructureTec))
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else if (index == 0 && index < widthRangeeList.Count - 1)
                    {
                        if (listInfoMaille[j][index + 1].isStructureTec)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else if (index > 0 && index == widthRangeeList.Count - 1)
                    {
                        if (listInfoMaille[j][index - 1].isStructureTec)
                        {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                    else
                    {
                        iMaille.isVide = true;
                    }
                }
                else
                {
                    iMaille.isDiagoExtension = isDiag;
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// For each cell in the row, tries the four corner console forms and then a normal console.
        /// A cell that fits none becomes void unless it is tec. Every resulting console loses its
        /// floor and is counted in nbConsoles, which the caller uses to decide whether the row
        /// becomes a console row.
        /// </summary>
        private void paramModifConsoleHeight(InfoRangee iRangee, ref int nbConsoles)
        {
            int index = heightRangeeList.IndexOf(iRangee);
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                if (index > 0 || index < widthRangeeList.Count - 1)
                {
                    if (iMaille.isConsoleCoinHautGauche(false, true))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasGauche(false, true))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinHautDroite(false, true))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasDroite(false, true))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleNormalePossible(false, true))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (!iMaille.isTec)
                    {
                        iMaille.isVide = true;
                    }
                }
                if (iMaille.isConsole)
                {
                    iMaille.isPlancher = false;
                    nbConsoles++;
                }
            }
        }

        /// <summary>
        /// Column version of paramModifConsoleHeight, with the flag arguments swapped to (true,
        /// false).
        /// </summary>
        private void paramModifConsoleWidth(InfoRangee iRangee, ref int nbConsoles)
        {
            int index = widthRangeeList.IndexOf(iRangee);
            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                if (index > 0 || index < widthRangeeList.Count - 1)
                {
                    if (iMaille.isConsoleCoinHautGauche(true, false))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasGauche(true, false))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinHautDroite(true, false))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasDroite(true, false))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleNormalePossible(true, false))
                    {
                        iMaille.isConsole = true;
                    }
                    else if (!iMaille.isTec)
                    {
                        iMaille.isVide = true;
                    }
                }
                if (iMaille.isConsole)
                {
                    nbConsoles++;
                    iMaille.isPlancher = false;
                }
            }
        }

        /// <summary>
        /// Returns the eight neighbours clockwise from the upper-left: 0 upper-left, 1 above, 2
        /// upper-right, 3 right, 4 lower-right, 5 below, 6 lower-left, 7 left. Neighbours outside
        /// the grid stay null.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            int maxRowIndex = heightRangeeList.Count - 1;
            int maxColumnIndex = widthRangeeList.Count - 1;
            InfoMaille[] tMaille = new InfoMaille[8];
            if (i > 0 && j > 0)
            {
                tMaille[0] = listInfoMaille[i - 1][j - 1];
            }
            if (i > 0)
            {
                tMaille[1] = listInfoMaille[i - 1][j];
            }
            if (i > 0 && j < maxColumnIndex)
            {
                tMaille[2] = listInfoMaille[i - 1][j + 1];
            }
            if (j < maxColumnIndex)
            {
                tMaille[3] = listInfoMaille[i][j + 1];
            }
            if (i < maxRowIndex && j < maxColumnIndex)
            {
                tMaille[4] = listInfoMaille[i + 1][j + 1];
            }
            if (i < maxRowIndex)
            {
                tMaille[5] = listInfoMaille[i + 1][j];
            }
            if (i < maxRowIndex && j > 0)
            {
                tMaille[6] = listInfoMaille[i + 1][j - 1];
            }
            if (j > 0)
            {
                tMaille[7] = listInfoMaille[i][j - 1];
            }
            return tMaille;
        }

        /// <summary>
        /// Returns the four corner posts of cell (i, j) clockwise from the top-left. This relies on
        /// the (rows+1)×(cols+1) post grid.
        /// </summary>
        private InfoPoteau[] getPoteauMaille(int i, int j)
        {
            InfoPoteau[] tPoteau = { listInfoPoteau[i][j], listInfoPoteau[i][j + 1], listInfoPoteau[i + 1][j + 1], listInfoPoteau[i + 1][j] };
            return tPoteau;
        }

        /// <summary>
        /// Without platelage, liaison and extension cells lose their floor; every other cell gets
        /// one. With platelage every cell gets one.
        /// </summary>
        private void majPlancherLiaison()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (!cb_Platelage.Checked)
                    {
                        if (iMaille.isLiaison || iMaille.isExtension)
                        {
                            iMaille.isPlancher = false;
                            continue;
                        }
                    }
                    iMaille.isPlancher = true;
                }
            }
        }

        /// <summary>
        /// Visits every cell in row order. Cells of a tower lose their frames and entries and get
        /// their corner posts. Each tower found by majListTypeTour is then rebuilt with
        /// majAutoMaille. Automatic floor rotation applies to a tower's first cell only in
        /// automatic floor mode, when its rotation is not validated and majPlancher is true.
        /// </summary>
        private void majMailleTourIsolee(bool majPlancher)
        {
            int i = 0; int j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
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

            foreach (Tour4P tour4P in listTour4P)
            {
                InfoMaille iMaille = tour4P.iMaille;
                if (rb_plancherAuto.Checked && !iMaille.isRotationPlancherValidée && majPlancher)
                {
                    iMaille.majRotationPlancherTour4P();
                }
                iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
            foreach (Tour6P tour6P in listTour6P)
            {
                if (rb_plancherAuto.Checked && !tour6P.listIMaille[0].isRotationPlancherValidée && majPlancher)
                {
                    tour6P.listIMaille[0].majRotationPlancherTour6P();
                }
                foreach (InfoMaille iMaille in tour6P.listIMaille)
                {
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
            foreach (Tour9P tour9P in listTour9P)
            {
                if (rb_plancherAuto.Checked && !tour9P.listIMaille[0].isRotationPlancherValidée && majPlancher)
                {
                    tour9P.listIMaille[0].majRotationPlancherTour9P();
                }
                foreach (InfoMaille iMaille in tour9P.listIMaille)
                {
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
        }

        /// <summary>
        /// Resets every post, then clears frames and entries of all cells outside towers before
        /// rebuilding any of them. No rebuilt cell can then see stale flags from a neighbour. Each
        /// such cell then gets its corner posts and majAutoMaille in row order.
        /// </summary>
        private void majMaille()
        {
            rmPoteau();
            int i = 0; int j = 0;
            for (int ii = 0; ii < heightRangeeList.Count; ii++)
            {
                for (int jj = 0; jj < widthRangeeList.Count; jj++)
                {
                    InfoMaille iMaille = listInfoMaille[ii][jj];
                    if (!(iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P))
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
                }
            }
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                if (!(iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P))
                {
                    iMaille.tPoteau = getPoteauMaille(i, j);
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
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
        }

        /// <summary>
        /// Visits all (rows+1)×(cols+1) posts in row order and resets each one.
        /// </summary>
        private void rmPoteau()
        {
            int i = 0; int j = 0;
            while (i <= heightRangeeList.Count && j <= widthRangeeList.Count)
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
        /// Empties panelStruct, which also removes the wall bars, and disposes the labels, −
        /// controls and + controls. It then clears every rangee, control, cell and post list. The
        /// lists are cleared rather than replaced because configPlancher holds the same instances.
        /// </summary>
        private void removeAllPan()
        {
            panelStruct.Controls.Clear();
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
            foreach (var control in widthPbMore)
            {
                control.Dispose();
            }
            foreach (var control in heightPbMore)
            {
                control.Dispose();
            }
            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();
            foreach (List<InfoMaille> list in listInfoMaille)
            {
                list.Clear();
            }
            listInfoMaille.Clear();
            foreach (List<InfoPoteau> list in listInfoPoteau)
            {
                list.Clear();
            }
            listInfoPoteau.Clear();
        }

        /// <summary>
        /// Creates a gray wall bar on panelStruct; updatePanel sets its position and size.
        /// </summary>
        private Control addControlMur()
        {
            Control control = new Control();
            control.BackColor = Color.Gray;
            panelStruct.Controls.Add(control);
            return control;
        }

        /// <summary>
        /// Shows the length and width in metres and the surface from getSurface rounded to two
        /// decimals.
        /// </summary>
        public void majLl(float longueur, float largeur)
        {
            lb_LongueurEchafau.Text = longueur.ToString() + " m";
            lb_LargeurEchafau.Text = largeur.ToString() + " m";
            lb_SurfaceEchafau.Text = Math.Round(getSurface(), 2).ToString() + " m²";//m^2 était déja encodé en Ansi
        }

        /// <summary>
        /// Copies iLiaison into the liaison combos and checkbox. Their change handlers write the
        /// same values back into iLiaison, and the checkbox handler also redraws.
        /// </summary>
        private void majInfoLiaison()
        {
            cbb_DecHautLiaison.SelectedValue = iLiaison.DecHaut;
            cbb_HauteurLiaison.SelectedIndex = iLiaison.Height;
            cbb_PitchLiaison.SelectedValue = iLiaison.Pitch;
            cb_liaisonInf.Checked = iLiaison.IsLiaisonInf;
        }

        /// <summary>
        /// The lower-liaison option is shown only below four levels. The group box height is
        /// adjusted to end below the last visible control.
        /// </summary>
        private void majGroupBoxLiaison()
        {
            if (iHauteur.nbNiv < 4)
            {
                cb_liaisonInf.Visible = true;
                grpb_Liaison.Height = cb_liaisonInf.Bottom + 6;
            }
            else
            {
                cb_liaisonInf.Visible = false;
                grpb_Liaison.Height = cbb_PitchLiaison.Bottom + 10;
            }
        }

        /// <summary>
        /// Sums, in m², the areas of all cells that are neither void nor wall. Example: a 150×150
        /// cell and a 70×150 cell give 2.25 + 1.05 = 3.3 m².
        /// </summary>
        private float getSurface()
        {
            float Surface = 0;
            foreach (List<InfoMaille> listMaille in listInfoMaille)
            {
                foreach (InfoMaille iMaille in listMaille)
                {
                    if (!(iMaille.isVide || iMaille.isMur))
                    {
                        Surface += ((iMaille.rWidth.cmDimension / 100.0f) * (iMaille.rHeight.cmDimension / 100.0f));
                    }
                }
            }
            return Surface;
        }

        /// <summary>
        /// Returns the first drawn item under the point, or null. A post can be returned, so
        /// callers check for InfoMaille. List order puts each cell before the posts added at its
        /// corners.
        /// </summary>
        private IGraphControl getMailleClick(MouseEventArgs e)
        {
            IGraphControl iGraphMaille = null;
            foreach (IGraphControl iMaille in lGraphControl)
            {
                if (iMaille.isClick(e.X, e.Y))
                {
                    iGraphMaille = iMaille;
                    break;
                }
            }
            return iGraphMaille;
        }

        /// <summary>
        /// Explains that a rangee next to consoles cannot be removed.
        /// </summary>
        private void showMsgIsConsole()
        {
            MessageBox.Show(String.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("console")+"s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Explains that a liaison cannot be added here.
        /// </summary>
        private void showMsgLiaisonImpossible()
        {
            MessageBox.Show(String.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Explains that a console cannot be added here.
        /// </summary>
        private void showMsgConsoleImpossible()
        {
            MessageBox.Show(String.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("console")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Prepares the rangee menu. The free-entry box is filled with the current size while its
        /// handler is detached, so the timer does not start. The current size is shown in bold, and
        /// sizes outside [cmDim1, cmDim2] are hidden. Example: for a tec row the range 100–150
        /// hides every entry below 100 or above 150. The cell type commands are visible only in
        /// volume mode.
        /// </summary>
        private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
        {
            if (isUserDim)
            {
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
                int itemTag = (int)contextMenuDimension[i].Tag;
                contextMenuDimension[i].Font = (itemTag == cmDim) ? new Font(contextMenuDimension[i].Font, FontStyle.Bold) : new Font(contextMenuDimension[i].Font, FontStyle.Regular);
                if (itemTag < cmDim1 || itemTag > cmDim2)
                {
                    contextMenuDimension[i].Visible = false;
                }
                else
                {
                    contextMenuDimension[i].Visible = true;
                }
            }
            toolStripSeparator3.Visible = rb_ModeVolume.Checked;
            ajouterTourechafRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterLiaisonRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterVideRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterMurRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterExtensionRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterConsoleRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
        }

        /// <summary>
        /// Explains that the rangee size does not allow tower cells.
        /// </summary>
        private void showMsgDimTec()
        {
            MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Explains that a rangee next to liaisons cannot be changed or removed.
        /// </summary>
        private void showMsgIsLiaison()
        {
            MessageBox.Show(string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Refreshes the height displays whenever calculerHauteur raises InfoHauteurChanged.
        /// </summary>
        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            uC_Clavetage.afficherHauteur();
            uC_HauteurFF.afficherHauteur(iHauteur);
        }

        /// <summary>
        /// Checking the box runs cb_platelage_CheckedChanged, which resets floors and rebuilds the
        /// grid.
        /// </summary>
        public void addPlancher()
        {
            cb_Platelage.Checked = true;
        }

        /// <summary>
        /// Unchecking the box also runs cb_platelage_CheckedChanged.
        /// </summary>
        public void removePlancher()
        {
            cb_Platelage.Checked = false;
        }

        /// <summary>
        /// Lets the user change platelage again.
        /// </summary>
        public void enablePlancher()
        {
            cb_Platelage.Enabled = true;
        }

        /// <summary>
        /// Locks platelage at its current value.
        /// </summary>
        public void disablePlancher()
        {
            cb_Platelage.Enabled = false;
        }

        /// <summary>
        /// Lets the user change the trapdoor option.
        /// </summary>
        public void enablePlancherTrappe()
        {
            cb_plancherTrappe.Enabled = true;
        }

        /// <summary>
        /// Locks the trapdoor option at its current value.
        /// </summary>
        public void disablePlancherTrappe()
        {
            cb_plancherTrappe.Enabled = false;
        }

        /// <summary>
        /// Clears the trapdoor option.
        /// </summary>
        public void removePlancherTrappe()
        {
            cb_plancherTrappe.Checked = false;
        }

        /// <summary>
        /// Picks the mini tower configuration from the height in uC_HauteurFF. At 0.695 m or below
        /// it clears isNiv50, takes the foot jack with idInt 1 and the head jack with idInt 7.
        /// Above that it sets isNiv50, takes the foot jack with idInt 1 and keeps the current head
        /// jack. Example: 0.69 m takes the first branch and 0.70 m the second. Both jack lists must
        /// contain these entries, since First is used. Both uneStructure and iHauteur are updated
        /// at once.
        /// </summary>
        private void setMiniTour()
        {
            if (uC_HauteurFF.Hauteur <= (decimal)0.695)//s'il faut niv0
            {
                uneStructure.isNiv50 = false;
                iHauteur.isNiv50 = false;
                uneStructure.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                uneStructure.vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 7).First();
                iHauteur.verinPied = uneStructure.vPied;
                iHauteur.verinTete = uneStructure.vFourche;
            }
            else//s'il faut niv50
            {
                uneStructure.isNiv50 = true;
                iHauteur.isNiv50 = true;
                uneStructure.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                iHauteur.verinPied = uneStructure.vPied;
                uneStructure.vFourche = iHauteur.verinTete;
            }
        }

        /// <summary>
        /// Clears every tower flag and list, then tests each tec cell not yet assigned. A 4-post
        /// tower is tried first, then a 6-post one, then a 9-post one. Each test receives its tower
        /// list, and the flags set by earlier cells stop later cells from being tested again.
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
                    if (iMaille.isTec && !(iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P))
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

        /// <summary>
        /// Shown only while a floor or moise error exists; reruns the layout with automatic floor
        /// directions.
        /// </summary>
        private void btConfigAuto_Click(object sender, EventArgs e)
        {
            updatePanel(true);
        }
        /// <summary>
        /// Disposes the components container, which owns the timers, tooltip and context menus,
        /// then the form itself.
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
        /// Builds every control, applies texts and positions from the form's resources, and wires
        /// the events. The panel's drawing and mouse events, the mode buttons, the automatic
        /// presets of uC_Clavetage and uC_Roulant, and the three timers are all hooked up here.
        /// timerUserDim and timerHauteur wait 1000 ms, and both extension menu items share one
        /// handler. bt_Annuler is the CancelButton with DialogResult.Cancel. num_NbEchaf starts
        /// with a negative minimum and a maximum of 1000000, which the constructor narrows.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_TaldaNor));
            groupBoxAutoMake = new GroupBox();
            groupBoxDef = new GroupBox();
            cbb_LongueurTec = new ComboBox();
            cbb_LongueurLiaison = new ComboBox();
            cbb_LargeurTec = new ComboBox();
            labelLargeurLiaison = new Label();
            labelLargeurTec = new Label();
            cbb_LargeurLiaison = new ComboBox();
            panelImgAuto6p = new Panel();
            panelImgAuto4p = new Panel();
            bt_Start = new Button();
            numericHeight = new NumericUpDown();
            numericWidth = new NumericUpDown();
            labelLong = new Label();
            labelLarg = new Label();
            labelLMur = new Label();
            panelLMur = new Panel();
            labelLLiaison = new Label();
            panelLLiaison = new Panel();
            labelLTec = new Label();
            panelLTec = new Panel();
            rb_plancherAuto = new RadioButton();
            rb_plancherManu = new RadioButton();
            contextMenuStripMaille = new ContextMenuStrip(components);
            rotationPlancherToolStripMenuItem = new ToolStripMenuItem();
            ajouterPlancherToolStripMenuItem = new ToolStripMenuItem();
            toolStripSeparator2 = new ToolStripSeparator();
            ajouterTourechafToolStripMenuItem = new ToolStripMenuItem();
            ajouterLiaisonToolStripMenuItem = new ToolStripMenuItem();
            ajouterVideToolStripMenuItem = new ToolStripMenuItem();
            ajouterMurToolStripMenuItem = new ToolStripMenuItem();
            grpb_Planchers = new GroupBox();
            labelCharge = new Label();
            cb_plancherTrappe = new CheckBox();
            cb_Platelage = new CheckBox();
            labelTypeGC = new Label();
            cbb_TypeGC = new ComboBox();
            labelNbEchaf = new Label();
            num_NbEchaf = new NumericUpDown();
            grpb_Caracteristique = new GroupBox();
            lb_SurfaceEchafau = new Label();
            lb_Largeur = new Label();
            lb_LongueurEchafau = new Label();
            lb_LargeurEchafau = new Label();
            lb_Surface = new Label();
            lb_Longueur = new Label();
            groupBoxPlanchers = new GroupBox();
            pictureBoxMurGauche = new PictureBox();
            pictureBoxMurHaut = new PictureBox();
            pictureBoxMurDroite = new PictureBox();
            pictureBoxMurBas = new PictureBox();
            panelVolume = new Panel();
            btConfigAuto = new Button();
            labelErreur = new Label();
            groupBoxPlinthes = new GroupBox();
            checkBoxPlinthes = new CheckBox();
            uC_HauteurFF = new UC_Hauteur();
            uC_InfoHauteur = new UC_InfoHauteur();
            groupBoxLegende = new GroupBox();
            panel2 = new Panel();
            labelLegende9 = new Label();
            labelLegende8 = new Label();
            labelLegende7 = new Label();
            pb_Legende = new PictureBox();
            labelLegende6 = new Label();
            labelLegende1 = new Label();
            labelLegende5 = new Label();
            labelLegende2 = new Label();
            labelLegende4 = new Label();
            labelLegende3 = new Label();
            grpb_Liaison = new GroupBox();
            cb_liaisonInf = new CheckBox();
            cbb_DecHautLiaison = new ComboBox();
            cbb_PitchLiaison = new ComboBox();
            labelDecHaut = new Label();
            pb_infoLiaison = new PictureBox();
            cbb_HauteurLiaison = new ComboBox();
            labelPitch = new Label();
            labelHauteurLiaison = new Label();
            toolTip1 = new ToolTip(components);
            rb_ModeVolume = new RadioButton();
            rb_ModeClavetage = new RadioButton();
            rb_ModeRoulant = new RadioButton();
            panel6 = new Panel();
            lb_Responsabilite = new Label();
            bt_Annuler = new Button();
            bt_Valider = new Button();
            contextMenuStripRangee = new ContextMenuStrip(components);
            toolStripSeparator3 = new ToolStripSeparator();
            ajouterTourechafRangeeToolStripMenuItem = new ToolStripMenuItem();
            ajouterLiaisonRangeeToolStripMenuItem = new ToolStripMenuItem();
            ajouterVideRangeeToolStripMenuItem = new ToolStripMenuItem();
            ajouterMurRangeeToolStripMenuItem = new ToolStripMenuItem();
            ajouterExtensionRangeeToolStripMenuItem = new ToolStripMenuItem();
            extensionAvecDiagonaleToolStripMenuItem = new ToolStripMenuItem();
            ajouterConsoleRangeeToolStripMenuItem = new ToolStripMenuItem();
            timerResize = new Timer(components);
            timerUserDim = new Timer(components);
            timerHauteur = new Timer(components);
            panelStruct = new DoubleBufferedPanel();
            uC_Clavetage = new UC_Clavetage();
            uC_Roulant = new UC_Roulant();
            groupBoxAutoMake.SuspendLayout();
            groupBoxDef.SuspendLayout();
            ((ISupportInitialize)numericHeight).BeginInit();
            ((ISupportInitialize)numericWidth).BeginInit();
            contextMenuStripMaille.SuspendLayout();
            grpb_Planchers.SuspendLayout();
            ((ISupportInitialize)num_NbEchaf).BeginInit();
            grpb_Caracteristique.SuspendLayout();
            groupBoxPlanchers.SuspendLayout();
            ((ISupportInitialize)pictureBoxMurGauche).BeginInit();
            ((ISupportInitialize)pictureBoxMurHaut).BeginInit();
            ((ISupportInitialize)pictureBoxMurDroite).BeginInit();
            ((ISupportInitialize)pictureBoxMurBas).BeginInit();
            panelVolume.SuspendLayout();
            groupBoxPlinthes.SuspendLayout();
            groupBoxLegende.SuspendLayout();
            panel2.SuspendLayout();
            ((ISupportInitialize)pb_Legende).BeginInit();
            grpb_Liaison.SuspendLayout();
            ((ISupportInitialize)pb_infoLiaison).BeginInit();
            panel6.SuspendLayout();
            contextMenuStripRangee.SuspendLayout();
            SuspendLayout();
            // 
            // groupBoxAutoMake
            // 
            groupBoxAutoMake.Controls.Add(groupBoxDef);
            groupBoxAutoMake.Controls.Add(panelImgAuto6p);
            groupBoxAutoMake.Controls.Add(panelImgAuto4p);
            groupBoxAutoMake.Controls.Add(bt_Start);
            groupBoxAutoMake.Controls.Add(numericHeight);
            groupBoxAutoMake.Controls.Add(numericWidth);
            groupBoxAutoMake.Controls.Add(labelLong);
            groupBoxAutoMake.Controls.Add(labelLarg);
            resources.ApplyResources(groupBoxAutoMake, "groupBoxAutoMake");
            groupBoxAutoMake.Name = "groupBoxAutoMake";
            groupBoxAutoMake.TabStop = false;
            // 
            // groupBoxDef
            // 
            groupBoxDef.Controls.Add(cbb_LongueurTec);
            groupBoxDef.Controls.Add(cbb_LongueurLiaison);
            groupBoxDef.Controls.Add(cbb_LargeurTec);
            groupBoxDef.Controls.Add(labelLargeurLiaison);
            groupBoxDef.Controls.Add(labelLargeurTec);
            groupBoxDef.Controls.Add(cbb_LargeurLiaison);
            resources.ApplyResources(groupBoxDef, "groupBoxDef");
            groupBoxDef.Name = "groupBoxDef";
            groupBoxDef.TabStop = false;
            // 
            // cbb_LongueurTec
            // 
            cbb_LongueurTec.DisplayMember = "1";
            cbb_LongueurTec.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_LongueurTec, "cbb_LongueurTec");
            cbb_LongueurTec.FormattingEnabled = true;
            cbb_LongueurTec.Name = "cbb_LongueurTec";
            cbb_LongueurTec.KeyDown += groupBoxAuto_KeyDown;
            // 
            // cbb_LongueurLiaison
            // 
            cbb_LongueurLiaison.DisplayMember = "1";
            cbb_LongueurLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_LongueurLiaison, "cbb_LongueurLiaison");
            cbb_LongueurLiaison.FormattingEnabled = true;
            cbb_LongueurLiaison.Name = "cbb_LongueurLiaison";
            cbb_LongueurLiaison.KeyDown += groupBoxAuto_KeyDown;
            // 
            // cbb_LargeurTec
            // 
            cbb_LargeurTec.DisplayMember = "1";
            cbb_LargeurTec.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_LargeurTec, "cbb_LargeurTec");
            cbb_LargeurTec.FormattingEnabled = true;
            cbb_LargeurTec.Name = "cbb_LargeurTec";
            cbb_LargeurTec.KeyDown += groupBoxAuto_KeyDown;
            // 
            // labelLargeurLiaison
            // 
            resources.ApplyResources(labelLargeurLiaison, "labelLargeurLiaison");
            labelLargeurLiaison.Name = "labelLargeurLiaison";
            // 
            // labelLargeurTec
            // 
            resources.ApplyResources(labelLargeurTec, "labelLargeurTec");
            labelLargeurTec.Name = "labelLargeurTec";
            // 
            // cbb_LargeurLiaison
            // 
            cbb_LargeurLiaison.DisplayMember = "1";
            cbb_LargeurLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_LargeurLiaison, "cbb_LargeurLiaison");
            cbb_LargeurLiaison.FormattingEnabled = true;
            cbb_LargeurLiaison.Name = "cbb_LargeurLiaison";
            cbb_LargeurLiaison.KeyDown += groupBoxAuto_KeyDown;
            // 
            // panelImgAuto6p
            // 
            panelImgAuto6p.BackgroundImage = Noemi.Properties.Resources.tec6p;
            panelImgAuto6p.Cursor = Cursors.Hand;
            resources.ApplyResources(panelImgAuto6p, "panelImgAuto6p");
            panelImgAuto6p.Name = "panelImgAuto6p";
            panelImgAuto6p.Click += new EventHandler(panelImgAuto6p_Click);
            // 
            // panelImgAuto4p
            // 
            panelImgAuto4p.BackgroundImage = Noemi.Properties.Resources.tec4p;
            panelImgAuto4p.Cursor = Cursors.Hand;
            resources.ApplyResources(panelImgAuto4p, "panelImgAuto4p");
            panelImgAuto4p.Name = "panelImgAuto4p";
            panelImgAuto4p.Click += new EventHandler(panelImgAuto4p_Click);
            // 
            // bt_Start
            // 
            bt_Start.BackColor = Color.White;
            bt_Start.Cursor = Cursors.Hand;
            resources.ApplyResources(bt_Start, "bt_Start");
            bt_Start.Name = "bt_Start";
            bt_Start.UseVisualStyleBackColor = false;
            bt_Start.Click += new EventHandler(bt_start_Click);
            // 
            // numericHeight
            // 
            numericHeight.DecimalPlaces = 2;
            numericHeight.Increment = new decimal(new int[] { 5, 0, 0, 65536 });
            resources.ApplyResources(numericHeight, "numericHeight");
            numericHeight.Maximum = new decimal(new int[] { 200, 0, 0, 0 });
            numericHeight.Name = "numericHeight";
            numericHeight.Enter += new EventHandler(numeric_Enter);
            numericHeight.KeyDown += groupBoxAuto_KeyDown;
            numericHeight.KeyPress += new KeyPressEventHandler(numericHeight_KeyPress);
            // 
            // numericWidth
            // 
            numericWidth.DecimalPlaces = 2;
            numericWidth.Increment = new decimal(new int[] { 5, 0, 0, 65536 });
            resources.ApplyResources(numericWidth, "numericWidth");
            numericWidth.Maximum = new decimal(new int[] { 200, 0, 0, 0 });
            numericWidth.Name = "numericWidth";
            numericWidth.Enter += new EventHandler(numeric_Enter);
            numericWidth.KeyDown += groupBoxAuto_KeyDown;
            numericWidth.KeyPress += new KeyPressEventHandler(numericWidth_KeyPress);
            // 
            // labelLong
            // 
            resources.ApplyResources(labelLong, "labelLong");
            labelLong.Name = "labelLong";
            // 
            // labelLarg
            // 
            resources.ApplyResources(labelLarg, "labelLarg");
            labelLarg.Name = "labelLarg";
            // 
            // labelLMur
            // 
            resources.ApplyResources(labelLMur, "labelLMur");
            labelLMur.BackColor = Color.Transparent;
            labelLMur.Name = "labelLMur";
            // 
            // panelLMur
            // 
            panelLMur.BackColor = Color.Gray;
            panelLMur.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(panelLMur, "panelLMur");
            panelLMur.Name = "panelLMur";
            // 
            // labelLLiaison
            // 
            resources.ApplyResources(labelLLiaison, "labelLLiaison");
            labelLLiaison.BackColor = Color.Transparent;
            labelLLiaison.Name = "labelLLiaison";
            // 
            // panelLLiaison
            // 
            panelLLiaison.BackgroundImage = Noemi.Properties.Resources.legendeLiaison;
            panelLLiaison.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(panelLLiaison, "panelLLiaison");
            panelLLiaison.Name = "panelLLiaison";
            // 
            // labelLTec
            // 
            resources.ApplyResources(labelLTec, "labelLTec");
            labelLTec.BackColor = Color.Transparent;
            labelLTec.Name = "labelLTec";
            // 
            // panelLTec
            // 
            panelLTec.BackgroundImage = Noemi.Properties.Resources.legendeTec;
            panelLTec.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(panelLTec, "panelLTec");
            panelLTec.Name = "panelLTec";
            // 
            // rb_plancherAuto
            // 
            resources.ApplyResources(rb_plancherAuto, "rb_plancherAuto");
            rb_plancherAuto.BackColor = Color.Transparent;
            rb_plancherAuto.Checked = true;
            rb_plancherAuto.Name = "rb_plancherAuto";
            rb_plancherAuto.TabStop = true;
            rb_plancherAuto.UseVisualStyleBackColor = false;
            rb_plancherAuto.CheckedChanged += rb_plancher_CheckedChanged;
            // 
            // rb_plancherManu
            // 
            resources.ApplyResources(rb_plancherManu, "rb_plancherManu");
            rb_plancherManu.BackColor = Color.Transparent;
            rb_plancherManu.Name = "rb_plancherManu";
            rb_plancherManu.UseVisualStyleBackColor = false;
            rb_plancherManu.CheckedChanged += rb_plancher_CheckedChanged;
            // 
            // contextMenuStripMaille
            // 
            contextMenuStripMaille.Items.AddRange(new ToolStripItem[] { rotationPlancherToolStripMenuItem, ajouterPlancherToolStripMenuItem, toolStripSeparator2, ajouterTourechafToolStripMenuItem, ajouterLiaisonToolStripMenuItem, ajouterVideToolStripMenuItem, ajouterMurToolStripMenuItem });
            contextMenuStripMaille.Name = "menu_supp";
            resources.ApplyResources(contextMenuStripMaille, "contextMenuStripMaille");
            // 
            // rotationPlancherToolStripMenuItem
            // 
            rotationPlancherToolStripMenuItem.Image = Noemi.Properties.Resources.rotatMailleV;
            rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
            resources.ApplyResources(rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
            rotationPlancherToolStripMenuItem.Click += rotationPlancherToolStripMenuItem_Click;
            // 
            // ajouterPlancherToolStripMenuItem
            // 
            ajouterPlancherToolStripMenuItem.Image = Noemi.Properties.Resources.mailleNpl;
            ajouterPlancherToolStripMenuItem.Name = "ajouterPlancherToolStripMenuItem";
            resources.ApplyResources(ajouterPlancherToolStripMenuItem, "ajouterPlancherToolStripMenuItem");
            ajouterPlancherToolStripMenuItem.Click += ajouterPlancherToolStripMenuItem_Click;
            // 
            // toolStripSeparator2
            // 
            toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(toolStripSeparator2, "toolStripSeparator2");
            // 
            // ajouterTourechafToolStripMenuItem
            // 
            ajouterTourechafToolStripMenuItem.Image = Noemi.Properties.Resources.tecV;
            ajouterTourechafToolStripMenuItem.Name = "ajouterTourechafToolStripMenuItem";
            resources.ApplyResources(ajouterTourechafToolStripMenuItem, "ajouterTourechafToolStripMenuItem");
            ajouterTourechafToolStripMenuItem.Click += ajouterTourechafToolStripMenuItem_Click;
            // 
            // ajouterLiaisonToolStripMenuItem
            // 
            ajouterLiaisonToolStripMenuItem.Image = Noemi.Properties.Resources.liaisonV;
            ajouterLiaisonToolStripMenuItem.Name = "ajouterLiaisonToolStripMenuItem";
            resources.ApplyResources(ajouterLiaisonToolStripMenuItem, "ajouterLiaisonToolStripMenuItem");
            ajouterLiaisonToolStripMenuItem.Click += ajouterLiaisonToolStripMenuItem_Click;
            // 
            // ajouterVideToolStripMenuItem
            // 
            ajouterVideToolStripMenuItem.Image = Noemi.Properties.Resources.videV;
            ajouterVideToolStripMenuItem.Name = "ajouterVideToolStripMenuItem";
            resources.ApplyResources(ajouterVideToolStripMenuItem, "ajouterVideToolStripMenuItem");
            ajouterVideToolStripMenuItem.Click += ajouterVideToolStripMenuItem_Click;
            // 
            // ajouterMurToolStripMenuItem
            // 
            ajouterMurToolStripMenuItem.Image = Noemi.Properties.Resources.murV;
            ajouterMurToolStripMenuItem.Name = "ajouterMurToolStripMenuItem";
            resources.ApplyResources(ajouterMurToolStripMenuItem, "ajouterMurToolStripMenuItem");
            ajouterMurToolStripMenuItem.Click += ajouterMurToolStripMenuItem_Click;
            // 
            // grpb_Planchers
            // 
            grpb_Planchers.BackColor = Color.Transparent;
            grpb_Planchers.Controls.Add(labelCharge);
            grpb_Planchers.Controls.Add(cb_plancherTrappe);
            grpb_Planchers.Controls.Add(cb_Platelage);
            grpb_Planchers.Controls.Add(labelTypeGC);
            grpb_Planchers.Controls.Add(cbb_TypeGC);
            resources.ApplyResources(grpb_Planchers, "grpb_Planchers");
            grpb_Planchers.Name = "grpb_Planchers";
            grpb_Planchers.TabStop = false;
            // 
            // labelCharge
            // 
            resources.ApplyResources(labelCharge, "labelCharge");
            labelCharge.Name = "labelCharge";
            // 
            // cb_plancherTrappe
            // 
            resources.ApplyResources(cb_plancherTrappe, "cb_plancherTrappe");
            cb_plancherTrappe.Name = "cb_plancherTrappe";
            cb_plancherTrappe.UseVisualStyleBackColor = true;
            // 
            // cb_Platelage
            // 
            resources.ApplyResources(cb_Platelage, "cb_Platelage");
            cb_Platelage.Name = "cb_Platelage";
            cb_Platelage.UseVisualStyleBackColor = true;
            cb_Platelage.CheckedChanged += cb_platelage_CheckedChanged;
            // 
            // labelTypeGC
            // 
            resources.ApplyResources(labelTypeGC, "labelTypeGC");
            labelTypeGC.Name = "labelTypeGC";
            // 
            // cbb_TypeGC
            // 
            cbb_TypeGC.BackColor = Color.White;
            cbb_TypeGC.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_TypeGC, "cbb_TypeGC");
            cbb_TypeGC.FormattingEnabled = true;
            cbb_TypeGC.Name = "cbb_TypeGC";
            // 
            // labelNbEchaf
            // 
            resources.ApplyResources(labelNbEchaf, "labelNbEchaf");
            labelNbEchaf.BackColor = Color.Transparent;
            labelNbEchaf.Name = "labelNbEchaf";
            // 
            // num_NbEchaf
            // 
            resources.ApplyResources(num_NbEchaf, "num_NbEchaf");
            num_NbEchaf.BackColor = Color.White;
            num_NbEchaf.Maximum = new decimal(new int[] { 1000000, 0, 0, 0 });
            num_NbEchaf.Minimum = new decimal(new int[] { 100000, 0, 0, int.MinValue });
            num_NbEchaf.Name = "num_NbEchaf";
            num_NbEchaf.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // grpb_Caracteristique
            // 
            grpb_Caracteristique.Controls.Add(lb_SurfaceEchafau);
            grpb_Caracteristique.Controls.Add(lb_Largeur);
            grpb_Caracteristique.Controls.Add(lb_LongueurEchafau);
            grpb_Caracteristique.Controls.Add(lb_LargeurEchafau);
            grpb_Caracteristique.Controls.Add(lb_Surface);
            grpb_Caracteristique.Controls.Add(lb_Longueur);
            resources.ApplyResources(grpb_Caracteristique, "grpb_Caracteristique");
            grpb_Caracteristique.Name = "grpb_Caracteristique";
            grpb_Caracteristique.TabStop = false;
            // 
            // lb_SurfaceEchafau
            // 
            resources.ApplyResources(lb_SurfaceEchafau, "lb_SurfaceEchafau");
            lb_SurfaceEchafau.Name = "lb_SurfaceEchafau";
            // 
            // lb_Largeur
            // 
            resources.ApplyResources(lb_Largeur, "lb_Largeur");
            lb_Largeur.Name = "lb_Largeur";
            // 
            // lb_LongueurEchafau
            // 
            resources.ApplyResources(lb_LongueurEchafau, "lb_LongueurEchafau");
            lb_LongueurEchafau.Name = "lb_LongueurEchafau";
            // 
            // lb_LargeurEchafau
            // 
            resources.ApplyResources(lb_LargeurEchafau, "lb_LargeurEchafau");
            lb_LargeurEchafau.Name = "lb_LargeurEchafau";
            // 
            // lb_Surface
            // 
            resources.ApplyResources(lb_Surface, "lb_Surface");
            lb_Surface.Name = "lb_Surface";
            // 
            // lb_Longueur
            // 
            resources.ApplyResources(lb_Longueur, "lb_Longueur");
            lb_Longueur.Name = "lb_Longueur";
            // 
            // groupBoxPlanchers
            // 
            groupBoxPlanchers.BackColor = Color.Transparent;
            groupBoxPlanchers.Controls.Add(rb_plancherAuto);
            groupBoxPlanchers.Controls.Add(rb_plancherManu);
            resources.ApplyResources(groupBoxPlanchers, "groupBoxPlanchers");
            groupBoxPlanchers.Name = "groupBoxPlanchers";
            groupBoxPlanchers.TabStop = false;
            // 
            // pictureBoxMurGauche
            // 
            pictureBoxMurGauche.BackColor = Color.Transparent;
            pictureBoxMurGauche.Cursor = Cursors.Hand;
            pictureBoxMurGauche.Image = Noemi.Properties.Resources.murGauche;
            resources.ApplyResources(pictureBoxMurGauche, "pictureBoxMurGauche");
            pictureBoxMurGauche.Name = "pictureBoxMurGauche";
            pictureBoxMurGauche.TabStop = false;
            pictureBoxMurGauche.Click += pictureBoxMurGauche_Click;
            // 
            // pictureBoxMurHaut
            // 
            pictureBoxMurHaut.BackColor = Color.Transparent;
            pictureBoxMurHaut.Cursor = Cursors.Hand;
            pictureBoxMurHaut.Image = Noemi.Properties.Resources.murHaut;
            resources.ApplyResources(pictureBoxMurHaut, "pictureBoxMurHaut");
            pictureBoxMurHaut.Name = "pictureBoxMurHaut";
            pictureBoxMurHaut.TabStop = false;
            pictureBoxMurHaut.Click += pictureBoxMurHaut_Click;
            // 
            // pictureBoxMurDroite
            // 
            resources.ApplyResources(pictureBoxMurDroite, "pictureBoxMurDroite");
            pictureBoxMurDroite.BackColor = Color.Transparent;
            pictureBoxMurDroite.Cursor = Cursors.Hand;
            pictureBoxMurDroite.Image = Noemi.Properties.Resources.murDroite;
            pictureBoxMurDroite.Name = "pictureBoxMurDroite";
            pictureBoxMurDroite.TabStop = false;
            pictureBoxMurDroite.Click += pictureBoxMurDroite_Click;
            // 
            // pictureBoxMurBas
            // 
            resources.ApplyResources(pictureBoxMurBas, "pictureBoxMurBas");
            pictureBoxMurBas.BackColor = Color.Transparent;
            pictureBoxMurBas.Cursor = Cursors.Hand;
            pictureBoxMurBas.Image = Noemi.Properties.Resources.murBas;
            pictureBoxMurBas.Name = "pictureBoxMurBas";
            pictureBoxMurBas.TabStop = false;
            pictureBoxMurBas.Click += pictureBoxMurBas_Click;
            // 
            // panelVolume
            // 
            resources.ApplyResources(panelVolume, "panelVolume");
            panelVolume.BackColor = Color.Transparent;
            panelVolume.Controls.Add(btConfigAuto);
            panelVolume.Controls.Add(labelErreur);
            panelVolume.Controls.Add(groupBoxPlinthes);
            panelVolume.Controls.Add(uC_HauteurFF);
            panelVolume.Controls.Add(uC_InfoHauteur);
            panelVolume.Controls.Add(groupBoxLegende);
            panelVolume.Controls.Add(grpb_Liaison);
            panelVolume.Controls.Add(grpb_Caracteristique);
            panelVolume.Controls.Add(groupBoxPlanchers);
            panelVolume.Controls.Add(grpb_Planchers);
            panelVolume.Controls.Add(groupBoxAutoMake);
            panelVolume.Name = "panelVolume";
            // 
            // btConfigAuto
            // 
            btConfigAuto.BackColor = Color.White;
            resources.ApplyResources(btConfigAuto, "btConfigAuto");
            btConfigAuto.Name = "btConfigAuto";
            btConfigAuto.UseVisualStyleBackColor = false;
            btConfigAuto.Click += btConfigAuto_Click;
            // 
            // labelErreur
            // 
            resources.ApplyResources(labelErreur, "labelErreur");
            labelErreur.BackColor = Color.White;
            labelErreur.ForeColor = Color.Red;
            labelErreur.Name = "labelErreur";
            // 
            // groupBoxPlinthes
            // 
            groupBoxPlinthes.Controls.Add(checkBoxPlinthes);
            resources.ApplyResources(groupBoxPlinthes, "groupBoxPlinthes");
            groupBoxPlinthes.Name = "groupBoxPlinthes";
            groupBoxPlinthes.TabStop = false;
            // 
            // checkBoxPlinthes
            // 
            resources.ApplyResources(checkBoxPlinthes, "checkBoxPlinthes");
            checkBoxPlinthes.Name = "checkBoxPlinthes";
            checkBoxPlinthes.UseVisualStyleBackColor = true;
            // 
            // uC_HauteurFF
            // 
            uC_HauteurFF.Hauteur = new decimal(new int[] { 0, 0, 0, 0 });
            uC_HauteurFF.HauteurMin = 0F;
            uC_HauteurFF.iHauteur = null;
            resources.ApplyResources(uC_HauteurFF, "uC_HauteurFF");
            uC_HauteurFF.Name = "uC_HauteurFF";
            uC_HauteurFF.NbNiv = 0;
            uC_HauteurFF.uneStructure = null;
            uC_HauteurFF.HauteurChanged += uC_HauteurFF_HauteurChanged;
            // 
            // uC_InfoHauteur
            // 
            resources.ApplyResources(uC_InfoHauteur, "uC_InfoHauteur");
            uC_InfoHauteur.Name = "uC_InfoHauteur";
            // 
            // groupBoxLegende
            // 
            groupBoxLegende.Controls.Add(panel2);
            resources.ApplyResources(groupBoxLegende, "groupBoxLegende");
            groupBoxLegende.Name = "groupBoxLegende";
            groupBoxLegende.TabStop = false;
            // 
            // panel2
            // 
            panel2.BackColor = Color.White;
            panel2.Controls.Add(labelLegende9);
            panel2.Controls.Add(labelLegende8);
            panel2.Controls.Add(labelLegende7);
            panel2.Controls.Add(pb_Legende);
            panel2.Controls.Add(labelLegende6);
            panel2.Controls.Add(labelLegende1);
            panel2.Controls.Add(labelLegende5);
            panel2.Controls.Add(labelLegende2);
            panel2.Controls.Add(labelLegende4);
            panel2.Controls.Add(labelLegende3);
            resources.ApplyResources(panel2, "panel2");
            panel2.Name = "panel2";
            // 
            // labelLegende9
            // 
            resources.ApplyResources(labelLegende9, "labelLegende9");
            labelLegende9.Name = "labelLegende9";
            // 
            // labelLegende8
            // 
            resources.ApplyResources(labelLegende8, "labelLegende8");
            labelLegende8.Name = "labelLegende8";
            // 
            // labelLegende7
            // 
            resources.ApplyResources(labelLegende7, "labelLegende7");
            labelLegende7.Name = "labelLegende7";
            // 
            // pb_Legende
            // 
            resources.ApplyResources(pb_Legende, "pb_Legende");
            pb_Legende.Name = "pb_Legende";
            pb_Legende.TabStop = false;
            // 
            // labelLegende6
            // 
            resources.ApplyResources(labelLegende6, "labelLegende6");
            labelLegende6.Name = "labelLegende6";
            // 
            // labelLegende1
            // 
            resources.ApplyResources(labelLegende1, "labelLegende1");
            labelLegende1.Name = "labelLegende1";
            // 
            // labelLegende5
            // 
            resources.ApplyResources(labelLegende5, "labelLegende5");
            labelLegende5.Name = "labelLegende5";
            // 
            // labelLegende2
            // 
            resources.ApplyResources(labelLegende2, "labelLegende2");
            labelLegende2.Name = "labelLegende2";
            // 
            // labelLegende4
            // 
            resources.ApplyResources(labelLegende4, "labelLegende4");
            labelLegende4.Name = "labelLegende4";
            // 
            // labelLegende3
            // 
            resources.ApplyResources(labelLegende3, "labelLegende3");
            labelLegende3.Name = "labelLegende3";
            // 
            // grpb_Liaison
            // 
            grpb_Liaison.Controls.Add(cb_liaisonInf);
            grpb_Liaison.Controls.Add(cbb_DecHautLiaison);
            grpb_Liaison.Controls.Add(cbb_PitchLiaison);
            grpb_Liaison.Controls.Add(labelDecHaut);
            grpb_Liaison.Controls.Add(pb_infoLiaison);
            grpb_Liaison.Controls.Add(cbb_HauteurLiaison);
            grpb_Liaison.Controls.Add(labelPitch);
            grpb_Liaison.Controls.Add(labelHauteurLiaison);
            resources.ApplyResources(grpb_Liaison, "grpb_Liaison");
            grpb_Liaison.Name = "grpb_Liaison";
            grpb_Liaison.TabStop = false;
            // 
            // cb_liaisonInf
            // 
            resources.ApplyResources(cb_liaisonInf, "cb_liaisonInf");
            cb_liaisonInf.Name = "cb_liaisonInf";
            cb_liaisonInf.UseVisualStyleBackColor = true;
            cb_liaisonInf.CheckedChanged += cb_liaisonInf_CheckedChanged;
            // 
            // cbb_DecHautLiaison
            // 
            cbb_DecHautLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_DecHautLiaison, "cbb_DecHautLiaison");
            cbb_DecHautLiaison.FormattingEnabled = true;
            cbb_DecHautLiaison.Name = "cbb_DecHautLiaison";
            cbb_DecHautLiaison.SelectedIndexChanged += cbb_DecHautLiaison_SelectedIndexChanged;
            // 
            // cbb_PitchLiaison
            // 
            cbb_PitchLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_PitchLiaison, "cbb_PitchLiaison");
            cbb_PitchLiaison.FormattingEnabled = true;
            cbb_PitchLiaison.Name = "cbb_PitchLiaison";
            cbb_PitchLiaison.SelectedIndexChanged += cbb_PitchLiaison_SelectedIndexChanged;
            // 
            // labelDecHaut
            // 
            resources.ApplyResources(labelDecHaut, "labelDecHaut");
            labelDecHaut.Name = "labelDecHaut";
            // 
            // pb_infoLiaison
            // 
            pb_infoLiaison.Cursor = Cursors.Help;
            pb_infoLiaison.Image = Noemi.Properties.Resources.info_32;
            resources.ApplyResources(pb_infoLiaison, "pb_infoLiaison");
            pb_infoLiaison.Name = "pb_infoLiaison";
            pb_infoLiaison.TabStop = false;
            pb_infoLiaison.Click += pb_infoLiaison_Click;
            // 
            // cbb_HauteurLiaison
            // 
            cbb_HauteurLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbb_HauteurLiaison, "cbb_HauteurLiaison");
            cbb_HauteurLiaison.FormattingEnabled = true;
            cbb_HauteurLiaison.Name = "cbb_HauteurLiaison";
            cbb_HauteurLiaison.SelectedIndexChanged += cbb_HauteurLiaison_SelectedIndexChanged;
            // 
            // labelPitch
            // 
            resources.ApplyResources(labelPitch, "labelPitch");
            labelPitch.Name = "labelPitch";
            // 
            // labelHauteurLiaison
            // 
            resources.ApplyResources(labelHauteurLiaison, "labelHauteurLiaison");
            labelHauteurLiaison.Name = "labelHauteurLiaison";
            // 
            // toolTip1
            // 
            toolTip1.AutoPopDelay = 10000;
            toolTip1.InitialDelay = 500;
            toolTip1.ReshowDelay = 100;
            // 
            // rb_ModeVolume
            // 
            resources.ApplyResources(rb_ModeVolume, "rb_ModeVolume");
            rb_ModeVolume.BackColor = Color.White;
            rb_ModeVolume.Checked = true;
            rb_ModeVolume.Cursor = Cursors.Hand;
            rb_ModeVolume.Name = "rb_ModeVolume";
            rb_ModeVolume.TabStop = true;
            rb_ModeVolume.UseVisualStyleBackColor = false;
            rb_ModeVolume.CheckedChanged += rb_ModeVolume_CheckedChanged;
            rb_ModeVolume.MouseEnter += rb_ModeVolume_MouseEnter;
            rb_ModeVolume.MouseLeave += rb_ModeVolume_MouseLeave;
            // 
            // rb_ModeClavetage
            // 
            resources.ApplyResources(rb_ModeClavetage, "rb_ModeClavetage");
            rb_ModeClavetage.BackColor = Color.White;
            rb_ModeClavetage.Cursor = Cursors.Hand;
            rb_ModeClavetage.Name = "rb_ModeClavetage";
            rb_ModeClavetage.UseVisualStyleBackColor = false;
            rb_ModeClavetage.CheckedChanged += rb_ModeClavetage_CheckedChanged;
            rb_ModeClavetage.MouseEnter += rb_ModeClavetage_MouseEnter;
            rb_ModeClavetage.MouseLeave += rb_ModeClavetage_MouseLeave;
            // 
            // rb_ModeRoulant
            // 
            resources.ApplyResources(rb_ModeRoulant, "rb_ModeRoulant");
            rb_ModeRoulant.BackColor = Color.White;
            rb_ModeRoulant.Cursor = Cursors.Hand;
            rb_ModeRoulant.Name = "rb_ModeRoulant";
            rb_ModeRoulant.UseVisualStyleBackColor = false;
            rb_ModeRoulant.CheckedChanged += rb_ModeRoulant_CheckedChanged;
            rb_ModeRoulant.MouseEnter += rb_ModeRoulant_MouseEnter;
            rb_ModeRoulant.MouseLeave += rb_ModeRoulant_MouseLeave;
            // 
            // panel6
            // 
            resources.ApplyResources(panel6, "panel6");
            panel6.BackColor = Color.White;
            panel6.Controls.Add(panelLTec);
            panel6.Controls.Add(labelLTec);
            panel6.Controls.Add(panelLLiaison);
            panel6.Controls.Add(labelLLiaison);
            panel6.Controls.Add(panelLMur);
            panel6.Controls.Add(labelLMur);
            panel6.Name = "panel6";
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(lb_Responsabilite, "lb_Responsabilite");
            lb_Responsabilite.BackColor = Color.FromArgb(239, 77, 63);
            lb_Responsabilite.BorderStyle = BorderStyle.FixedSingle;
            lb_Responsabilite.ForeColor = Color.White;
            lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(bt_Annuler, "bt_Annuler");
            bt_Annuler.BackColor = Color.White;
            bt_Annuler.DialogResult = DialogResult.Cancel;
            bt_Annuler.Image = Noemi.Properties.Resources.annuler;
            bt_Annuler.Name = "bt_Annuler";
            bt_Annuler.UseVisualStyleBackColor = false;
            bt_Annuler.Click += new EventHandler(bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(bt_Valider, "bt_Valider");
            bt_Valider.BackColor = Color.White;
            bt_Valider.Image = Noemi.Properties.Resources.ok_32;
            bt_Valider.Name = "bt_Valider";
            bt_Valider.UseVisualStyleBackColor = false;
            bt_Valider.Click += new EventHandler(bt_Valider_Click);
            // 
            // contextMenuStripRangee
            // 
            contextMenuStripRangee.Items.AddRange(new ToolStripItem[] { toolStripSeparator3, ajouterTourechafRangeeToolStripMenuItem, ajouterLiaisonRangeeToolStripMenuItem, ajouterVideRangeeToolStripMenuItem, ajouterMurRangeeToolStripMenuItem, ajouterExtensionRangeeToolStripMenuItem, extensionAvecDiagonaleToolStripMenuItem, ajouterConsoleRangeeToolStripMenuItem });
            contextMenuStripRangee.Name = "contextMenuStripRangee";
            resources.ApplyResources(contextMenuStripRangee, "contextMenuStripRangee");
            // 
            // toolStripSeparator3
            // 
            toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(toolStripSeparator3, "toolStripSeparator3");
            // 
            // ajouterTourechafRangeeToolStripMenuItem
            // 
            ajouterTourechafRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.tecV;
            ajouterTourechafRangeeToolStripMenuItem.Name = "ajouterTourechafRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterTourechafRangeeToolStripMenuItem, "ajouterTourechafRangeeToolStripMenuItem");
            ajouterTourechafRangeeToolStripMenuItem.Click += ajouterTourechafRangeeToolStripMenuItem_Click;
            // 
            // ajouterLiaisonRangeeToolStripMenuItem
            // 
            ajouterLiaisonRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.liaisonV;
            ajouterLiaisonRangeeToolStripMenuItem.Name = "ajouterLiaisonRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterLiaisonRangeeToolStripMenuItem, "ajouterLiaisonRangeeToolStripMenuItem");
            ajouterLiaisonRangeeToolStripMenuItem.Click += ajouterLiaisonRangeeToolStripMenuItem_Click;
            // 
            // ajouterVideRangeeToolStripMenuItem
            // 
            ajouterVideRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.videV;
            ajouterVideRangeeToolStripMenuItem.Name = "ajouterVideRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterVideRangeeToolStripMenuItem, "ajouterVideRangeeToolStripMenuItem");
            ajouterVideRangeeToolStripMenuItem.Click += ajouterVideRangeeToolStripMenuItem_Click;
            // 
            // ajouterMurRangeeToolStripMenuItem
            // 
            ajouterMurRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.murV;
            ajouterMurRangeeToolStripMenuItem.Name = "ajouterMurRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterMurRangeeToolStripMenuItem, "ajouterMurRangeeToolStripMenuItem");
            ajouterMurRangeeToolStripMenuItem.Click += ajouterMurRangeeToolStripMenuItem_Click;
            // 
            // ajouterExtensionRangeeToolStripMenuItem
            // 
            ajouterExtensionRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.extension_16;
            ajouterExtensionRangeeToolStripMenuItem.Name = "ajouterExtensionRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterExtensionRangeeToolStripMenuItem, "ajouterExtensionRangeeToolStripMenuItem");
            ajouterExtensionRangeeToolStripMenuItem.Click += ajouterExtensionRangeeToolStripMenuItem_Click;
            // 
            // extensionAvecDiagonaleToolStripMenuItem
            // 
            extensionAvecDiagonaleToolStripMenuItem.Image = Noemi.Properties.Resources.extension_16;
            extensionAvecDiagonaleToolStripMenuItem.Name = "extensionAvecDiagonaleToolStripMenuItem";
            resources.ApplyResources(extensionAvecDiagonaleToolStripMenuItem, "extensionAvecDiagonaleToolStripMenuItem");
            extensionAvecDiagonaleToolStripMenuItem.Click += ajouterExtensionRangeeToolStripMenuItem_Click;
            // 
            // ajouterConsoleRangeeToolStripMenuItem
            // 
            ajouterConsoleRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.console_16;
            ajouterConsoleRangeeToolStripMenuItem.Name = "ajouterConsoleRangeeToolStripMenuItem";
            resources.ApplyResources(ajouterConsoleRangeeToolStripMenuItem, "ajouterConsoleRangeeToolStripMenuItem");
            ajouterConsoleRangeeToolStripMenuItem.Click += ajouterConsoleRangeeToolStripMenuItem_Click;
            // 
            // timerResize
            // 
            timerResize.Tick += new EventHandler(timerResize_Tick);
            // 
            // timerUserDim
            // 
            timerUserDim.Interval = 1000;
            timerUserDim.Tick += new EventHandler(timerUserDim_Tick);
            // 
            // timerHauteur
            // 
            timerHauteur.Interval = 1000;
            timerHauteur.Tick += new EventHandler(timerHauteur_Tick);
            // 
            // panelStruct
            // 
            resources.ApplyResources(panelStruct, "panelStruct");
            panelStruct.BackColor = Color.White;
            panelStruct.BorderStyle = BorderStyle.Fixed3D;
            panelStruct.Name = "panelStruct";
            panelStruct.Paint += new PaintEventHandler(panelStruct_Paint);
            panelStruct.MouseClick += new MouseEventHandler(panelStruct_MouseClick);
            panelStruct.MouseDoubleClick += new MouseEventHandler(panelStruct_MouseDoubleClick);
            // 
            // uC_Clavetage
            // 
            resources.ApplyResources(uC_Clavetage, "uC_Clavetage");
            uC_Clavetage.Name = "uC_Clavetage";
            uC_Clavetage.Auto0pClick += new EventHandler(uC_Clavetage_Auto0pClick);
            uC_Clavetage.Auto2pClick += new EventHandler(uC_Clavetage_Auto2pClick);
            uC_Clavetage.Auto4pClick += new EventHandler(uC_Clavetage_Auto4pClick);
            // 
            // uC_Roulant
            // 
            resources.ApplyResources(uC_Roulant, "uC_Roulant");
            uC_Roulant.Name = "uC_Roulant";
            uC_Roulant.NbNiv = 2;
            uC_Roulant.Auto4pClick += new EventHandler(uC_Roulant_Auto4pClick);
            uC_Roulant.Auto6pClick += new EventHandler(uC_Roulant_Auto6pClick);
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = bt_Annuler;
            Controls.Add(rb_ModeRoulant);
            Controls.Add(rb_ModeClavetage);
            Controls.Add(rb_ModeVolume);
            Controls.Add(bt_Annuler);
            Controls.Add(bt_Valider);
            Controls.Add(lb_Responsabilite);
            Controls.Add(panelStruct);
            Controls.Add(panelVolume);
            Controls.Add(uC_Clavetage);
            Controls.Add(uC_Roulant);
            Controls.Add(pictureBoxMurBas);
            Controls.Add(pictureBoxMurDroite);
            Controls.Add(pictureBoxMurHaut);
            Controls.Add(pictureBoxMurGauche);
            Controls.Add(labelNbEchaf);
            Controls.Add(num_NbEchaf);
            Controls.Add(panel6);
            DoubleBuffered = true;
            Name = "FM_TaldaNor";
            ShowInTaskbar = false;
            FormClosed += new FormClosedEventHandler(FM_TaldaNor_FormClosed);
            Resize += new EventHandler(FM_Volume_Resize);
            groupBoxAutoMake.ResumeLayout(false);
            groupBoxAutoMake.PerformLayout();
            groupBoxDef.ResumeLayout(false);
            groupBoxDef.PerformLayout();
            ((ISupportInitialize)numericHeight).EndInit();
            ((ISupportInitialize)numericWidth).EndInit();
            contextMenuStripMaille.ResumeLayout(false);
            grpb_Planchers.ResumeLayout(false);
            grpb_Planchers.PerformLayout();
            ((ISupportInitialize)num_NbEchaf).EndInit();
            grpb_Caracteristique.ResumeLayout(false);
            grpb_Caracteristique.PerformLayout();
            groupBoxPlanchers.ResumeLayout(false);
            groupBoxPlanchers.PerformLayout();
            ((ISupportInitialize)pictureBoxMurGauche).EndInit();
            ((ISupportInitialize)pictureBoxMurHaut).EndInit();
            ((ISupportInitialize)pictureBoxMurDroite).EndInit();
            ((ISupportInitialize)pictureBoxMurBas).EndInit();
            panelVolume.ResumeLayout(false);
            panelVolume.PerformLayout();
            groupBoxPlinthes.ResumeLayout(false);
            groupBoxPlinthes.PerformLayout();
            groupBoxLegende.ResumeLayout(false);
            panel2.ResumeLayout(false);
            panel2.PerformLayout();
            ((ISupportInitialize)pb_Legende).EndInit();
            grpb_Liaison.ResumeLayout(false);
            grpb_Liaison.PerformLayout();
            ((ISupportInitialize)pb_infoLiaison).EndInit();
            panel6.ResumeLayout(false);
            panel6.PerformLayout();
            contextMenuStripRangee.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
