/*
 * A Windows Forms dialog that loads an om_Volume model into its controls: option combo boxes,
 * counters, the working height, and a grid of cells whose rows and columns come from the model's
 * rows and mailles. The constructor sets the order: resource managers, designer controls, option
 * lists, size menu items, then ChargementStructure. ChargementStructure copies the model's
 * settings, calls ChargementMailles to build and fill the grid, and then calls initRangeeStab to
 * flag stabilizer rows and columns. The grid state lives in widthRangeeList, heightRangeeList and
 * listInfoMaille, and later steps read it. Column and row descriptors (InfoRangee) are shared by
 * every cell in that column or row.
 */
namespace Noemi.Presentation.Volume
{
    using MigraDocCore.DocumentObjectModel;
    using MigraDocCore.DocumentObjectModel.Tables;
    using MigraDocCore.Rendering;
    using Noemi.Metier;
    using Noemi.Metier.Volume;
    using Noemi.Utilitaires;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Reflection;
    using System.Resources;
    using System.Security.Policy;
    using System.Windows.Forms;

    public partial class FM_Volume : Form
    {
        private const float ht_maneton = 0.03f;
        public const int diagSize = 4;
        private const float val_DP = 0.085f;
        private const float val_base = 0.25f;
        /// <summary>
        /// Both icons are read from the project resources when the form instance is created, before
        /// the constructor body runs.
        /// </summary>
        private Image imgPlus = Noemi.Properties.Resources.plus;
        private Image imgMoins = Noemi.Properties.Resources.moins;
        /// <summary>
        /// RM reads the Ent_Automatique resource set and maRM the translation set; the constructor
        /// creates both before any code asks them for strings.
        /// </summary>
        protected ResourceManager RM;
        protected ResourceManager maRM;
        /// <summary>
        /// Copied from the constructor argument.
        /// </summary>
        private bool isVolume;
        /// <summary>
        /// One descriptor per grid column; the cell loader finds a cell's column with IndexOf and
        /// links a clearance to the descriptor just before or after it.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// One descriptor per grid row, used the same way as widthRangeeList for row clearances.
        /// </summary>
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cell grid indexed [row][column], the order both loaders walk; row 0 here holds the
        /// model's last row.
        /// </summary>
        private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        private List<PictureBox> widthPbMore = new List<PictureBox>();
        private List<PictureBox> heightPbMore = new List<PictureBox>();
        /// <summary>
        /// Size items built in the constructor; each object is also inserted into
        /// contextMenuStripRangee, so the list and the menu share the same items.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        /// <summary>
        /// ChargementStructure fills each wall field from addMur only when the model's matching
        /// wall flag is true; otherwise it leaves the field untouched.
        /// </summary>
        private Control controlMurTop;
        private Control controlMurBottom;
        private Control controlMurLeft;
        private Control controlMurRight;
        private InfoMaille currentMaille;
        private InfoRangee currentRangee;
        private bool currentRangeeIsWidth;
        public int nombreNiveaux;
        private bool isMsgDeg;
        /// <summary>
        /// Created in InitialisationComboBox around degagementToolStripMenuItem.
        /// </summary>
        private ToolStripMenuDegagement menuDeg;
        private decimal sauveHauteur = 0M;
        /// <summary>
        /// Reads hauteurText rounded to two decimals with Math.Round's default banker's rounding,
        /// so 2.345 reads as 2.34 and 2.355 as 2.36; writes store the value unrounded.
        /// </summary>
        private decimal hauteur
        {
            get
            {
                return Math.Round(this.hauteurText, 2);
            }
            set
            {
                this.hauteurText = value;
            }
        }
        /// <summary>
        /// Unrounded height behind hauteur; reading hauteur never changes it.
        /// </summary>
        private decimal hauteurText = 0M;
        private decimal hauteurInf = 0M;
        private decimal hauteurSup = 0M;

