/*
 * Dialog that lets a user edit an om_BelrirelVolume: its options through combo boxes, check boxes
 * and numerics, and its layout through a grid of mailles. The constructor loads the translation
 * resources and the designer controls, binds every combo box, then copies the object into the
 * controls through ChargementStructure, which in turn builds the grid in ChargementMailles.
 * EnregistrementStructure does the reverse: it writes the controls back, and EnregistrementMailles
 * then replaces uneStructure.structure with a new structure built from the grid. Loading and
 * saving share three collections: the column rangées, the row rangées and the cell grid. Combos
 * must be bound before they are loaded, because a stored id is used directly as a SelectedIndex.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.Text;
using System.Threading;
using System.Windows.Forms;

using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    public partial class FM_BelrirelVolume : Form
    {
        /// <summary>
        /// Object being edited: read when the form opens, and written back by
        /// EnregistrementStructure, which also replaces its structure property with a new instance.
        /// </summary>
        public Noemi.Metier.om_BelrirelVolume uneStructure { get; set; }

        private System.Drawing.Image imgPlus = Properties.Resources.plus;
        private System.Drawing.Image imgMoins = Properties.Resources.moins;
        /// <summary>
        /// Column rangées, in the same order as the second index of listInfoMaille; each
        /// InfoMaille.width is looked up in this list by reference.
        /// </summary>
        List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Row rangées, in the same order as the first index of listInfoMaille and as the
        /// heightRangeeList loop in EnregistrementMailles.
        /// </summary>
        List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cell grid indexed [row][column]; grid row 0 matches the last row of
        /// uneStructure.structure.rows, so loading and saving both walk rows in reverse.
        /// </summary>
        List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        List<PictureBox> widthPbMore = new List<PictureBox>();
        List<PictureBox> heightPbMore = new List<PictureBox>();
        List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        /// <summary>
        /// RM reads the Ent_Automatique resources and maRM reads MesTraductions; every label and
        /// tooltip text shown in this code comes from maRM.
        /// </summary>
        protected ResourceManager RM, maRM; // Ressources des traductions
        bool isVolume;

        /// <summary>
        /// A wall exists on a side exactly when its control field is non-null;
        /// EnregistrementMailles turns these four references into the isMurTop to isMurRight flags.
        /// </summary>
        private Control controlMurTop;
        private Control controlMurBottom;
        private Control controlMurLeft;
        private Control controlMurRight;

        private const float ht_maneton = 0.03f;
        private const float val_DP = 0.085f;
        private const float val_base = 0.415f;
        public const int diagSize = 4;

        /// <summary>
        /// Holds the exterior depart index the structure had when it was loaded.
        /// </summary>
        int defaultIndexExt = 0;
        InfoMaille currentMaille;
        InfoRangee currentRangee;
        bool currentRangeeIsWidth = false;

        bool isMsgDeg = false;
        /// <summary>
        /// Wraps degagementToolStripMenuItem; its End event is wired in InitialisationComboBox.
        /// </summary>
        ToolStripMenuDegagement menuDeg;

        private decimal sauveHauteur;
        /// <summary>
        /// The getter rounds to two decimals with Math.Round's default banker's rounding, while the
        /// setter stores the raw value: 2.345 reads back as 2.34 and 2.355 as 2.36. Saving
        /// therefore always stores the rounded figure.
        /// </summary>
        private decimal hauteur
        {
            get
            {
                return Math.Round( hauteurText , 2);
            }
            set
            {
                hauteurText = value;
            }
        }
        private decimal hauteurText;
        private decimal hauteurInf;
        private decimal hauteurSup;

        /// <summary>
        /// Designer fields have no initializer here, so they are null until assigned; the
        /// constructor touches none of them before InitializeComponent.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel panelStruct;
        private System.Windows.Forms.Label labelLarg;
        private System.Windows.Forms.Label labelLong;
        private System.Windows.Forms.NumericUpDown numericHeight;
        private System.Windows.Forms.NumericUpDown numericWidth;
        private System.Windows.Forms.GroupBox groupBoxAutoMake;
        private System.Windows.Forms.ComboBox cbb_MailleDefaut;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripMaille;
        private System.Windows.Forms.Label labelMailleDefaut;
        private System.Windows.Forms.GroupBox grpb_ProtecCouvreur;
        private System.Windows.Forms.ComboBox cbb_ProtecCouvreur;
        protected System.Windows.Forms.GroupBox grpb_MontDepFinit;
        private System.Windows.Forms.Label lb_Calage;
        private System.Windows.Forms.ComboBox cbb_Calage;
        private System.Windows.Forms.ComboBox cbb_ChoixSR;
        private System.Windows.Forms.ComboBox cbb_ChoixDepFacade;
        private System.Windows.Forms.Button bt_AffichCompoMont;
        private System.Windows.Forms.Label lb_Départ;
        protected System.Windows.Forms.ComboBox cbb_DepartExt;
        protected System.Windows.Forms.ComboBox cbb_DepartInt;
        private System.Windows.Forms.Label lb_Exterieur;
        private System.Windows.Forms.Label lb_Interieur;
        private System.Windows.Forms.GroupBox grpb_Amarrage;
        private System.Windows.Forms.NumericUpDown num_amarrage;
        private System.Windows.Forms.Label lb_nbAmarage;
        private System.Windows.Forms.ComboBox cbb_AmarrageRaccord;
        private System.Windows.Forms.ComboBox cbb_AmarrageBache;
        private System.Windows.Forms.GroupBox grpb_Goupille;
        private System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.GroupBox grpb_Planchers;
        private System.Windows.Forms.CheckBox cb_Moise1m;
        private System.Windows.Forms.PictureBox pb_InfoPlancher;
        private System.Windows.Forms.ComboBox cbb_NiveauPlancher;
        private System.Windows.Forms.GroupBox grpb_TypeGC;
        protected System.Windows.Forms.ComboBox cbb_TypeGCExt;
        private System.Windows.Forms.GroupBox grpb_HauteurPlanc;
        private System.Windows.Forms.Label lb_metre;
        private System.Windows.Forms.GroupBox grpb_InfosSR;
        private System.Windows.Forms.Label lb_AffichHauteurMax;
        private System.Windows.Forms.Label lb_AffichHauteurMin;
        private System.Windows.Forms.Label lb_AffichSortieSR;
        private System.Windows.Forms.Label lb_HautSupDispo;
        private System.Windows.Forms.Label lb_SortiActSR;
        private System.Windows.Forms.Label lb_HautInfDispo;
        private System.Windows.Forms.GroupBox grpb_SimulatSR;
        private System.Windows.Forms.GroupBox grpb_DepFacade;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelSortieSR;
        private System.Windows.Forms.Label lb_BaseCamar;
        private System.Windows.Forms.Label lb_DepFacCamar;
        private System.Windows.Forms.Label lb_BaseMadrier;
        private System.Windows.Forms.Label lb_BaseCP;
        private System.Windows.Forms.Label lb_DepFacMadrier;
        private System.Windows.Forms.Label lb_BaseAucun;
        private System.Windows.Forms.Label lb_DepFacCP;
        private System.Windows.Forms.Label lb_DepFacAucun;
        private System.Windows.Forms.PictureBox pb_Exclamation;
        private System.Windows.Forms.Label lb_Camarteau;
        private System.Windows.Forms.Label lb_Madrier;
        private System.Windows.Forms.Label lb_ContrePlaqué;
        private System.Windows.Forms.Label lb_Aucun;
        private System.Windows.Forms.Label labelNbEchaf;
        private System.Windows.Forms.NumericUpDown num_NbEchaf;
        private System.Windows.Forms.GroupBox grpb_Trappe;
        private System.Windows.Forms.ComboBox cbb_TrappeAcces;
        private System.Windows.Forms.GroupBox grpb_Caracteristique;
        private System.Windows.Forms.Label lb_Largeur;
        private System.Windows.Forms.Label lb_Surface;
        private System.Windows.Forms.Label lb_Hauteur;
        private System.Windows.Forms.Label lb_Longueur;
        private System.Windows.Forms.GroupBox grpb_AffichCaracteristiq;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelLHS;
        private System.Windows.Forms.Label lb_SurfaceEchafau;
        private System.Windows.Forms.Label lb_SurfaceTravail;
        private System.Windows.Forms.Label lb_HauteurTravail;
        private System.Windows.Forms.Label lb_HauteurEchafau;
        private System.Windows.Forms.Label lb_LargeurTravail;
        private System.Windows.Forms.Label lb_LongueurEchafau;
        private System.Windows.Forms.Label lb_LongueurTravail;
        private System.Windows.Forms.Label lb_LargeurEchafau;
        private System.Windows.Forms.ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private System.Windows.Forms.RadioButton rb_plancherDamier;
        private System.Windows.Forms.RadioButton rb_plancherContinu;
        private System.Windows.Forms.ToolStripMenuItem ajouterVideToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterMurToolStripMenuItem;
        private System.Windows.Forms.GroupBox groupBoxPlanchers;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.CheckBox cb_GC150;
        private System.Windows.Forms.GroupBox grpb_GardeCorps;
        private System.Windows.Forms.ComboBox cbb_GardeCorps;
        private System.Windows.Forms.PictureBox pictureBoxMurGauche;
        private System.Windows.Forms.PictureBox pictureBoxMurHaut;
        private System.Windows.Forms.PictureBox pictureBoxMurDroite;
        private System.Windows.Forms.PictureBox pictureBoxMurBas;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.CheckBox cb_Levage;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.Button bt_Start;
        private System.Windows.Forms.Timer timerResize;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.Button bt_hauteurDown;
        private System.Windows.Forms.Button bt_hauteurUp;
        internal System.Windows.Forms.TextBox tb_Hauteur;
        private System.Windows.Forms.Button bt_resetPlanchersAuto;
        private System.Windows.Forms.ToolStripMenuItem ajouterStructureVideToolStripMenuItem;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripRangee;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem ajouterAlsazoRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ajouterAlsazoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem degagementToolStripMenuItem;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel7;
        private System.Windows.Forms.GroupBox groupBoxPlancherBas;
        private System.Windows.Forms.CheckBox cbb_Plancher_Bas_Partout;
        private System.Windows.Forms.Timer timerHauteur;
        private System.Windows.Forms.ToolStripMenuItem escalierToolStripMenuItem;
        private System.Windows.Forms.PictureBox pb_InfoGC;
        protected System.Windows.Forms.ComboBox cbb_TypeGCInt;
        private System.Windows.Forms.Label labelGcExt;
        private System.Windows.Forms.Label labelGcInt;

        /// <summary>
        /// Takes the object to edit and a flag that is kept in isVolume. The order of the steps
        /// below matters, because each one reads what the one before it set up.
        /// </summary>
        public FM_BelrirelVolume(Noemi.Metier.om_BelrirelVolume MaStructure, bool isVolume)
        {
            // Both resource managers are created first, because InitialisationComboBox and the
            // responsibility label read maRM.
            RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            this.InitializeComponent();
            ToolBox.initSocieteForm(this);

            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            // The object must be stored before ChargementStructure, which reads it through
            // uneStructure.
            this.isVolume = isVolume;
            this.uneStructure = MaStructure;

            // Binds every combo before ChargementStructure assigns SelectedIndex values; assigning
            // a non-negative index to an empty ComboBox throws ArgumentOutOfRangeException.
            InitialisationComboBox();
            // Each time the form opens, the structure's typEscalier is reset to this fixed value.
            MaStructure.typEscalier = "'4pVoleeAcierMI";

            // Builds one dimension menu item per maille size from index 2 upward. Item i shows
            // strMailleSizes[i - 1] and carries i in its Tag. Because each item is inserted at
            // position 0 while i counts down, the menu ends up in ascending order: with six sizes
            // it lists tags 2, 3, 4, 5. The same item objects are kept in contextMenuDimension and
            // placed at the top of the rangée context menu.
            for (int i = cmMailleSizes.Length - 1; i > 1; i--)
            {
                ToolStripMenuItem item = new ToolStripMenuItem(strMailleSizes[i - 1]);
                item.Tag = i;
                item.Click += dimensionToolStripMenuItem_Click;
                this.contextMenuDimension.Insert(0, item);
                this.contextMenuStripRangee.Items.Insert(0, item);
            }

            this.ChargementStructure();

            // The reset button for automatic floors is hidden when the structure already uses
            // automatic floors.
            if (uneStructure.isPlancherAuto)
            {
                bt_resetPlanchersAuto.Visible = false;
            }

            // Maximum is at least 1000 and is raised to NbStructures when that is larger, so the
            // Value assignment below cannot fall above the range. With 1500 the maximum becomes
            // 1500; with 200 it stays at 1000.
            if (MaStructure.NbStructures < 1000)
            {
                 num_NbEchaf.Maximum = 1000;
            }
            else
            {
                num_NbEchaf.Maximum = MaStructure.NbStructures;
            }

            num_NbEchaf.Value = MaStructure.NbStructures;
        }

        /// <summary>
        /// Besides binding the combos, this sets the tooltips, the minimum of the two dimension
        /// numerics and the degagement menu helper.
        /// </summary>
        protected void InitialisationComboBox()
        {
            ToolTip info = new ToolTip();
            info.SetToolTip(this.numericWidth, maRM.GetString("InfoVolumeLongueur"));
            info.SetToolTip(this.numericHeight, maRM.GetString("InfoVolumeLargeur"));
            info.SetToolTip(this.cbb_MailleDefaut, maRM.GetString("InfoVolumeMailleDef"));
            info.SetToolTip(this.bt_Start, maRM.GetString("InfoVolumeGeneStruct"));
            info.SetToolTip(this.panelStruct, maRM.GetString("InfoVolumeClick"));

            foreach(string size in FM_BelrirelVolume.strMailleSizes)
            {
                this.cbb_MailleDefaut.Items.Add(size);
            }
            // Preselects the second-to-last size; with six sizes this is index 4.
            this.cbb_MailleDefaut.SelectedIndex = FM_BelrirelVolume.strMailleSizes.Length - 2;

            // Both dimension numerics get the size at index 1 divided by 100 as their minimum. The
            // division is done before the decimal cast, so it follows the array's element type:
            // with an integer type, 150 would give 1, not 1.5.
            this.numericWidth.Minimum = this.numericHeight.Minimum = (decimal)(cmMailleSizes[1] / 100);

            // The depart handlers are detached while their DataSource is bound, because binding
            // moves the selection and would raise SelectedIndexChanged before the form is loaded.
            cbb_DepartInt.SelectedIndexChanged -= cbb_DepartInt_SelectedIndexChanged;
            cbb_DepartExt.SelectedIndexChanged -= cbb_DepartExt_SelectedIndexChanged;
            // Interior and exterior departs offer the same five entries; only the selected index
            // is saved, as idMontDepInt and idMontDepExt.
            cbb_DepartInt.DataSource = new string[] { "P 0m50", "P 1m00", "P 1m50", "P 2m00", "P 3m00" };
            cbb_DepartExt.DataSource = new string[] { "P 0m50", "P 1m00", "P 1m50", "P 2m00", "P 3m00" };
            cbb_DepartExt.SelectedIndexChanged += cbb_DepartExt_SelectedIndexChanged;
            cbb_DepartInt.SelectedIndexChanged += cbb_DepartInt_SelectedIndexChanged;

            // Each combo's position is saved as an id field and used again as SelectedIndex on
            // load, so reordering any of these arrays changes the meaning of ids already stored.
            this.cbb_ChoixDepFacade.DataSource = new string[] { maRM.GetString("Embase"), maRM.GetString("Depart2"), maRM.GetString("Aucun") };
            this.cbb_ChoixSR.DataSource = new string[] { maRM.GetString("VerinDePied"), maRM.GetString("SemelleDeBase"), maRM.GetString("EmbasePlatine"), maRM.GetString("Galet600KGAvecEmbase"), maRM.GetString("GaletDroit2000kg") };
            this.cbb_Calage.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("CP"), maRM.GetString("Madrier"), maRM.GetString("Camarteau") };
            this.cbb_TypeGCExt.DataSource = new string[] { maRM.GetString("GCLisseEPI"), maRM.GetString("GCMDS") };
            this.cbb_TypeGCInt.DataSource = new string[] { maRM.GetString("GCLisseEPI"), maRM.GetString("GCMDS") };
            this.cbb_GardeCorps.DataSource = new string[] { maRM.GetString("GCExt"), maRM.GetString("GCExtInt") };
            this.cbb_TrappeAcces.DataSource = new string[] { maRM.GetString("PlancherTrappeAlu"), maRM.GetString("Trappe") };
            this.cbb_NiveauPlancher.DataSource = new string[] { maRM.GetString("PlancherTN"), maRM.GetString("PlancherH") };
            this.cbb_Goupilles.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("Goupilles"), maRM.GetString("Boulons") };
            // The bache amarrage handler is suspended for the same reason as the depart handlers:
            // binding would raise it too early.
            this.cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            this.cbb_AmarrageBache.DataSource = new string[] { maRM.GetString("Aucun"), maRM.GetString("ADeterminer"), maRM.GetString("EchafNonBach"), maRM.GetString("EchafBach"), maRM.GetString("ECHAFilet") };
            this.cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;
            this.cbb_AmarrageRaccord.DataSource = new string[] { maRM.GetString("Raccord1"), maRM.GetString("Raccord2") };
            // Entry 0 is the translated "none" text; the two heights are fixed, untranslated
            // labels.
            this.cbb_ProtecCouvreur.DataSource = new string[] { maRM.GetString("Aucune"), "1 m 50", "2 m 00" };

            menuDeg = new ToolStripMenuDegagement(degagementToolStripMenuItem);
            menuDeg.End += toolStripMenuDegagement_End;
        }
        /// <summary>
        /// Copies every stored option into its control, creates the wall controls, builds the grid
        /// and finally loads the depart combos. uneStructure.structure is dereferenced here without
        /// a null test, so loading needs it to be set; the null test in ChargementMailles does not
        /// cover this method.
        /// </summary>
        protected void ChargementStructure()
        {

            // The maximum is raised before Value is assigned, because NumericUpDown throws
            // ArgumentOutOfRangeException for a value above its Maximum.
            this.num_NbEchaf.Maximum = Math.Max(this.num_NbEchaf.Maximum, this.uneStructure.NbStructures);
            this.num_NbEchaf.Value = this.uneStructure.NbStructures;

            // Assigned again after ChargementMailles, so that hauteur holds the stored value when
            // afficherHauteur runs once the grid exists.
            this.hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);

            // Index 0 means floors on every level; EnregistrementStructure saves the inverse
            // mapping, SelectedIndex == 0.
            this.cbb_NiveauPlancher.SelectedIndex = !uneStructure.isPlancherTousNiv ? 1 : 0;
            // Stored ids are used directly as indices, so each one must fall inside the matching
            // array bound in InitialisationComboBox.
            this.cbb_TrappeAcces.SelectedIndex = uneStructure.idTrappeAcces;
            this.cbb_ProtecCouvreur.SelectedIndex = uneStructure.idProtecCouvreur;
            this.cbb_Goupilles.SelectedIndex = uneStructure.idGoupilles;

            this.cb_Levage.Checked = uneStructure.isLevage;
            this.cbb_ChoixDepFacade.SelectedIndex = uneStructure.idTypeDepart;
            // The handler attached to cbb_ChoixSR is suspended so that loading the base type does
            // not run it; cbb_Calage is then set on the next line.
            this.cbb_ChoixSR.SelectedIndexChanged -= cbb_Calage_SelectedIndexChanged;
            this.cbb_ChoixSR.SelectedIndex = uneStructure.idTypeBase;
            this.cbb_ChoixSR.SelectedIndexChanged += cbb_Calage_SelectedIndexChanged;
            this.cbb_Calage.SelectedIndex = uneStructure.typeCalage;
            this.cbb_Plancher_Bas_Partout.Checked = uneStructure.isPlancherBasPartout;
            this.cbb_AmarrageBache.SelectedIndex = uneStructure.idTypeAmarrage;
            this.cbb_AmarrageRaccord.SelectedIndex = uneStructure.idTypeRaccordAmarrage;
            this.num_amarrage.Value = uneStructure.nbAmarrage;

            this.lb_AffichHauteurMax.Text = uneStructure.HauteurMax.ToString() + " m";
            this.lb_AffichHauteurMin.Text = uneStructure.HauteurMin.ToString() + " m";

            if ( uneStructure.isPlancherDamier )
            {
                rb_plancherDamier.Checked = true;
            }
            else
            {
                rb_plancherContinu.Checked = true;
            }

            // Index 1 means an interior garde-corps as well; EnregistrementMailles writes it back
            // as SelectedIndex == 1.
            cbb_GardeCorps.SelectedIndex = uneStructure.structure.isGCInt ? 1 : 0;

            cbb_TypeGCExt.SelectedIndex = uneStructure.idTypeGCExt;
            cbb_TypeGCInt.SelectedIndex = uneStructure.idTypeGCInt;
            cb_GC150.Checked = uneStructure.structure.isGC1m50;
            cb_Moise1m.Checked = uneStructure.structure.isMoise1m;

            // A wall control is created only for each flagged side, and that non-null reference is
            // what saving reads back.
            if ( uneStructure.structure.isMurTop == true )
            {
                controlMurTop = this.addMur();
            }
            if ( uneStructure.structure.isMurBottom == true )
            {
                controlMurBottom = this.addMur();
            }
            if (uneStructure.structure.isMurLeft == true)
            {
                controlMurLeft = this.addMur();
            }
            if (uneStructure.structure.isMurRight == true)
            {
                controlMurRight = this.addMur();
            }

            this.ChargementMailles();

            this.hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);

            this.afficherHauteur();

            // The depart combos are loaded with their handlers detached, so restoring the saved
            // indices runs none of the change logic.
            cbb_DepartInt.SelectedIndexChanged -= cbb_DepartInt_SelectedIndexChanged;
            cbb_DepartExt.SelectedIndexChanged -= cbb_DepartExt_SelectedIndexChanged;
            cbb_DepartExt.SelectedIndex = uneStructure.idMontDepExt;
            cbb_DepartInt.SelectedIndex = uneStructure.idMontDepInt;
            defaultIndexExt = uneStructure.idMontDepExt;


            cbb_DepartExt.SelectedIndexChanged += cbb_DepartExt_SelectedIndexChanged;
            cbb_DepartInt.SelectedIndexChanged += cbb_DepartInt_SelectedIndexChanged;
        }
        /// <summary>
        /// Rebuilds the rangées and the cell grid from uneStructure.structure, then copies each
        /// stored maille's type, diagonals, bracing and degagements onto the matching InfoMaille.
        /// Nothing is done when structure is null.
        /// </summary>
        protected void ChargementMailles()
        {
            if (uneStructure.structure != null)
            {
                int indexR = 0;

                // RECUPERATION DE LA LARGEUR DE LIGNE
                for (int row = uneStructure.structure.rows.Count - 1; row >= 0; row--)
                {
                    Noemi.Metier.Volume.StructureRow uneRow = uneStructure.structure.rows[row];
                    this.addHeightControls(uneRow.idLargeurMaille);
                    this.insertHeightControlM(0);
                }

                // RECUPERATION DE LA LARGEUR DE COLONNE
                if (uneStructure.structure.rows.Count > 0)
                {
                    foreach (Noemi.Metier.Volume.MailleVolume laMaille in uneStructure.structure.rows[0].mailles)
                    {
                        this.addWidthControls(laMaille.idLongeurMaille);
                        this.insertWidthControlM(this.widthRangeeList.Count - 1);
                    }
                }

                this.updatePanel();

                // indexR is the structure row that matches grid row indexC. It starts at the last
                // row and is decremented after each grid row: with 3 rows, grid rows 0, 1, 2 read
                // structure rows 2, 1, 0.
                indexR = listInfoMaille.Count - 1;

                for (int indexC = 0; indexC < this.listInfoMaille.Count; indexC++)
                {
                    for (int index = 0; index < this.listInfoMaille[indexC].Count; index++)
                    {
                        Noemi.Metier.Volume.MailleVolume laMaille = uneStructure.structure.rows[indexR].mailles[index];
                        InfoMaille uneInfo = this.listInfoMaille[indexC][index];
                        // The first true flag wins, in the order plancher, mur, vide,
                        // structureVide. Acces and rotation are copied only for plancher cells.
                        if (laMaille.isPlancher)
                        {
                            uneInfo.isPlancher = true;
                            if (laMaille.isAcces)
                            {
                                uneInfo.isAcces = true;
                            }
                            if ( laMaille.isPorteeX )
                            {
                                uneInfo.isRotationPlancher = true;
                            }
                        }
                        else if (laMaille.isMur)
                        {
                            uneInfo.isPlancher = false;
                            uneInfo.isMur = true;
                        }
                        else if (laMaille.isVide)
                        {
                            uneInfo.isPlancher = false;
                            uneInfo.isVide = true;
                        }
                        else if (laMaille.isStructureVide)
                        {
                            uneInfo.isPlancher = false;
                            uneInfo.isStructureVide = true;
                        }
                        else
                        {
                            uneInfo.isPlancher = false;
                        }
                        // Escalier is checked after the other kinds and overrides plancher and
                        // vide whatever was set above.
                        if (laMaille.isEscalier)
                        {
                            uneInfo.isPlancher = false;
                            uneInfo.isVide = false;
                            uneInfo.isEscalier = true;
                            uneInfo.typeEscalier = laMaille.typEscalier;
                        }


                        // A diagonal is restored only when its control exists, and it is shown in
                        // black. The maille flags map as G to left, Int to top, D to right and Ext
                        // to bottom.
                        if (laMaille.isDiagoG && uneInfo.diagLeft.controlDiag != null)
                        {
                            uneInfo.diagLeft.isDiag = true;
                            uneInfo.diagLeft.controlDiag.BackColor = Color.Black;
                        }
                        if (laMaille.isDiagoInt && uneInfo.diagTop.controlDiag != null)
                        {
                            uneInfo.diagTop.isDiag = true;
                            uneInfo.diagTop.controlDiag.BackColor = Color.Black;
                        }
                        if (laMaille.isDiagoD && uneInfo.diagRight.controlDiag != null)
                        {
                            uneInfo.diagRight.isDiag = true;
                            uneInfo.diagRight.controlDiag.BackColor = Color.Black;
                        }
                        if (laMaille.isDiagoExt && uneInfo.diagBottom.controlDiag != null)
                        {
                            uneInfo.diagBottom.isDiag = true;
                            uneInfo.diagBottom.controlDiag.BackColor = Color.Black;
                        }

                        // Entries in contreventementLong are structure row indices. An entry equal
                        // to the current structure row adds the bottom diagonal of the cell. An
                        // entry equal to the row count means the far edge, and it adds the top
                        // diagonal, but only on grid row 0, where indexR is Count - 1. With 3
                        // rows, an entry of 3 braces the top of grid row 0.
                        foreach (int r in uneStructure.contreventementLong.indexContrevDEnsemble)
                        {
                            if (r == indexR)
                            {
                                InfoDiag diago = this.getDiagoBottom(indexC, index);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                            else if (r == this.listInfoMaille.Count && indexR == this.listInfoMaille.Count - 1)
                            {
                                InfoDiag diago = this.getDiagoTop(indexC, index);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                        }

                        // Entries in contreventementLarg are column indices, handled the same way:
                        // a match adds the left diagonal, and the column count adds the right
                        // diagonal of the last column only. With 4 columns, an entry of 4 braces
                        // the right side of column 3.
                        foreach (int c in uneStructure.contreventementLarg.indexContrevDEnsemble)
                        {
                            if (c == index)
                            {
                                InfoDiag diago = this.getDiagoLeft(indexC, index);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                            else if (c == this.listInfoMaille[indexC].Count && index == this.listInfoMaille[indexC].Count - 1)
                            {
                                InfoDiag diago = this.getDiagoRight(indexC, index);
                                if (diago != null)
                                {
                                    diago.addDiago(false);
                                }
                            }
                        }

                        // A column rangée is shared by every cell in that column, so the
                        // isDegagement guard applies the degagement once, from the first cell that
                        // carries it. precedent pairs it with the previous column and suivant with
                        // the next one; otherwise only the height is given.
                        if (laMaille.isDegagementX && !uneInfo.width.isDegagement)
                        {
                            int indexW = this.widthRangeeList.IndexOf(uneInfo.width);
                            if (indexW >= 0)
                            {
                                if (laMaille.degagementX.precedent)
                                {
                                    uneInfo.width.addDegagement((decimal)laMaille.degagementX.hauteurDegagement, laMaille.degagementX.idTypeDegagement, widthRangeeList[indexW - 1]);
                                }
                                else if (laMaille.degagementX.suivant)
                                {
                                    uneInfo.width.addDegagement((decimal)laMaille.degagementX.hauteurDegagement, laMaille.degagementX.idTypeDegagement, widthRangeeList[indexW + 1]);
                                }
                                else
                                {
                                    uneInfo.width.addDegagement((decimal)laMaille.degagementX.hauteurDegagement);
                                }
                            }
                        }

                        // The same rule for row rangées: the first cell that carries the
                        // degagement applies it, and precedent or suivant links it to the
                        // neighbouring row.
                        if (laMaille.isDegagementY && !uneInfo.height.isDegagement)
                        {
                            int indexH = this.heightRangeeList.IndexOf(uneInfo.height);
                            if (indexH >= 0)
                            {
                                if (laMaille.degagementY.precedent)
                                {
                                    uneInfo.height.addDegagement((decimal)laMaille.degagementY.hauteurDegagement, laMaille.degagementY.idTypeDegagement, heightRangeeList[indexH - 1]);
                                }
                                else if (laMaille.degagementY.suivant)
                                {
                                    uneInfo.height.addDegagement((decimal)laMaille.degagementY.hauteurDegagement, laMaille.degagementY.idTypeDegagement, heightRangeeList[indexH + 1]);
                                }
                                else
                                {
                                    uneInfo.height.addDegagement((decimal)laMaille.degagementY.hauteurDegagement);
                                }
                            }
                        }

                        // Called after all flags and diagonals are set, so the cell's display
                        // reflects its final state.
                        uneInfo.majControl();
                    }

                    indexR--;
                }
            }

        }
        /// <summary>
        /// Copies every control value back into uneStructure, then rebuilds the structure's rows
        /// and mailles last through EnregistrementMailles.
        /// </summary>
        protected void EnregistrementStructure()
        {
            uneStructure.NbStructures = this.num_NbEchaf.Value;

            // Uses the two-decimal value from the hauteur getter, converted to float.
            uneStructure.HauteurPlancher = Convert.ToSingle(this.hauteur);

            uneStructure.isPlancherBasPartout = this.cbb_Plancher_Bas_Partout.Checked;
            uneStructure.isPlancherTousNiv = (this.cbb_NiveauPlancher.SelectedIndex == 0);
            uneStructure.idTrappeAcces = this.cbb_TrappeAcces.SelectedIndex;
            uneStructure.idProtecCouvreur = this.cbb_ProtecCouvreur.SelectedIndex;
            uneStructure.idGoupilles = this.cbb_Goupilles.SelectedIndex;
            uneStructure.isLevage = this.cb_Levage.Checked;
            uneStructure.idMontDepInt = this.cbb_DepartInt.SelectedIndex;
            uneStructure.idMontDepExt = this.cbb_DepartExt.SelectedIndex;
            uneStructure.idTypeDepart = this.cbb_ChoixDepFacade.SelectedIndex;
            uneStructure.idTypeBase = this.cbb_ChoixSR.SelectedIndex;
            uneStructure.typeCalage = this.cbb_Calage.SelectedIndex;
            uneStructure.idTypeAmarrage = this.cbb_AmarrageBache.SelectedIndex;
            uneStructure.idTypeRaccordAmarrage = this.cbb_AmarrageRaccord.SelectedIndex;
            // Convert.ToInt16 rounds a fractional value to the nearest even integer and throws
            // OverflowException beyond the Int16 range.
            uneStructure.nbAmarrage = Convert.ToInt16(this.num_amarrage.Value);

            uneStructure.isPlancherDamier = rb_plancherDamier.Checked;

            for (int indexW = 0; indexW < this.widthRangeeList.Count; indexW++)
            {
                InfoRangee dimW = this.widthRangeeList[indexW];
                if (dimW.isDegagement)
                {
                    Degagement degagement = new Degagement();
                    degagement.hauteurDegagement = (Single)System.Convert.ToSingle(dimW.hauteurDegagement);
                    degagement.idTypeDegagement = dimW.idTypeDegagement;
                }
            }
            foreach (InfoRangee dimH in this.heightRangeeList)
            {
                if (dimH.isDegagement)
                {
                    Degagement degagement = new Degagement();
                    degagement.hauteurDegagement = (Single)System.Convert.ToSingle(dimH.hauteurDegagement);
                    degagement.idTypeDegagement = dimH.idTypeDegagement;
                }
            }

            this.EnregistrementMailles();
        }
        /// <summary>
        /// Builds a brand-new Structure from the controls and the grid. Anything on the previous
        /// structure object that is not written here is not carried over.
        /// </summary>
        protected void EnregistrementMailles()
        {

            uneStructure.structure = new Noemi.Metier.Volume.Structure();

            uneStructure.structure.isGCInt = (cbb_GardeCorps.SelectedIndex == 1);
            uneStructure.idTypeGCExt = this.cbb_TypeGCExt.SelectedIndex;
            uneStructure.idTypeGCInt = this.cbb_TypeGCInt.SelectedIndex;
            uneStructure.structure.isGC1m50 = cb_GC150.Checked;
            uneStructure.structure.isMoise1m = cb_Moise1m.Checked;
            // A side gets its wall flag when its control reference is non-null, mirroring the
            // addMur calls made on load.
            uneStructure.structure.isMurTop = this.controlMurTop != null;
            uneStructure.structure.isMurBottom = this.controlMurBottom != null;
            uneStructure.structure.isMurLeft = this.controlMurLeft != null;
            uneStructure.structure.isMurRight = this.controlMurRight != null;


            // yStructure accumulates the widths of the rows already written; X1Structure restarts
            // at 0 for each row and accumulates maille lengths.
            Single yStructure = 0;
            Single X1Structure = 0;
            int indexRow = 0;
            // The grid is walked from its last row to its first, so structure.rows[0] is the last
            // grid row, which is the pairing ChargementMailles expects. indexRow counts structure
            // rows and indexRowR counts grid rows.
            for (int indexRowR = heightRangeeList.Count - 1; indexRowR >= 0; indexRowR--)
            {
                InfoRangee dimH = this.heightRangeeList[indexRowR];
                X1Structure = 0;

                Noemi.Metier.Volume.StructureRow uneRow = new StructureRow();
                uneStructure.structure.rows.Add(uneRow);
                // The row width is the rangée dimension divided by 100, so 250 gives 2.5.
                uneRow.largeur = (Single)dimH.cmDimension / (Single)100;
                // Each row starts where the previous ones end: widths 2.5 then 1.5 give Y1 values
                // of 0 and 2.5.
                uneRow.Y1 = yStructure;
                uneRow.idLargeurMaille = dimH.idDimension;
                for (int indexC = 0; indexC < this.widthRangeeList.Count; indexC++)
                {
                    InfoRangee dimW = this.widthRangeeList[indexC];
                    // The cell is read as [grid row][column], the same layout the load loop
                    // filled.
                    InfoMaille possMaille = this.listInfoMaille[indexRowR][indexC];

                    Noemi.Metier.Volume.MailleVolume uneMaille;
                    // Escalier cells get their own builder and all other cells the general one.
                    // Both receive the structure row index and the grid row index, because the two
                    // count in opposite directions.
                    if (possMaille.isEscalier)
                    {
                        uneMaille = this.createMailleEscalier(X1Structure, indexRow, indexC, indexRowR, dimH, dimW, possMaille);
                    }
                    else
                    {
                        uneMaille = this.createMailleStructure(X1Structure, indexRow, indexC, indexRowR, dimH, dimW, possMaille);
                    }
                    // Each maille begins at the running X and pushes it forward by its own
                    // longueur, so mailles of 3 and 2 start at 0 and 3.
                    X1Structure += uneMaille.longueur;
                    uneRow.mailles.Add(uneMaille);
                }
                yStructure += uneRow.largeur;
                indexRow++;
            }
        }

    }
}
