/*
 * Loads a stored om_Volume into the volume editing form and mirrors it onto the form's controls.
 * The constructor creates the resource managers and designer controls, fills every combo with
 * translated entries, and adds the maille size items to the rangée context menu.
 * ChargementStructure then copies each stored option into its control, adds wall controls, and
 * rebuilds the grid through ChargementMailles. ChargementMailles fills widthRangeeList,
 * heightRangeeList and listInfoMaille, then copies each maille's flags, diagonals and dégagements
 * onto its InfoMaille. initRangeeStab runs last because it reads those flags. The order matters:
 * combos need their DataSource before a SelectedIndex is set, and cells must exist before flags
 * are copied.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Resources;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Presentation;
using Noemi.Properties;

namespace Noemi.Presentation.Volume
{
	public partial class FM_Volume : Form
	{
		/// <summary>
		/// The getter rounds the stored hauteurText to two decimals with Math.Round's default
		/// to-even rule, so a stored 2.345 reads as 2.34 and 2.355 as 2.36, while the setter keeps
		/// the unrounded value.
		/// </summary>
		private decimal hauteur
		{
			get { return Math.Round(hauteurText, 2); }
			set { hauteurText = value; }
		}


		/// <summary>
		/// The model being edited. It is assigned in the constructor before InitialisationComboBox
		/// and ChargementStructure, which both read from it.
		/// </summary>
		public Noemi.Metier.om_Volume uneStructure {
			get;
			set;
		}
		/// <summary>
		/// Both managers are bound to the executing assembly. RM reads the Ent_Automatique
		/// resources, and maRM reads MesTraductions, which supplies every translated label, tooltip
		/// and combo entry in this file.
		/// </summary>
		protected ResourceManager RM;
		protected ResourceManager maRM;


		private const float ht_maneton = 0.03f;
		private const float val_DP = 0.085f;
		private const float val_base = 0.25f;
		public const int diagSize = 4;

		private bool isVolume;

		private Image imgPlus = Noemi.Properties.Resources.plus;
		private Image imgMoins = Noemi.Properties.Resources.moins;
		
		/// <summary>
		/// Each wall field is set by addMur only when the matching isMur flag of the loaded
		/// structure is true; otherwise it stays null.
		/// </summary>
		private Control controlMurTop, controlMurBottom, controlMurLeft, controlMurRight;
		private InfoMaille currentMaille;
		private InfoRangee currentRangee;
		private bool currentRangeeIsWidth;
		/// <summary>
		/// Rangée descriptors for columns (width) and rows (height), filled by the add/insert
		/// control methods during ChargementMailles; IndexOf on these lists locates the
		/// neighbouring rangée when a dégagement is restored.
		/// </summary>
		private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
		private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
		/// <summary>
		/// Grid of cell descriptors indexed [y][x]. Grid row y holds structure row Count-1-y, so
		/// the display order is the reverse of the model's row order.
		/// </summary>
		private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
		private List<PictureBox> widthPbMore = new List<PictureBox>();
		private List<PictureBox> heightPbMore = new List<PictureBox>();
		/// <summary>
		/// One item per selectable maille size, built in the constructor in ascending Tag order.
		/// </summary>
		private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();

		public int nombreNiveaux;
		
		private bool isMsgDeg;
		private ToolStripMenuDegagement menuDeg;

		private decimal sauveHauteur;
		private decimal hauteurText, hauteurInf, hauteurSup;

		private System.ComponentModel.IContainer components;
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
		/// Order matters here: maRM must exist before the responsibility label and the combos are
		/// filled, and the structure and isVolume flag must be stored before InitialisationComboBox
		/// and ChargementStructure run.
		/// </summary>
		public FM_Volume(Noemi.Metier.om_Volume MaStructure, bool isVolume)
		{
			RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
			maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
			InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

			this.isVolume = isVolume;
			uneStructure = MaStructure;
			InitialisationComboBox();
			// Maille drop down
			for (int i = cmMailleSizes.Length - 1; i > 0; --i)
			{
				// The loop runs i from cmMailleSizes.Length-1 down to 1, and each item is inserted
				// at position 0, so the final order is ascending. With four sizes, tags 3, 2, 1
				// are inserted in turn and the menu shows strMailleSizes[0..2] with tags 1..3,
				// above the existing rangée items. Index 0 of cmMailleSizes gets no item.
				ToolStripMenuItem dimensionMenuItem = new ToolStripMenuItem(strMailleSizes[i - 1]);
				dimensionMenuItem.Tag = i;
				dimensionMenuItem.Click += new EventHandler(dimensionToolStripMenuItem_Click);
				contextMenuDimension.Insert(0, dimensionMenuItem);
				contextMenuStripRangee.Items.Insert(0, dimensionMenuItem);
			}

			checkTypeEscalier(MaStructure);
			ChargementStructure();
			// Each reset button stays visible only when the stored structure is not in automatic
			// mode for diagonals or planchers respectively.
			if (uneStructure.isDiagoAuto)
				bt_resetDiagoAuto.Visible = false;
			if (uneStructure.isPlancherAuto)
				bt_resetPlanchersAuto.Visible = false;
			// Setting Value above Maximum throws ArgumentOutOfRangeException, so the limit is
			// raised to NbStructures when that count is 1000 or more, and otherwise stays 1000.
			// For example, 1500 structures gives a maximum of 1500, and 12 gives 1000.
			if (MaStructure.NbStructures >= 1000)
				num_NbEchaf.Maximum = MaStructure.NbStructures;
			else
				num_NbEchaf.Maximum = 1000;
			num_NbEchaf.Value = MaStructure.NbStructures;
            // The descente de charge button is shown only when ToolBox.isELMERODomain() returns
            // true.
            if (!Noemi.Utilitaires.ToolBox.isELMERODomain())
            {
                buttonDescenteDeCharge.Visible = false;
            }
		}	

		

		#region Chargement des combos et controles
		
		/// <summary>
		/// The position of each entry in these arrays is significant: ChargementStructure assigns
		/// stored ids directly as SelectedIndex. For example, an idTypeDepart of 2 selects the
		/// third cbb_ChoixDepFacade entry ("Aucun"), and a typeCalage of 1 selects "CP".
		/// </summary>
		protected void InitialisationComboBox()
		{
			// Ajout des toolTip
			// ====================================
			ToolTip ttips = new ToolTip();
			ttips.SetToolTip(numericWidth, maRM.GetString("InfoVolumeLongueur"));
			ttips.SetToolTip(numericHeight, maRM.GetString("InfoVolumeLargeur"));
			ttips.SetToolTip(this.cbb_MailleDefaut, maRM.GetString("InfoVolumeMailleDef"));
			ttips.SetToolTip(this.bt_Start, maRM.GetString("InfoVolumeGeneStruct"));
			ttips.SetToolTip(this.panelStruct, maRM.GetString("InfoVolumeClick"));

            // combo des mailles

            foreach (string item in strMailleSizes)
				this.cbb_MailleDefaut.Items.Add(item);
            // The default maille is the second-to-last size. With five sizes, index 3 is selected.
            cbb_MailleDefaut.SelectedIndex = strMailleSizes.Length - 2;
            // Both dimension spinners get the same minimum, taken from index 1 of cmMailleSizes
            // divided by 100; index 1 is also the smallest size offered in the context menu.
            numericWidth.Minimum = numericHeight.Minimum = (decimal)(cmMailleSizes[1] / 100);

			// combo du départ de montage
			this.cbb_DepartInt.DataSource = new string[]
				{
					this.maRM.GetString("DepartM1"), 
					this.maRM.GetString("DepartM2"),
					this.maRM.GetString("DepartM3"), 
					this.maRM.GetString("DepartM4")
				};

			this.cbb_DepartExt.DataSource = new string[] 
				{
					this.maRM.GetString("DepartM1"), 
					this.maRM.GetString("DepartM2"),
					this.maRM.GetString("DepartM3"), 
					this.maRM.GetString("DepartM4")
				};

			// finition
			this.cbb_FinitionInt.DataSource = new string[] 
				{
					this.maRM.GetString("Finition1"),
					this.maRM.GetString("Finition2")
				};
			this.cbb_FinitionExt.DataSource = new string[] 
				{
					this.maRM.GetString("Finition1"),
					this.maRM.GetString("Finition2")
				};

			this.cbb_ChoixDepFacade.DataSource = new string[] 
				{ 
					this.maRM.GetString("Depart1"), 
					this.maRM.GetString("Depart2"),
					this.maRM.GetString("Aucun")
				};
			this.cbb_ChoixSR.DataSource = new string[] 
				{ 
					this.maRM.GetString("Socle1"), 
					this.maRM.GetString("Socle2"),
					this.maRM.GetString("Socle3"),
					this.maRM.GetString("Socle4"), 
					this.maRM.GetString("Socle5"), 
					this.maRM.GetString("Socle6"),
					this.maRM.GetString("Socle7"),
					this.maRM.GetString("Socle8")
				};
			
			this.cbb_Calage.DataSource = new string[] 
				{
					this.maRM.GetString("Aucun"), 
					this.maRM.GetString("CP"), 
					this.maRM.GetString("Madrier"),
					this.maRM.GetString("Camarteau")
				};

			// combo du garde corps
			
			this.cbb_TypeGC.DataSource = new string[] 
				{
					this.maRM.GetString("GCMoiseGCMontage"),
					this.maRM.GetString("GCMoiseEPI"),
					this.maRM.GetString("GCPresto"),
					this.maRM.GetString("GCMDS")
				};
			this.cbb_GardeCorps.DataSource = new string[] { "GC Ext.", "GC Ext./Int." };
			this.cbb_TrappeAcces.DataSource = new string[] { "Panatrap", this.maRM.GetString("Trappe") };

			this.cbb_NiveauPlancher.DataSource = new string[] 
				{
					this.maRM.GetString("PlancherTN"), 
					this.maRM.GetString("PlancherH")	
				};

			this.cbb_Goupilles.DataSource = new string[]
					{
						this.maRM.GetString("Aucun"),
						this.maRM.GetString("Goupilles"), 
						this.maRM.GetString("Boulons")
					};
			
			// The handler is detached while DataSource is assigned, because binding a new list
			// changes the selected index and would otherwise run
			// cbb_AmarrageBache_SelectedIndexChanged during loading. It is reattached right after.
			this.cbb_AmarrageBache.SelectedIndexChanged -= new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
			this.cbb_AmarrageBache.DataSource =  new string[] 
				{ 
					this.maRM.GetString("Aucun"), 
					this.maRM.GetString("ADeterminer"), 
					this.maRM.GetString("EchafNonBach"),
					this.maRM.GetString("EchafBach"),
					this.maRM.GetString("ECHAFilet")
				};
			this.cbb_AmarrageBache.SelectedIndexChanged += new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);

			this.cbb_AmarrageRaccord.DataSource =  new string[] { this.maRM.GetString("Raccord1"), this.maRM.GetString("Raccord2") };

			this.cbb_ProtecCouvreur.DataSource = new string[] { this.maRM.GetString("Aucune"), "1 m 50", "2 m 00" };
            
			// Wraps the dégagement menu item. Its End event is routed to
			// toolStripMenuDegagement_End.
			menuDeg = new ToolStripMenuDegagement(degagementToolStripMenuItem);
			menuDeg.End += new ToolStripMenuDegagement.ToolStripMenuDegagement_End(toolStripMenuDegagement_End);

		}

		/// <summary>
		/// Copies every stored option of uneStructure into its control, then rebuilds the grid.
		/// Each SelectedIndex or Value assignment relies on the stored id being inside the range of
		/// the list or spinner, otherwise the control throws.
		/// </summary>
		protected void ChargementStructure()
		{
			// Raises the spinner maximum before assigning Value, so that a count above the current
			// limit does not throw.
			if (uneStructure.NbStructures > this.num_NbEchaf.Maximum)
				this.num_NbEchaf.Maximum = uneStructure.NbStructures;
			this.num_NbEchaf.Value = uneStructure.NbStructures;
			// The height is assigned here and again after the grid is loaded. The second
			// assignment ensures afficherHauteur shows the stored value whatever the selection
			// changes in between did to it.
			this.hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);
			// A true isPlancherTousNiv selects entry 0 (PlancherTN); false selects PlancherH.
			this.cbb_NiveauPlancher.SelectedIndex = uneStructure.isPlancherTousNiv ? 0 : 1;
			this.cbb_TrappeAcces.SelectedIndex = uneStructure.idTrappeAcces;
			this.cbb_ProtecCouvreur.SelectedIndex = uneStructure.idProtecCouvreur;
			this.cbb_Goupilles.SelectedIndex = uneStructure.idGoupilles;
			this.cb_Levage.Checked = uneStructure.isLevage;
			this.cbb_FinitionExt.SelectedIndex = uneStructure.idFinitionExt;
			this.cbb_FinitionInt.SelectedIndex = uneStructure.idFinitionInt;
			this.cbb_ChoixDepFacade.SelectedIndex = uneStructure.idTypeDepart;

			// Removing a delegate that is not attached is a no-op, so after the -=/+= pair the
			// Calage handler is attached to cbb_ChoixSR exactly once, and it does not run while
			// the stored base type is applied.
			this.cbb_ChoixSR.SelectedIndexChanged -= new EventHandler(cbb_Calage_SelectedIndexChanged);
			this.cbb_ChoixSR.SelectedIndex = uneStructure.idTypeBase;
			this.cbb_ChoixSR.SelectedIndexChanged += new EventHandler(cbb_Calage_SelectedIndexChanged);

			this.cbb_Calage.SelectedIndex = uneStructure.typeCalage;
			// An exact string match on "10pVoleeAcier" disables the escalu exit options. Both
			// checkboxes are still filled from the model afterwards.
			if (uneStructure.typEscalier == "10pVoleeAcier") {
				this.groupBoxSortieEscalu.Enabled = false;
			}
			this.checkBoxSortieEscaluAvant.Checked = uneStructure.isSortieEscaluAvant;
			this.checkBoxSortieEscaluCote.Checked = uneStructure.isSortieEscaluCote;
			this.cbb_AmarrageBache.SelectedIndex = uneStructure.idTypeAmarrage;
			this.cbb_AmarrageRaccord.SelectedIndex = uneStructure.idTypeRaccordAmarrage;
			this.num_amarrage.Value = uneStructure.nbAmarrage;
			// The height limits are displayed as stored, with a " m" suffix appended.
			this.lb_AffichHauteurMax.Text = uneStructure.HauteurMax.ToString() + " m";
			this.lb_AffichHauteurMin.Text = uneStructure.HauteurMin.ToString() + " m";

			if (uneStructure.isPlancherDamier)
				rb_plancherDamier.Checked = true;
			else
				rb_plancherContinu.Checked = true;


			// Only the palee flag of contreventementLarg chooses between the two bracing radio
			// buttons. The step values below are read from both directions separately.
			if (uneStructure.contreventementLarg.palee)
				rb_ContrevPalee.Checked = true;
			else
				rb_DEnsemble.Checked = true;

			this.nup_LargPasDiago.Value = uneStructure.contreventementLarg.pas_diago;
			this.nup_LargPasMont.Value = uneStructure.contreventementLarg.pas_montee;
			this.nup_LongPasDiago.Value = uneStructure.contreventementLong.pas_diago;
			this.nup_LongPasMont.Value = uneStructure.contreventementLong.pas_montee;

			// A true isGCInt selects index 1 ("GC Ext./Int."); false selects "GC Ext.".
			this.cbb_GardeCorps.SelectedIndex = uneStructure.structure.isGCInt ? 1 : 0;
			this.cbb_TypeGC.SelectedIndex = uneStructure.structure.idTypeGC;
			this.cb_GC150.Checked = uneStructure.structure.isGC1m50;
			this.cb_Moise1m.Checked = uneStructure.structure.isMoise1m;

			// addMur is called once for each wall flag that is set, in the order top, bottom,
			// left, right.
			if (uneStructure.structure.isMurTop)
				controlMurTop = addMur();
			if (uneStructure.structure.isMurBottom)
				controlMurBottom = addMur();
			if (uneStructure.structure.isMurLeft)
				controlMurLeft = addMur();
			if (uneStructure.structure.isMurRight)
				controlMurRight = addMur();

			// The grid must be built before initRangeeStab, which reads the stabiliser and
			// plancher flags that ChargementMailles copies onto the cells.
			ChargementMailles();
			this.initRangeeStab();

			this.hauteur = Convert.ToDecimal(uneStructure.HauteurPlancher);
			afficherHauteur();
			// The montage départ combos are set last, after the grid and height have been loaded.
			this.cbb_DepartExt.SelectedIndex = uneStructure.idMontDepExt;
			this.cbb_DepartInt.SelectedIndex = uneStructure.idMontDepInt;
		}

		/// <summary>
		/// Does nothing when the model has no structure. Otherwise it builds height rangées from
		/// the model rows, visited last to first with each inserted at position 0, and width
		/// rangées from the mailles of row 0. It then refreshes the panel and copies the state of
		/// each model maille onto the matching InfoMaille.
		/// </summary>
		protected void ChargementMailles()
		{
			if (this.uneStructure.structure != null)
			{
				// colonnes

				for (int y = this.uneStructure.structure.rows.Count - 1; y >= 0; --y)
				{
					StructureRow row = this.uneStructure.structure.rows[y];
					addHeightControls(row.idLargeurMaille);
					insertHeightControlM(0, false);
				}

				// lignes
				if (this.uneStructure.structure.rows.Count > 0)
				{
					foreach (MailleVolume m in this.uneStructure.structure.rows[0].mailles)
					{
						addWidthControls(m.idLongeurMaille);
						insertWidthControlM(this.widthRangeeList.Count - 1, false);
					}
				}

				// maj
				this.updatePanel();

				// remplissage des infosMaille selon les mailles structure du volume
				int indexImage = this.listInfoMaille.Count - 1;
				for (int y = 0; y < this.listInfoMaille.Count; ++y)
				{
					for (int x = 0; x < this.listInfoMaille[y].Count; ++x)
					{
						MailleVolume m = this.uneStructure.structure.rows[indexImage].mailles[x];
						InfoMaille im = this.listInfoMaille[y][x];

						// changement des flags

						if (m.isPlancher)
						{
							im.isPlancher = true;
							if (m.isAcces)
								im.isAcces = true;
							if (m.isPorteeX)
								im.isRotationPlancher = true;
						} else if (m.isMur) {
							im.isPlancher = false;
							im.isMur = true;
						}
						else if (m.isVide)
						{
							im.isPlancher = false;
							im.isVide = true;
						}
						else if (m.isStructureVide)
						{
							im.isPlancher = false;
							im.isStructureVide = true;
						}
						else
							im.isPlancher = false;

						// The stair-related states take precedence over the first group: an
						// escalier, stabilisateur or stair-side/entry cell clears isPlancher and
						// isVide. An escalier also copies its stair type.
						if (m.isEscalier)
						{
							im.isPlancher = false;
							im.isVide = false;
							im.isEscalier = true;
							im.typeEscalier = m.typEscalier;
							im.isStabilisateur = false;
						}
						else if (m.isStabilisateur)
						{
							im.isPlancher = false;
							im.isVide = false;
							im.isEscalier = false;
							im.isStabilisateur = true;
						}
						else if (m.isMailleCoteEsc)
						{
							im.isPlancher = false;
							im.isVide = false;
							im.isMailleCoteEsc = true;
							im.isStabilisateur = false;
						}
						else if (m.isMailleEntreeEsc)
						{
							im.isPlancher = false;
							im.isVide = false;
							im.isMailleEntreeEsc = true;
							im.isStabilisateur = false;
						}

						// diags

						if (m.isDiagoG)
						{
							if (im.diagLeft.controlDiag == null)
								im.diagLeft.isDiag = false;
							else
							{
								im.diagLeft.isDiag = true;
								im.diagLeft.controlDiag.BackColor = System.Drawing.Color.Black;
							}
						}
						if (m.isDiagoInt)
						{
							if (im.diagTop.controlDiag == null)
								im.diagTop.isDiag = false;
							else
							{
								im.diagTop.isDiag = true;
								im.diagTop.controlDiag.BackColor = System.Drawing.Color.Black;
							}
						}
						if (m.isDiagoD)
						{
							if (im.diagRight.controlDiag == null)
								im.diagRight.isDiag = false;
							else
							{
								im.diagRight.isDiag = true;
								im.diagRight.controlDiag.BackColor = System.Drawing.Color.Black;
							}
						}
						if (m.isDiagoExt)
						{
							if (im.diagBottom.controlDiag == null)
								im.diagBottom.isDiag = false;
							else
							{
								im.diagBottom.isDiag = true;
								im.diagBottom.controlDiag.BackColor = System.Drawing.Color.Black;
							}
						}

						// The stored lengthwise indices refer to model rows. An index equal to
						// indexImage adds a bottom diagonal. An index equal to the row count marks
						// the far edge and is drawn as a top diagonal, but only on grid row 0
						// (indexImage = Count-1). With three rows, index 1 hits y=1 bottom and
						// index 3 hits y=0 top.
						foreach (int i in uneStructure.contreventementLong.indexContrevDEnsemble)
						{
							if (i == indexImage)
							{
								InfoDiag diag = getDiagoBottom(y, x);
								if (diag != null)
									diag.addDiago(false);
							}
							else if (i == this.listInfoMaille.Count && indexImage == listInfoMaille.Count - 1)
							{
								InfoDiag diag = getDiagoTop(y, x);
								if (diag != null)
									diag.addDiago(false);
							}
						}

						// The same rule is applied across the width, with column indices. Index x
						// adds a left diagonal, and an index equal to the column count adds a
						// right diagonal on the last column only.
						foreach (int i in uneStructure.contreventementLarg.indexContrevDEnsemble)
						{
							if (i == x)
							{
								InfoDiag diag = getDiagoLeft(y, x);
								if (diag != null)
									diag.addDiago(false);
							}
							else if (i == this.listInfoMaille[y].Count && x == listInfoMaille[y].Count - 1)
							{
								InfoDiag diag = getDiagoRight(y, x);
								if (diag != null)
									diag.addDiago(false);
							}
						}

						// degagements

						if (m.isDegagementX && !im.width.isDegagement)
						{
							int id = widthRangeeList.IndexOf(im.width);
							if (id >= 0)
							{
								if (m.degagementX.precedent)
									im.width.addDegagement((decimal)m.degagementX.hauteurDegagement,
										m.degagementX.idTypeDegagement,
										widthRangeeList[id - 1]);
								else if (m.degagementX.suivant)
									im.width.addDegagement((decimal)m.degagementX.hauteurDegagement,
										m.degagementX.idTypeDegagement,
										widthRangeeList[id + 1]);
								else
									im.width.addDegagement((decimal)m.degagementX.hauteurDegagement);
							}
						}

						// Same restoration for the row direction, using heightRangeeList to find
						// the neighbouring rangée.
						if (m.isDegagementY && !im.height.isDegagement)
						{
							int id = heightRangeeList.IndexOf(im.height);
							if (id >= 0)
							{
								if (m.degagementY.precedent)
									im.height.addDegagement((decimal)m.degagementY.hauteurDegagement,
										m.degagementY.idTypeDegagement,
										heightRangeeList[id - 1]);
								else if (m.degagementY.suivant)
									im.height.addDegagement((decimal)m.degagementY.hauteurDegagement,
										m.degagementY.idTypeDegagement,
										heightRangeeList[id + 1]);
								else
									im.height.addDegagement((decimal)m.degagementY.hauteurDegagement);
							}
						}

						// Called once, after every flag, diagonal and dégagement of the cell has
						// been applied, so the cell's controls reflect the complete loaded state.
						im.majControl();
					}
					indexImage--;
				}
			}
		}

		/// <summary>
		/// For every stabiliser cell, the height rangée is marked as a stabiliser rangée when the
		/// neighbour at tMaille index 1 or 5 is a plancher. The width rangée is marked when index 3
		/// or 7 is a plancher. The null checks cover cells at the grid edge, and rangées are only
		/// ever set to true here, never cleared.
		/// </summary>
		private void initRangeeStab()
		{
			for (int y = 0; y < this.listInfoMaille.Count; ++y)
			{
				for (int x = 0; x < this.listInfoMaille[y].Count; ++x)
				{
					InfoMaille im = this.listInfoMaille[y][x];
					if (im.isStabilisateur)
					{
						if ((im.tMaille[1] != null && im.tMaille[1].isPlancher)
							|| (im.tMaille[5] != null && im.tMaille[5].isPlancher))
							im.height.rangeeStab = true;
						if ((im.tMaille[3] != null && im.tMaille[3].isPlancher)
							|| (im.tMaille[7] != null && im.tMaille[7].isPlancher))
							im.width.rangeeStab = true;
					}
				}
			}
		}
		#endregion
	}
}