        /// <summary>
        /// The constructor calls InitializeComponent before any of its code touches these controls.
        /// </summary>
        private IContainer components;
        private Panel panelStruct;
        private Label labelLarg;
        private Label labelLong;
        private NumericUpDown numericHeight;
        private NumericUpDown numericWidth;
        private GroupBox groupBoxAutoMake;
        private ComboBox cbb_MailleDefaut;
        private ContextMenuStrip contextMenuStripMaille;
        private Label labelMailleDefaut;
        private GroupBox grpb_ProtecCouvreur;
        private ComboBox cbb_ProtecCouvreur;
        protected GroupBox grpb_MontDepFinit;
        private Label lb_Calage;
        private ComboBox cbb_Calage;
        private ComboBox cbb_ChoixSR;
        private ComboBox cbb_ChoixDepFacade;
        private Button bt_AffichCompoMont;
        private Label lb_Départ;
        protected ComboBox cbb_DepartExt;
        protected ComboBox cbb_DepartInt;
        private Label lb_Exterieur;
        private Label lb_Interieur;
        private GroupBox grpb_Amarrage;
        private NumericUpDown num_amarrage;
        private Label lb_nbAmarage;
        private ComboBox cbb_AmarrageRaccord;
        private ComboBox cbb_AmarrageBache;
        private GroupBox grpb_Goupille;
        private ComboBox cbb_Goupilles;
        private GroupBox grpb_Planchers;
        private CheckBox cb_Moise1m;
        private PictureBox pb_InfoPlancher;
        private ComboBox cbb_NiveauPlancher;
        private GroupBox grpb_TypeGC;
        protected ComboBox cbb_TypeGC;
        private GroupBox grpb_HauteurPlanc;
        private Label lb_metre;
        private GroupBox grpb_InfosSR;
        private Label lb_AffichHauteurMax;
        private Label lb_AffichHauteurMin;
        private Label lb_AffichSortieSR;
        private Label lb_HautSupDispo;
        private Label lb_SortiActSR;
        private Label lb_HautInfDispo;
        private GroupBox grpb_SimulatSR;
        private GroupBox grpb_DepFacade;
        private TableLayoutPanel tableLayoutPanelSortieSR;
        private Label lb_BaseCamar;
        private Label lb_DepFacCamar;
        private Label lb_BaseMadrier;
        private Label lb_BaseCP;
        private Label lb_DepFacMadrier;
        private Label lb_BaseAucun;
        private Label lb_DepFacCP;
        private Label lb_DepFacAucun;
        private PictureBox pb_Exclamation;
        private Label lb_Camarteau;
        private Label lb_Madrier;
        private Label lb_ContrePlaqué;
        private Label lb_Aucun;
        private Label labelNbEchaf;
        private NumericUpDown num_NbEchaf;
        private GroupBox grpb_Trappe;
        private ComboBox cbb_TrappeAcces;
        private GroupBox grpb_Caracteristique;
        private Label lb_Largeur;
        private Label lb_Surface;
        private Label lb_Hauteur;
        private Label lb_Longueur;
        private GroupBox grpb_AffichCaracteristiq;
        private TableLayoutPanel tableLayoutPanelLHS;
        private Label lb_SurfaceEchafau;
        private Label lb_SurfaceTravail;
        private Label lb_HauteurTravail;
        private Label lb_HauteurEchafau;
        private Label lb_LargeurTravail;
        private Label lb_LongueurEchafau;
        private Label lb_LongueurTravail;
        private Label lb_LargeurEchafau;
        private ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private RadioButton rb_plancherDamier;
        private RadioButton rb_plancherContinu;
        private ToolStripMenuItem ajouterVideToolStripMenuItem;
        private ToolStripMenuItem ajouterMurToolStripMenuItem;
        private GroupBox groupBoxPlanchers;
        private GroupBox groupBoxContreventement;
        private RadioButton rb_DEnsemble;
        private RadioButton rb_ContrevPalee;
        private NumericUpDown nup_LongPasMont;
        private NumericUpDown nup_LargPasDiago;
        private NumericUpDown nup_LargPasMont;
        private NumericUpDown nup_LongPasDiago;
        private Label labelContrevLargeur;
        private Label labelContrevLongueur;
        private GroupBox groupBox1;
        private CheckBox cb_GC150;
        private GroupBox grpb_GardeCorps;
        private ComboBox cbb_GardeCorps;
        private Label lb_Finition;
        public ComboBox cbb_FinitionExt;
        public ComboBox cbb_FinitionInt;
        private PictureBox pictureBoxMurGauche;
        private PictureBox pictureBoxMurHaut;
        private PictureBox pictureBoxMurDroite;
        private PictureBox pictureBoxMurBas;
        private Panel panel1;
        private Label labelPasDiago;
        private Label labelPasMont;
        private CheckBox cb_Levage;
        private ToolTip toolTip1;
        private Button bt_Start;
        private Timer timerResize;
        private Panel panel2;
        private Label label1;
        private Label label2;
        private Panel panel3;
        private Label label3;
        private Panel panel4;
        private Label label4;
        private Panel panel5;
        private Panel panel6;
        private ToolStripSeparator toolStripSeparator2;
        private Button bt_resetDiagoAuto;
        private Button bt_hauteurDown;
        private Button bt_hauteurUp;
        internal TextBox tb_Hauteur;
        private Button bt_resetPlanchersAuto;
        private ToolStripMenuItem ajouterStructureVideToolStripMenuItem;
        private Label lb_Responsabilite;
        private Panel panel7;
        private Label label5;
        private Button bt_Annuler;
        internal Button bt_Valider;
        private ContextMenuStrip contextMenuStripRangee;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripMenuItem ajouterAlsazoRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterAlsazoToolStripMenuItem;
        private ToolStripMenuItem degagementToolStripMenuItem;
        private PictureBox pb_infosCouvr;
        private ToolStripMenuItem escallierToolStripMenuItem;
        private GroupBox groupBox2;
        private RadioButton radioButtonIsEscalu4p;
        private RadioButton radioButton10pAcier;
        private GroupBox groupBoxSortieEscalu;
        private CheckBox checkBoxSortieEscaluCote;
        private CheckBox checkBoxSortieEscaluAvant;
        private Timer timerHauteur;
        private Label label6;
        private Panel panel8;
        private ToolStripMenuItem stabilisateurToolStripMenuItem1;
        private ToolStripMenuItem ligneDeStabilisateursToolStripMenuItem;
        private ToolStripMenuItem colonneDeStabilisateursToolStripMenuItem;
        private SaveFileDialog saveFileDialog1;
        private Button buttonDescenteDeCharge;
        private PictureBox pb_InfoGC;

        /// <summary>
        /// The model being edited; it is assigned before ChargementStructure reads it.
        /// </summary>
        public om_Volume uneStructure { get; set; }

        public FM_Volume(om_Volume MaStructure, bool isVolume) :
        base()
        {
            // The resource managers come first because InitialisationComboBox and the
            // responsibility label read strings from maRM.
            RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", Assembly.GetExecutingAssembly());
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            // Every later statement that reads or sets a control depends on this call having run.
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
            this.isVolume = isVolume;
            uneStructure = MaStructure;
            // Binds every option list before ChargementStructure assigns SelectedIndex values,
            // since an index is only valid once its list is bound.
            InitialisationComboBox();

            // Builds one size item per cmMailleSizes entry except index 0. It walks downward and
            // inserts each item at position 0, so the menu ends in ascending order. With four
            // sizes, items with Tag 3, 2, 1 are inserted in turn and end ordered 1, 2, 3, labelled
            // strMailleSizes[0] to [2]. Each Tag holds a cmMailleSizes index, one above its
            // label's index.
            for (int i = cmMailleSizes.Length - 1; 0 < i; i--)
            {
                var tmpItem = new ToolStripMenuItem(strMailleSizes[i - 1]);
                tmpItem.Tag = i;
                tmpItem.Click += new EventHandler(this.dimensionToolStripMenuItem_Click);
                this.contextMenuDimension.Insert(0, tmpItem);
                // Inserting at 0 puts the size items above whatever contextMenuStripRangee already
                // contains.
                this.contextMenuStripRangee.Items.Insert(0, tmpItem);
            }

            checkTypeEscalier(MaStructure);

            // This loads the structure before the NbEchaf maximum below is set; it raises the
            // maximum itself when the stored count is above it.
            ChargementStructure();

            // Each reset button stays visible only when the model's matching automatic flag is
            // false.
            if (uneStructure.isDiagoAuto)
            {
                bt_resetDiagoAuto.Visible = false;
            }
            if (uneStructure.isPlancherAuto)
            {
                bt_resetPlanchersAuto.Visible = false;
            }

            // Keeps the maximum at 1000 or above and raises it to the model's count when that
            // count is larger, so the Value assignment below stays in range; 1500 structures give
            // a maximum of 1500, 20 give 1000.
            if (MaStructure.NbStructures < 1000)
            {
                num_NbEchaf.Maximum = 1000;
            }
            else
            {
                num_NbEchaf.Maximum = MaStructure.NbStructures;
            }
            num_NbEchaf.Value = MaStructure.NbStructures;
            // buttonDescenteDeCharge is hidden unless the ToolBox domain check returns true.
            if (!ToolBox.isELMERODomain())
            {
                this.buttonDescenteDeCharge.Visible = false;
            }
        }

        protected void InitialisationComboBox()
        {
            // These tooltips go on a new local ToolTip, not on the form's toolTip1 field.
            ToolTip toolTip1 = new ToolTip();
            toolTip1.SetToolTip(this.numericWidth, maRM.GetString("InfoVolumeLongueur"));
            toolTip1.SetToolTip(this.numericHeight, maRM.GetString("InfoVolumeLargeur"));
            toolTip1.SetToolTip(this.cbb_MailleDefaut, maRM.GetString("InfoVolumeMailleDef"));
            toolTip1.SetToolTip(this.bt_Start, maRM.GetString("InfoVolumeGeneStruct"));
            toolTip1.SetToolTip(this.panelStruct, maRM.GetString("InfoVolumeClick"));
            // Remplir les Combobox
            foreach (string elem in strMailleSizes)
            {
                this.cbb_MailleDefaut.Items.Add(elem);
            }

            // The default mesh is the second-to-last label; with five labels that is index 3.
            cbb_MailleDefaut.SelectedIndex = strMailleSizes.Length - 2;
            // Both dimensions get as their minimum cmMailleSizes[1] divided by 100, the first
            // entry the size menu offers, because that menu also skips index 0.
            numericWidth.Minimum = numericHeight.Minimum = (decimal)(cmMailleSizes[1] / 100);

            // Each list is bound as a string array, and its order defines the integer ids
            // ChargementStructure maps to SelectedIndex; for example idTypeBase 2 selects the
            // third Socle label.
            cbb_DepartInt.DataSource = new string[] { maRM.GetString("DepartM1"), maRM.GetString("DepartM2"), maRM.GetString("DepartM3"), maRM.GetString("DepartM4") };
            cbb_DepartExt.DataSource = new string[] { maRM.GetString("DepartM1"), maRM.GetString("DepartM2"), maRM.GetString("DepartM3"), maRM.GetString("DepartM4") };
            cbb_FinitionInt.DataSource = new string[] { maRM.GetString("Finition1"), maRM.GetString("Finition2") };
            cbb_FinitionExt.DataSource = new string[] { maRM.GetString("Finition1"), maRM.GetString("Finition2") };

            cbb_ChoixDepFacade.DataSource = new string[] { maRM.GetString("Depart1"), maRM.GetString("Depart2"), maRM.GetString("Aucun") };
            cbb_ChoixSR.DataSource = new string[] { maRM.GetString("Socle1"), maRM.GetString("Socle2"), maRM.GetString("Socle3"), maRM.GetString("Socle4"), maRM.GetString("Socle5"), maRM.GetString("Socle6"), maRM.GetString("Socle7"), maRM.GetString("Socle8") };
            cbb_Calage.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("CP"), maRM.GetString("Madrier"), maRM.GetString("Camarteau") };
            cbb_TypeGC.DataSource = new string[] { maRM.GetString("GCMoiseGCMontage"), maRM.GetString("GCMoiseEPI"), maRM.GetString("GCPresto"), maRM.GetString("GCMDS") };
            // Two fixed labels: ChargementStructure selects the second when isGCInt is true.
            cbb_GardeCorps.DataSource = new string[] { "GC Ext.", "GC Ext./Int." };
            cbb_TrappeAcces.DataSource = new string[] { "Panatrap", maRM.GetString("Trappe") };
            cbb_NiveauPlancher.DataSource = new string[] { maRM.GetString("PlancherTN"), maRM.GetString("PlancherH") };
            cbb_Goupilles.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("Goupilles"), maRM.GetString("Boulons") };
            // Binding a DataSource raises SelectedIndexChanged, so this handler is detached around
            // the assignment and does not run while the form is still being built.
            cbb_AmarrageBache.SelectedIndexChanged -= new EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
            cbb_AmarrageBache.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("ADeterminer"), maRM.GetString("EchafNonBach"), maRM.GetString("EchafBach"), maRM.GetString("ECHAFilet") };
            cbb_AmarrageBache.SelectedIndexChanged += new EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
            cbb_AmarrageRaccord.DataSource = new string[] { maRM.GetString("Raccord1"), maRM.GetString("Raccord2") };
            cbb_ProtecCouvreur.DataSource = new string[] { maRM.GetString("Aucune"), "1 m 50", "2 m 00" };

			// The End event of this wrapper is routed to toolStripMenuDegagement_End.
			menuDeg = new ToolStripMenuDegagement(degagementToolStripMenuItem);
			menuDeg.End += toolStripMenuDegagement_End;

		}

        /// <summary>
        /// Copies the model into the controls. Numeric ids become SelectedIndex values, so an id
        /// outside a list's range makes the ComboBox throw ArgumentOutOfRangeException. The grid is
        /// built partway through, before the height display and the departure lists are set.
        /// </summary>
        protected void ChargementStructure()
        {
            if (uneStructure.NbStructures > num_NbEchaf.Maximum)
                num_NbEchaf.Maximum = uneStructure.NbStructures;
            num_NbEchaf.Value = uneStructure.NbStructures;
            // The height is set here and again once the grid has been built.
            hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);
            // isPlancherTousNiv true maps to index 0, false to index 1.
            cbb_NiveauPlancher.SelectedIndex = uneStructure.isPlancherTousNiv ? 0 : 1;
            cbb_TrappeAcces.SelectedIndex = Convert.ToInt32(uneStructure.idTrappeAcces);
            cbb_ProtecCouvreur.SelectedIndex = Convert.ToInt32(uneStructure.idProtecCouvreur);
            cbb_Goupilles.SelectedIndex = Convert.ToInt32(uneStructure.idGoupilles);
            cb_Levage.Checked = uneStructure.isLevage;
            cbb_FinitionExt.SelectedIndex = Convert.ToInt32(uneStructure.idFinitionExt);
            cbb_FinitionInt.SelectedIndex = Convert.ToInt32(uneStructure.idFinitionInt);
            cbb_ChoixDepFacade.SelectedIndex = uneStructure.idTypeDepart;
            // cbb_Calage_SelectedIndexChanged is detached from cbb_ChoixSR while its index is set,
            // so that handler does not run for this load; cbb_Calage is then set with its own
            // handlers attached.
            this.cbb_ChoixSR.SelectedIndexChanged -= new EventHandler(this.cbb_Calage_SelectedIndexChanged);
            this.cbb_ChoixSR.SelectedIndex = uneStructure.idTypeBase;
            this.cbb_ChoixSR.SelectedIndexChanged += new EventHandler(this.cbb_Calage_SelectedIndexChanged);
            cbb_Calage.SelectedIndex = uneStructure.typeCalage;

            // A stair type of 10pVoleeAcier disables the exit group; its two check boxes are still
            // set from the model just after.
            if (uneStructure.typEscalier == "10pVoleeAcier")
            {
                groupBoxSortieEscalu.Enabled = false;
            }

            checkBoxSortieEscaluAvant.Checked = uneStructure.isSortieEscaluAvant;
            checkBoxSortieEscaluCote.Checked = uneStructure.isSortieEscaluCote;
            cbb_AmarrageBache.SelectedIndex = uneStructure.idTypeAmarrage;
            cbb_AmarrageRaccord.SelectedIndex = uneStructure.idTypeRaccordAmarrage;
            // nbAmarrage is cast to decimal; a value outside num_amarrage's Minimum and Maximum
            // makes NumericUpDown throw ArgumentOutOfRangeException, and the bracing step values
            // below follow the same rule.
            num_amarrage.Value = (decimal)uneStructure.nbAmarrage;
            lb_AffichHauteurMax.Text = uneStructure.HauteurMax.ToString() + " m";
            lb_AffichHauteurMin.Text = uneStructure.HauteurMin.ToString() + " m";
            if (uneStructure.isPlancherDamier)
                this.rb_plancherDamier.Checked = true;
            else
                this.rb_plancherContinu.Checked = true;

            // Only the width bracing's palee flag picks the radio button; the length bracing's
            // flag is not read here.
            if (uneStructure.contreventementLarg.palee)
                rb_ContrevPalee.Checked = true;
            else
                rb_DEnsemble.Checked = true;

            nup_LargPasDiago.Value = (decimal)uneStructure.contreventementLarg.pas_diago;
            nup_LargPasMont.Value = (decimal)uneStructure.contreventementLarg.pas_montee;

            nup_LongPasDiago.Value = (decimal)uneStructure.contreventementLong.pas_diago;
            nup_LongPasMont.Value = (decimal)uneStructure.contreventementLong.pas_montee;

            // Only isGCInt equal to true selects index 1; any other value selects index 0.
            cbb_GardeCorps.SelectedIndex = (uneStructure.structure.isGCInt == true) ? 1 : 0;
            cbb_TypeGC.SelectedIndex = uneStructure.structure.idTypeGC;
            cb_GC150.Checked = uneStructure.structure.isGC1m50;
            cb_Moise1m.Checked = uneStructure.structure.isMoise1m;

            // Each wall flag adds its own control through addMur, checked in the order top,
            // bottom, left, right.
            if (uneStructure.structure.isMurTop)
            {
                this.controlMurTop = addMur();
            }

            if (uneStructure.structure.isMurBottom)
            {
                this.controlMurBottom = addMur();
            }

            if (uneStructure.structure.isMurLeft)
            {
                this.controlMurLeft = addMur();
            }

            if (uneStructure.structure.isMurRight)
            {
                this.controlMurRight = addMur();
            }

            // The grid must exist before initRangeeStab, which reads the cell flags
            // ChargementMailles sets.
            ChargementMailles();
            initRangeeStab();

            // The height is assigned again once the grid exists, then displayed by
            // afficherHauteur.
            hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);
            afficherHauteur();

            // The departure lists are selected last, after the grid and the height are in place.
            cbb_DepartExt.SelectedIndex = uneStructure.idMontDepExt;
            cbb_DepartInt.SelectedIndex = uneStructure.idMontDepInt;
        }

        protected void ChargementMailles()
        {

            // Nothing is built when the model has no structure.
            if (uneStructure.structure != null)
            {
                // Creates one row descriptor per model row, walking from the last row to the first
                // and inserting each at position 0 with the false argument.
                for (int j = uneStructure.structure.rows.Count - 1; j >= 0; j--)
                {
                    var mtxRow = uneStructure.structure.rows[j];
                    this.addHeightControls(mtxRow.idLargeurMaille);
                    this.insertHeightControlM(0, false);
                }
                // Columns are taken from the first row's mailles only, each added and then
                // inserted at the last position of widthRangeeList.
                if (uneStructure.structure.rows.Count > 0)
                {
                    foreach (var mtxMaille in uneStructure.structure.rows[0].mailles)
                    {
                        this.addWidthControls(mtxMaille.idLongeurMaille);
                        this.insertWidthControlM(this.widthRangeeList.Count - 1, false);
                    }
                }
                // The copy loop below reads listInfoMaille, so it relies on the calls above having
                // filled it.
                this.updatePanel();
                // Screen rows and model rows run in opposite directions: with three rows, hIndex
                // 0, 1, 2 read rows[2], rows[1], rows[0] as rangeeIndex counts down.
                int rangeeIndex = this.listInfoMaille.Count - 1;
                for (int hIndex = 0; hIndex < this.listInfoMaille.Count; hIndex++)
                {
                    for (int wIndex = 0; wIndex < this.listInfoMaille[hIndex].Count; wIndex++)
                    {
                        // Each model row must hold at least as many mailles as its screen row has
                        // cells, or this index throws.
                        var mtxMaille = uneStructure.structure.rows[rangeeIndex].mailles[wIndex];
                        var infoMaille = this.listInfoMaille[hIndex][wIndex];

                        // Picks the cell's base state in priority order: floor, with an access
                        // flag and a rotation flag taken from isPorteeX; then wall, void, empty
                        // structure; otherwise a plain non-floor cell.
                        if (mtxMaille.isPlancher)
                        {
                            infoMaille.isPlancher = true;
                            if (mtxMaille.isAcces)
                            {
                                infoMaille.isAcces = true;
                            }
                            if (mtxMaille.isPorteeX)
                            {
                                infoMaille.isRotationPlancher = true;
                            }
                        }
                        else if (mtxMaille.isMur)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isMur = true;
                        }
                        else if (mtxMaille.isVide)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isVide = true;
                        }
                        else if (mtxMaille.isStructureVide)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isStructureVide = true;
                        }
                        else
                        {
                            infoMaille.isPlancher = false;
                        }
                        // Stair, stabilizer and the two stair-side states override the base state.
                        // Each one clears isPlancher and isVide, but an earlier wall or
                        // empty-structure flag stays set.
                        if (mtxMaille.isEscalier)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isVide = false;
                            infoMaille.isEscalier = true;
                            infoMaille.typeEscalier = mtxMaille.typEscalier;
                            infoMaille.isStabilisateur = false;
                        }
                        else if (mtxMaille.isStabilisateur)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isVide = false;
                            infoMaille.isEscalier = false;
                            infoMaille.isStabilisateur = true;
                        }
                        else if (mtxMaille.isMailleCoteEsc)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isVide = false;
                            infoMaille.isMailleCoteEsc = true;
                            infoMaille.isStabilisateur = false;
                        }
                        else if (mtxMaille.isMailleEntreeEsc)
                        {
                            infoMaille.isPlancher = false;
                            infoMaille.isVide = false;
                            infoMaille.isMailleEntreeEsc = true;
                            infoMaille.isStabilisateur = false;
                        }

                        // Model diagonal flags map to sides: isDiagoG to left, isDiagoInt to top,
                        // isDiagoD to right, isDiagoExt to bottom. A side with no diagonal control
                        // keeps isDiag false and is not coloured.
                        if (mtxMaille.isDiagoG)
                        {
                            if (infoMaille.diagLeft.controlDiag != null)
                            {
                                infoMaille.diagLeft.isDiag = true;
                                infoMaille.diagLeft.controlDiag.BackColor = System.Drawing.Color.Black;
                            }
                            else
                            {
                                infoMaille.diagLeft.isDiag = false;
                            }
                        }
                        if (mtxMaille.isDiagoInt)
                        {
                            if (infoMaille.diagTop.controlDiag != null)
                            {
                                infoMaille.diagTop.isDiag = true;
                                infoMaille.diagTop.controlDiag.BackColor = System.Drawing.Color.Black;
                            }
                            else
                            {
                                infoMaille.diagTop.isDiag = false;
                            }
                        }
                        if (mtxMaille.isDiagoD)
                        {
                            if (infoMaille.diagRight.controlDiag != null)
                            {
                                infoMaille.diagRight.isDiag = true;
                                infoMaille.diagRight.controlDiag.BackColor = System.Drawing.Color.Black;
                            }
                            else
                            {
                                infoMaille.diagRight.isDiag = false;
                            }
                        }
                        if (mtxMaille.isDiagoExt)
                        {
                            if (infoMaille.diagBottom.controlDiag != null)
                            {
                                infoMaille.diagBottom.isDiag = true;
                                infoMaille.diagBottom.controlDiag.BackColor = System.Drawing.Color.Black;
                            }
                            else
                            {
                                infoMaille.diagBottom.isDiag = false;
                            }
                        }
                        // Length bracing indices name horizontal grid edges from 0 to the row
                        // count. An index equal to rangeeIndex adds the cell's bottom diagonal.
                        // The index equal to the row count adds top diagonals, and only on the
                        // model's last row, which is hIndex 0. With three rows, index 3 marks the
                        // tops of hIndex 0 and index 0 the bottoms of hIndex 2.
                        foreach (var indexLong in uneStructure.contreventementLong.indexContrevDEnsemble)
                        {
                            if (indexLong == rangeeIndex)
                            {
                                InfoDiag diago = getDiagoBottom(hIndex, wIndex);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                            else if (indexLong == this.listInfoMaille.Count && rangeeIndex == this.listInfoMaille.Count - 1)
                            {
                                InfoDiag diago = getDiagoTop(hIndex, wIndex);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                        }
                        // Width bracing indices work the same way across columns. An index equal
                        // to wIndex adds the cell's left diagonal, and the index equal to the
                        // column count adds right diagonals on the last column. A null diagonal is
                        // skipped.
                        foreach (var indexLarg in uneStructure.contreventementLarg.indexContrevDEnsemble)
                        {
                            if (indexLarg == wIndex)
                            {
                                InfoDiag diago = getDiagoLeft(hIndex, wIndex);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                            else if (indexLarg == this.listInfoMaille[hIndex].Count && wIndex == this.listInfoMaille[hIndex].Count - 1)
                            {
                                InfoDiag diago = getDiagoRight(hIndex, wIndex);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                        }
                        // Every cell in a column shares one width descriptor, so the first cell
                        // carrying the clearance applies it and the isDegagement check skips the
                        // others. A clearance marked precedent links to the previous column and
                        // one marked suivant to the next; otherwise only the height is given. For
                        // example, column 2 with precedent links to widthRangeeList[1].
                        if (mtxMaille.isDegagementX && !infoMaille.width.isDegagement)
                        {
                            var index = this.widthRangeeList.IndexOf(infoMaille.width);
                            if (index >= 0)
                            {
                                if (mtxMaille.degagementX.precedent)
                                {
                                    infoMaille.width.addDegagement((decimal)mtxMaille.degagementX.hauteurDegagement, mtxMaille.degagementX.idTypeDegagement, this.widthRangeeList[index - 1]);
                                }
                                else if (mtxMaille.degagementX.suivant)
                                {
                                    infoMaille.width.addDegagement((decimal)mtxMaille.degagementX.hauteurDegagement, mtxMaille.degagementX.idTypeDegagement, this.widthRangeeList[index + 1]);
                                }
                                else
                                {
                                    infoMaille.width.addDegagement((decimal)mtxMaille.degagementX.hauteurDegagement);
                                }
                            }
                        }
                        // Row clearances follow the same rule, using the shared height descriptor
                        // and heightRangeeList.
                        if (mtxMaille.isDegagementY && !infoMaille.height.isDegagement)
                        {
                            var index = this.heightRangeeList.IndexOf(infoMaille.height);
                            if (index >= 0)
                            {
                                if (mtxMaille.degagementY.precedent)
                                {
                                    infoMaille.height.addDegagement((decimal)mtxMaille.degagementY.hauteurDegagement, mtxMaille.degagementY.idTypeDegagement, this.heightRangeeList[index - 1]);
                                }
                                else if (mtxMaille.degagementY.suivant)
                                {
                                    infoMaille.height.addDegagement((decimal)mtxMaille.degagementY.hauteurDegagement, mtxMaille.degagementY.idTypeDegagement, this.heightRangeeList[index + 1]);
                                }
                                else
                                {
                                    infoMaille.height.addDegagement((decimal)mtxMaille.degagementY.hauteurDegagement);
                                }
                            }
                        }
                        // Refreshes the cell's display once all its flags have been set.
                        infoMaille.majControl();
                    }
                    rangeeIndex -= 1;
                }
            }
        }

        /// <summary>
        /// Marks a stabilizer cell's row descriptor when the neighbour in tMaille slot 1 or 5 is a
        /// floor, and its column descriptor when slot 3 or 7 is. Null neighbours are skipped. The
        /// method reads flags set by ChargementMailles, so it must run after it.
        /// </summary>
        private void initRangeeStab()
        {
            for (int y = 0; y < this.listInfoMaille.Count; y++)
            {
                for (int x = 0; x < this.listInfoMaille[y].Count; x++)
                {
                    InfoMaille unInfoMaille = this.listInfoMaille[y][x];
                    if (unInfoMaille.isStabilisateur)
                    {
                        if ((unInfoMaille.tMaille[1] != null && unInfoMaille.tMaille[1].isPlancher) || (unInfoMaille.tMaille[5] != null && unInfoMaille.tMaille[5].isPlancher))
                        {
                            unInfoMaille.height.rangeeStab = true;
                        }
                        if ((unInfoMaille.tMaille[3] != null && unInfoMaille.tMaille[3].isPlancher) || (unInfoMaille.tMaille[7] != null && unInfoMaille.tMaille[7].isPlancher))
                        {
                            unInfoMaille.width.rangeeStab = true;
                        }
                    }
                }
            }
        }

    }
}
