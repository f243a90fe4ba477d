namespace Noemi.Presentation.Volume
{
    partial class FM_Volume
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Method required for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Volume));
            this.groupBoxAutoMake = new System.Windows.Forms.GroupBox();
            this.bt_Start = new System.Windows.Forms.Button();
            this.labelMailleDefaut = new System.Windows.Forms.Label();
            this.cbb_MailleDefaut = new System.Windows.Forms.ComboBox();
            this.numericHeight = new System.Windows.Forms.NumericUpDown();
            this.numericWidth = new System.Windows.Forms.NumericUpDown();
            this.labelLong = new System.Windows.Forms.Label();
            this.labelLarg = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.label4 = new System.Windows.Forms.Label();
            this.panel5 = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.panel3 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panelStruct = new System.Windows.Forms.Panel();
            this.rb_plancherDamier = new System.Windows.Forms.RadioButton();
            this.rb_plancherContinu = new System.Windows.Forms.RadioButton();
            this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterStructureVideToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterAlsazoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterVideToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterMurToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.escallierToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ligneDeStabilisateursToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.colonneDeStabilisateursToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.grpb_ProtecCouvreur = new System.Windows.Forms.GroupBox();
            this.pb_infosCouvr = new System.Windows.Forms.PictureBox();
            this.cbb_ProtecCouvreur = new System.Windows.Forms.ComboBox();
            this.grpb_MontDepFinit = new System.Windows.Forms.GroupBox();
            this.lb_Finition = new System.Windows.Forms.Label();
            this.cbb_FinitionExt = new System.Windows.Forms.ComboBox();
            this.cbb_FinitionInt = new System.Windows.Forms.ComboBox();
            this.lb_Calage = new System.Windows.Forms.Label();
            this.cbb_Calage = new System.Windows.Forms.ComboBox();
            this.cbb_ChoixSR = new System.Windows.Forms.ComboBox();
            this.cbb_ChoixDepFacade = new System.Windows.Forms.ComboBox();
            this.bt_AffichCompoMont = new System.Windows.Forms.Button();
            this.lb_Départ = new System.Windows.Forms.Label();
            this.cbb_DepartExt = new System.Windows.Forms.ComboBox();
            this.cbb_DepartInt = new System.Windows.Forms.ComboBox();
            this.lb_Exterieur = new System.Windows.Forms.Label();
            this.lb_Interieur = new System.Windows.Forms.Label();
            this.grpb_Amarrage = new System.Windows.Forms.GroupBox();
            this.num_amarrage = new System.Windows.Forms.NumericUpDown();
            this.lb_nbAmarage = new System.Windows.Forms.Label();
            this.cbb_AmarrageRaccord = new System.Windows.Forms.ComboBox();
            this.cbb_AmarrageBache = new System.Windows.Forms.ComboBox();
            this.grpb_Goupille = new System.Windows.Forms.GroupBox();
            this.cb_Levage = new System.Windows.Forms.CheckBox();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.grpb_Planchers = new System.Windows.Forms.GroupBox();
            this.cb_Moise1m = new System.Windows.Forms.CheckBox();
            this.pb_InfoPlancher = new System.Windows.Forms.PictureBox();
            this.cbb_NiveauPlancher = new System.Windows.Forms.ComboBox();
            this.grpb_TypeGC = new System.Windows.Forms.GroupBox();
            this.cbb_TypeGC = new System.Windows.Forms.ComboBox();
            this.grpb_HauteurPlanc = new System.Windows.Forms.GroupBox();
            this.bt_hauteurDown = new System.Windows.Forms.Button();
            this.bt_hauteurUp = new System.Windows.Forms.Button();
            this.tb_Hauteur = new System.Windows.Forms.TextBox();
            this.lb_metre = new System.Windows.Forms.Label();
            this.grpb_InfosSR = new System.Windows.Forms.GroupBox();
            this.lb_AffichHauteurMax = new System.Windows.Forms.Label();
            this.lb_AffichHauteurMin = new System.Windows.Forms.Label();
            this.lb_AffichSortieSR = new System.Windows.Forms.Label();
            this.lb_HautSupDispo = new System.Windows.Forms.Label();
            this.lb_SortiActSR = new System.Windows.Forms.Label();
            this.lb_HautInfDispo = new System.Windows.Forms.Label();
            this.grpb_SimulatSR = new System.Windows.Forms.GroupBox();
            this.grpb_DepFacade = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelSortieSR = new System.Windows.Forms.TableLayoutPanel();
            this.lb_BaseCamar = new System.Windows.Forms.Label();
            this.lb_DepFacCamar = new System.Windows.Forms.Label();
            this.lb_BaseMadrier = new System.Windows.Forms.Label();
            this.lb_BaseCP = new System.Windows.Forms.Label();
            this.lb_DepFacMadrier = new System.Windows.Forms.Label();
            this.lb_BaseAucun = new System.Windows.Forms.Label();
            this.lb_DepFacCP = new System.Windows.Forms.Label();
            this.lb_DepFacAucun = new System.Windows.Forms.Label();
            this.pb_Exclamation = new System.Windows.Forms.PictureBox();
            this.lb_Camarteau = new System.Windows.Forms.Label();
            this.lb_Madrier = new System.Windows.Forms.Label();
            this.lb_ContrePlaqué = new System.Windows.Forms.Label();
            this.lb_Aucun = new System.Windows.Forms.Label();
            this.labelNbEchaf = new System.Windows.Forms.Label();
            this.num_NbEchaf = new System.Windows.Forms.NumericUpDown();
            this.grpb_Trappe = new System.Windows.Forms.GroupBox();
            this.cbb_TrappeAcces = new System.Windows.Forms.ComboBox();
            this.grpb_Caracteristique = new System.Windows.Forms.GroupBox();
            this.lb_Largeur = new System.Windows.Forms.Label();
            this.lb_Surface = new System.Windows.Forms.Label();
            this.lb_Hauteur = new System.Windows.Forms.Label();
            this.lb_Longueur = new System.Windows.Forms.Label();
            this.grpb_AffichCaracteristiq = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelLHS = new System.Windows.Forms.TableLayoutPanel();
            this.lb_SurfaceEchafau = new System.Windows.Forms.Label();
            this.lb_SurfaceTravail = new System.Windows.Forms.Label();
            this.lb_HauteurTravail = new System.Windows.Forms.Label();
            this.lb_HauteurEchafau = new System.Windows.Forms.Label();
            this.lb_LargeurTravail = new System.Windows.Forms.Label();
            this.lb_LongueurEchafau = new System.Windows.Forms.Label();
            this.lb_LongueurTravail = new System.Windows.Forms.Label();
            this.lb_LargeurEchafau = new System.Windows.Forms.Label();
            this.groupBoxPlanchers = new System.Windows.Forms.GroupBox();
            this.bt_resetPlanchersAuto = new System.Windows.Forms.Button();
            this.groupBoxContreventement = new System.Windows.Forms.GroupBox();
            this.bt_resetDiagoAuto = new System.Windows.Forms.Button();
            this.labelPasMont = new System.Windows.Forms.Label();
            this.labelPasDiago = new System.Windows.Forms.Label();
            this.labelContrevLargeur = new System.Windows.Forms.Label();
            this.labelContrevLongueur = new System.Windows.Forms.Label();
            this.nup_LongPasMont = new System.Windows.Forms.NumericUpDown();
            this.nup_LargPasDiago = new System.Windows.Forms.NumericUpDown();
            this.nup_LargPasMont = new System.Windows.Forms.NumericUpDown();
            this.nup_LongPasDiago = new System.Windows.Forms.NumericUpDown();
            this.rb_DEnsemble = new System.Windows.Forms.RadioButton();
            this.rb_ContrevPalee = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cb_GC150 = new System.Windows.Forms.CheckBox();
            this.grpb_GardeCorps = new System.Windows.Forms.GroupBox();
            this.pb_InfoGC = new System.Windows.Forms.PictureBox();
            this.cbb_GardeCorps = new System.Windows.Forms.ComboBox();
            this.pictureBoxMurGauche = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurHaut = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurDroite = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurBas = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.buttonDescenteDeCharge = new System.Windows.Forms.Button();
            this.groupBoxSortieEscalu = new System.Windows.Forms.GroupBox();
            this.checkBoxSortieEscaluAvant = new System.Windows.Forms.CheckBox();
            this.checkBoxSortieEscaluCote = new System.Windows.Forms.CheckBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.radioButtonIsEscalu4p = new System.Windows.Forms.RadioButton();
            this.radioButton10pAcier = new System.Windows.Forms.RadioButton();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.panel6 = new System.Windows.Forms.Panel();
            this.label6 = new System.Windows.Forms.Label();
            this.panel8 = new System.Windows.Forms.Panel();
            this.panel7 = new System.Windows.Forms.Panel();
            this.label5 = new System.Windows.Forms.Label();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.contextMenuStripRangee = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterAlsazoRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterVideRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterMurRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.degagementToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.stabilisateurToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.timerResize = new System.Windows.Forms.Timer(this.components);
            this.timerHauteur = new System.Windows.Forms.Timer(this.components);
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.groupBoxAutoMake.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericHeight)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericWidth)).BeginInit();
            this.contextMenuStripMaille.SuspendLayout();
            this.grpb_ProtecCouvreur.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infosCouvr)).BeginInit();
            this.grpb_MontDepFinit.SuspendLayout();
            this.grpb_Amarrage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).BeginInit();
            this.grpb_Goupille.SuspendLayout();
            this.grpb_Planchers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_InfoPlancher)).BeginInit();
            this.grpb_TypeGC.SuspendLayout();
            this.grpb_HauteurPlanc.SuspendLayout();
            this.grpb_InfosSR.SuspendLayout();
            this.grpb_SimulatSR.SuspendLayout();
            this.grpb_DepFacade.SuspendLayout();
            this.tableLayoutPanelSortieSR.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).BeginInit();
            this.grpb_Trappe.SuspendLayout();
            this.grpb_Caracteristique.SuspendLayout();
            this.grpb_AffichCaracteristiq.SuspendLayout();
            this.tableLayoutPanelLHS.SuspendLayout();
            this.groupBoxPlanchers.SuspendLayout();
            this.groupBoxContreventement.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LongPasMont)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LargPasDiago)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LargPasMont)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LongPasDiago)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.grpb_GardeCorps.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_InfoGC)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).BeginInit();
            this.panel1.SuspendLayout();
            this.groupBoxSortieEscalu.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.panel6.SuspendLayout();
            this.contextMenuStripRangee.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxAutoMake
            // 
            resources.ApplyResources(this.groupBoxAutoMake, "groupBoxAutoMake");
            this.groupBoxAutoMake.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxAutoMake.Controls.Add(this.bt_Start);
            this.groupBoxAutoMake.Controls.Add(this.labelMailleDefaut);
            this.groupBoxAutoMake.Controls.Add(this.cbb_MailleDefaut);
            this.groupBoxAutoMake.Controls.Add(this.numericHeight);
            this.groupBoxAutoMake.Controls.Add(this.numericWidth);
            this.groupBoxAutoMake.Controls.Add(this.labelLong);
            this.groupBoxAutoMake.Controls.Add(this.labelLarg);
            this.groupBoxAutoMake.Name = "groupBoxAutoMake";
            this.groupBoxAutoMake.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBoxAutoMake, resources.GetString("groupBoxAutoMake.ToolTip"));
            // 
            // bt_Start
            // 
            resources.ApplyResources(this.bt_Start, "bt_Start");
            this.bt_Start.BackColor = System.Drawing.Color.White;
            this.bt_Start.Name = "bt_Start";
            this.toolTip1.SetToolTip(this.bt_Start, resources.GetString("bt_Start.ToolTip"));
            this.bt_Start.UseVisualStyleBackColor = false;
            this.bt_Start.Click += new System.EventHandler(this.bt_start_Click);
            // 
            // labelMailleDefaut
            // 
            resources.ApplyResources(this.labelMailleDefaut, "labelMailleDefaut");
            this.labelMailleDefaut.Name = "labelMailleDefaut";
            this.toolTip1.SetToolTip(this.labelMailleDefaut, resources.GetString("labelMailleDefaut.ToolTip"));
            // 
            // cbb_MailleDefaut
            // 
            resources.ApplyResources(this.cbb_MailleDefaut, "cbb_MailleDefaut");
            this.cbb_MailleDefaut.DisplayMember = "1";
            this.cbb_MailleDefaut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_MailleDefaut.FormattingEnabled = true;
            this.cbb_MailleDefaut.Name = "cbb_MailleDefaut";
            this.toolTip1.SetToolTip(this.cbb_MailleDefaut, resources.GetString("cbb_MailleDefaut.ToolTip"));
            // 
            // numericHeight
            // 
            resources.ApplyResources(this.numericHeight, "numericHeight");
            this.numericHeight.DecimalPlaces = 1;
            this.numericHeight.Increment = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            this.numericHeight.Maximum = new decimal(new int[] {
            200,
            0,
            0,
            0});
            this.numericHeight.Name = "numericHeight";
            this.toolTip1.SetToolTip(this.numericHeight, resources.GetString("numericHeight.ToolTip"));
            this.numericHeight.Enter += new System.EventHandler(this.numeric_Enter);
            this.numericHeight.KeyDown += new System.Windows.Forms.KeyEventHandler(this.numeric_width_KeyDown);
            this.numericHeight.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.numericHeight_KeyPress);
            // 
            // numericWidth
            // 
            resources.ApplyResources(this.numericWidth, "numericWidth");
            this.numericWidth.DecimalPlaces = 1;
            this.numericWidth.Increment = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            this.numericWidth.Maximum = new decimal(new int[] {
            200,
            0,
            0,
            0});
            this.numericWidth.Name = "numericWidth";
            this.toolTip1.SetToolTip(this.numericWidth, resources.GetString("numericWidth.ToolTip"));
            this.numericWidth.Enter += new System.EventHandler(this.numeric_Enter);
            this.numericWidth.KeyDown += new System.Windows.Forms.KeyEventHandler(this.numeric_width_KeyDown);
            this.numericWidth.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.numericWidth_KeyPress);
            // 
            // labelLong
            // 
            resources.ApplyResources(this.labelLong, "labelLong");
            this.labelLong.Name = "labelLong";
            this.toolTip1.SetToolTip(this.labelLong, resources.GetString("labelLong.ToolTip"));
            // 
            // labelLarg
            // 
            resources.ApplyResources(this.labelLarg, "labelLarg");
            this.labelLarg.Name = "labelLarg";
            this.toolTip1.SetToolTip(this.labelLarg, resources.GetString("labelLarg.ToolTip"));
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Name = "label3";
            this.toolTip1.SetToolTip(this.label3, resources.GetString("label3.ToolTip"));
            // 
            // panel4
            // 
            resources.ApplyResources(this.panel4, "panel4");
            this.panel4.BackColor = System.Drawing.Color.Beige;
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel4.Name = "panel4";
            this.toolTip1.SetToolTip(this.panel4, resources.GetString("panel4.ToolTip"));
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Name = "label4";
            this.toolTip1.SetToolTip(this.label4, resources.GetString("label4.ToolTip"));
            // 
            // panel5
            // 
            resources.ApplyResources(this.panel5, "panel5");
            this.panel5.BackColor = System.Drawing.Color.Gray;
            this.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel5.Name = "panel5";
            this.toolTip1.SetToolTip(this.panel5, resources.GetString("panel5.ToolTip"));
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Name = "label2";
            this.toolTip1.SetToolTip(this.label2, resources.GetString("label2.ToolTip"));
            // 
            // panel3
            // 
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.BackColor = System.Drawing.Color.PaleVioletRed;
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel3.Name = "panel3";
            this.toolTip1.SetToolTip(this.panel3, resources.GetString("panel3.ToolTip"));
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Name = "label1";
            this.toolTip1.SetToolTip(this.label1, resources.GetString("label1.ToolTip"));
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Name = "panel2";
            this.toolTip1.SetToolTip(this.panel2, resources.GetString("panel2.ToolTip"));
            // 
            // panelStruct
            // 
            resources.ApplyResources(this.panelStruct, "panelStruct");
            this.panelStruct.BackColor = System.Drawing.Color.White;
            this.panelStruct.Name = "panelStruct";
            this.toolTip1.SetToolTip(this.panelStruct, resources.GetString("panelStruct.ToolTip"));
            // 
            // rb_plancherDamier
            // 
            resources.ApplyResources(this.rb_plancherDamier, "rb_plancherDamier");
            this.rb_plancherDamier.BackColor = System.Drawing.Color.Transparent;
            this.rb_plancherDamier.Checked = true;
            this.rb_plancherDamier.Name = "rb_plancherDamier";
            this.rb_plancherDamier.TabStop = true;
            this.toolTip1.SetToolTip(this.rb_plancherDamier, resources.GetString("rb_plancherDamier.ToolTip"));
            this.rb_plancherDamier.UseVisualStyleBackColor = false;
            this.rb_plancherDamier.CheckedChanged += new System.EventHandler(this.rb_plancher_CheckedChanged);
            // 
            // rb_plancherContinu
            // 
            resources.ApplyResources(this.rb_plancherContinu, "rb_plancherContinu");
            this.rb_plancherContinu.BackColor = System.Drawing.Color.Transparent;
            this.rb_plancherContinu.Name = "rb_plancherContinu";
            this.toolTip1.SetToolTip(this.rb_plancherContinu, resources.GetString("rb_plancherContinu.ToolTip"));
            this.rb_plancherContinu.UseVisualStyleBackColor = false;
            this.rb_plancherContinu.CheckedChanged += new System.EventHandler(this.rb_plancher_CheckedChanged);
            // 
            // contextMenuStripMaille
            // 
            resources.ApplyResources(this.contextMenuStripMaille, "contextMenuStripMaille");
            this.contextMenuStripMaille.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.contextMenuStripMaille.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rotationPlancherToolStripMenuItem,
            this.ajouterStructureVideToolStripMenuItem,
            this.toolStripSeparator2,
            this.ajouterAlsazoToolStripMenuItem,
            this.ajouterVideToolStripMenuItem,
            this.ajouterMurToolStripMenuItem,
            this.escallierToolStripMenuItem,
            this.ligneDeStabilisateursToolStripMenuItem,
            this.colonneDeStabilisateursToolStripMenuItem});
            this.contextMenuStripMaille.Name = "menu_supp";
            this.toolTip1.SetToolTip(this.contextMenuStripMaille, resources.GetString("contextMenuStripMaille.ToolTip"));
            // 
            // rotationPlancherToolStripMenuItem
            // 
            resources.ApplyResources(this.rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
            this.rotationPlancherToolStripMenuItem.Image = global::Noemi.Properties.Resources.rotatMailleV;
            this.rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
            this.rotationPlancherToolStripMenuItem.Click += new System.EventHandler(this.rotationPlancherToolStripMenuItem_Click);
            // 
            // ajouterStructureVideToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterStructureVideToolStripMenuItem, "ajouterStructureVideToolStripMenuItem");
            this.ajouterStructureVideToolStripMenuItem.Image = global::Noemi.Properties.Resources.mailleNpl;
            this.ajouterStructureVideToolStripMenuItem.Name = "ajouterStructureVideToolStripMenuItem";
            this.ajouterStructureVideToolStripMenuItem.Click += new System.EventHandler(this.ajouterStructureVideToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            // 
            // ajouterAlsazoToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterAlsazoToolStripMenuItem, "ajouterAlsazoToolStripMenuItem");
            this.ajouterAlsazoToolStripMenuItem.Image = global::Noemi.Properties.Resources.mailleV;
            this.ajouterAlsazoToolStripMenuItem.Name = "ajouterAlsazoToolStripMenuItem";
            this.ajouterAlsazoToolStripMenuItem.Click += new System.EventHandler(this.ajouterAlsazoToolStripMenuItem_Click);
            // 
            // ajouterVideToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterVideToolStripMenuItem, "ajouterVideToolStripMenuItem");
            this.ajouterVideToolStripMenuItem.Image = global::Noemi.Properties.Resources.videV;
            this.ajouterVideToolStripMenuItem.Name = "ajouterVideToolStripMenuItem";
            this.ajouterVideToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideToolStripMenuItem_Click);
            // 
            // ajouterMurToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterMurToolStripMenuItem, "ajouterMurToolStripMenuItem");
            this.ajouterMurToolStripMenuItem.Image = global::Noemi.Properties.Resources.murV;
            this.ajouterMurToolStripMenuItem.Name = "ajouterMurToolStripMenuItem";
            this.ajouterMurToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurToolStripMenuItem_Click);
            // 
            // escallierToolStripMenuItem
            // 
            resources.ApplyResources(this.escallierToolStripMenuItem, "escallierToolStripMenuItem");
            this.escallierToolStripMenuItem.Image = global::Noemi.Properties.Resources.escalier16_16;
            this.escallierToolStripMenuItem.Name = "escallierToolStripMenuItem";
            this.escallierToolStripMenuItem.Click += new System.EventHandler(this.ajouterEscalierToolStripMenuItem_Click);
            // 
            // ligneDeStabilisateursToolStripMenuItem
            // 
            resources.ApplyResources(this.ligneDeStabilisateursToolStripMenuItem, "ligneDeStabilisateursToolStripMenuItem");
            this.ligneDeStabilisateursToolStripMenuItem.Image = global::Noemi.Properties.Resources.Stabilisateur;
            this.ligneDeStabilisateursToolStripMenuItem.Name = "ligneDeStabilisateursToolStripMenuItem";
            this.ligneDeStabilisateursToolStripMenuItem.Click += new System.EventHandler(this.ligneDeStabilisateursToolStripMenuItem_Click);
            // 
            // colonneDeStabilisateursToolStripMenuItem
            // 
            resources.ApplyResources(this.colonneDeStabilisateursToolStripMenuItem, "colonneDeStabilisateursToolStripMenuItem");
            this.colonneDeStabilisateursToolStripMenuItem.Image = global::Noemi.Properties.Resources.Stabilisateur;
            this.colonneDeStabilisateursToolStripMenuItem.Name = "colonneDeStabilisateursToolStripMenuItem";
            this.colonneDeStabilisateursToolStripMenuItem.Click += new System.EventHandler(this.colonneDeStabilisateursToolStripMenuItem_Click);
            // 
            // grpb_ProtecCouvreur
            // 
            resources.ApplyResources(this.grpb_ProtecCouvreur, "grpb_ProtecCouvreur");
            this.grpb_ProtecCouvreur.BackColor = System.Drawing.Color.Transparent;
            this.grpb_ProtecCouvreur.Controls.Add(this.pb_infosCouvr);
            this.grpb_ProtecCouvreur.Controls.Add(this.cbb_ProtecCouvreur);
            this.grpb_ProtecCouvreur.Name = "grpb_ProtecCouvreur";
            this.grpb_ProtecCouvreur.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_ProtecCouvreur, resources.GetString("grpb_ProtecCouvreur.ToolTip"));
            // 
            // pb_infosCouvr
            // 
            resources.ApplyResources(this.pb_infosCouvr, "pb_infosCouvr");
            this.pb_infosCouvr.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infosCouvr.Image = global::Noemi.Properties.Resources.info_32;
            this.pb_infosCouvr.Name = "pb_infosCouvr";
            this.pb_infosCouvr.TabStop = false;
            this.toolTip1.SetToolTip(this.pb_infosCouvr, resources.GetString("pb_infosCouvr.ToolTip"));
            this.pb_infosCouvr.Click += new System.EventHandler(this.pb_infosCouvr_Click);
            // 
            // cbb_ProtecCouvreur
            // 
            resources.ApplyResources(this.cbb_ProtecCouvreur, "cbb_ProtecCouvreur");
            this.cbb_ProtecCouvreur.BackColor = System.Drawing.Color.White;
            this.cbb_ProtecCouvreur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_ProtecCouvreur.FormattingEnabled = true;
            this.cbb_ProtecCouvreur.Items.AddRange(new object[] {
            resources.GetString("cbb_ProtecCouvreur.Items"),
            resources.GetString("cbb_ProtecCouvreur.Items1"),
            resources.GetString("cbb_ProtecCouvreur.Items2")});
            this.cbb_ProtecCouvreur.Name = "cbb_ProtecCouvreur";
            this.toolTip1.SetToolTip(this.cbb_ProtecCouvreur, resources.GetString("cbb_ProtecCouvreur.ToolTip"));
            // 
            // grpb_MontDepFinit
            // 
            resources.ApplyResources(this.grpb_MontDepFinit, "grpb_MontDepFinit");
            this.grpb_MontDepFinit.BackColor = System.Drawing.Color.Transparent;
            this.grpb_MontDepFinit.Controls.Add(this.lb_Finition);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_FinitionExt);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_FinitionInt);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Calage);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_Calage);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_ChoixSR);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_ChoixDepFacade);
            this.grpb_MontDepFinit.Controls.Add(this.bt_AffichCompoMont);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Départ);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_DepartExt);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_DepartInt);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Exterieur);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Interieur);
            this.grpb_MontDepFinit.Name = "grpb_MontDepFinit";
            this.grpb_MontDepFinit.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_MontDepFinit, resources.GetString("grpb_MontDepFinit.ToolTip"));
            // 
            // lb_Finition
            // 
            resources.ApplyResources(this.lb_Finition, "lb_Finition");
            this.lb_Finition.Name = "lb_Finition";
            this.toolTip1.SetToolTip(this.lb_Finition, resources.GetString("lb_Finition.ToolTip"));
            // 
            // cbb_FinitionExt
            // 
            resources.ApplyResources(this.cbb_FinitionExt, "cbb_FinitionExt");
            this.cbb_FinitionExt.BackColor = System.Drawing.Color.White;
            this.cbb_FinitionExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_FinitionExt.DropDownWidth = 125;
            this.cbb_FinitionExt.FormattingEnabled = true;
            this.cbb_FinitionExt.Items.AddRange(new object[] {
            resources.GetString("cbb_FinitionExt.Items"),
            resources.GetString("cbb_FinitionExt.Items1")});
            this.cbb_FinitionExt.Name = "cbb_FinitionExt";
            this.toolTip1.SetToolTip(this.cbb_FinitionExt, resources.GetString("cbb_FinitionExt.ToolTip"));
            // 
            // cbb_FinitionInt
            // 
            resources.ApplyResources(this.cbb_FinitionInt, "cbb_FinitionInt");
            this.cbb_FinitionInt.BackColor = System.Drawing.Color.White;
            this.cbb_FinitionInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_FinitionInt.DropDownWidth = 125;
            this.cbb_FinitionInt.FormattingEnabled = true;
            this.cbb_FinitionInt.Items.AddRange(new object[] {
            resources.GetString("cbb_FinitionInt.Items"),
            resources.GetString("cbb_FinitionInt.Items1")});
            this.cbb_FinitionInt.Name = "cbb_FinitionInt";
            this.toolTip1.SetToolTip(this.cbb_FinitionInt, resources.GetString("cbb_FinitionInt.ToolTip"));
            // 
            // lb_Calage
            // 
            resources.ApplyResources(this.lb_Calage, "lb_Calage");
            this.lb_Calage.Name = "lb_Calage";
            this.toolTip1.SetToolTip(this.lb_Calage, resources.GetString("lb_Calage.ToolTip"));
            // 
            // cbb_Calage
            // 
            resources.ApplyResources(this.cbb_Calage, "cbb_Calage");
            this.cbb_Calage.BackColor = System.Drawing.Color.White;
            this.cbb_Calage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Calage.FormattingEnabled = true;
            this.cbb_Calage.Name = "cbb_Calage";
            this.toolTip1.SetToolTip(this.cbb_Calage, resources.GetString("cbb_Calage.ToolTip"));
            this.cbb_Calage.SelectedIndexChanged += new System.EventHandler(this.cbb_Calage_SelectedIndexChanged);
            // 
            // cbb_ChoixSR
            // 
            resources.ApplyResources(this.cbb_ChoixSR, "cbb_ChoixSR");
            this.cbb_ChoixSR.BackColor = System.Drawing.Color.White;
            this.cbb_ChoixSR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_ChoixSR.FormattingEnabled = true;
            this.cbb_ChoixSR.Name = "cbb_ChoixSR";
            this.toolTip1.SetToolTip(this.cbb_ChoixSR, resources.GetString("cbb_ChoixSR.ToolTip"));
            this.cbb_ChoixSR.SelectedIndexChanged += new System.EventHandler(this.cbb_Calage_SelectedIndexChanged);
            // 
            // cbb_ChoixDepFacade
            // 
            resources.ApplyResources(this.cbb_ChoixDepFacade, "cbb_ChoixDepFacade");
            this.cbb_ChoixDepFacade.BackColor = System.Drawing.Color.White;
            this.cbb_ChoixDepFacade.DisplayMember = "0.085";
            this.cbb_ChoixDepFacade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_ChoixDepFacade.FormattingEnabled = true;
            this.cbb_ChoixDepFacade.Name = "cbb_ChoixDepFacade";
            this.toolTip1.SetToolTip(this.cbb_ChoixDepFacade, resources.GetString("cbb_ChoixDepFacade.ToolTip"));
            this.cbb_ChoixDepFacade.SelectedIndexChanged += new System.EventHandler(this.cbb_ChoixDepFacade_SelectedIndexChanged);
            // 
            // bt_AffichCompoMont
            // 
            resources.ApplyResources(this.bt_AffichCompoMont, "bt_AffichCompoMont");
            this.bt_AffichCompoMont.BackColor = System.Drawing.Color.White;
            this.bt_AffichCompoMont.Name = "bt_AffichCompoMont";
            this.toolTip1.SetToolTip(this.bt_AffichCompoMont, resources.GetString("bt_AffichCompoMont.ToolTip"));
            this.bt_AffichCompoMont.UseVisualStyleBackColor = false;
            this.bt_AffichCompoMont.Click += new System.EventHandler(this.bt_AffichCompoMont_Click);
            // 
            // lb_Départ
            // 
            resources.ApplyResources(this.lb_Départ, "lb_Départ");
            this.lb_Départ.Name = "lb_Départ";
            this.toolTip1.SetToolTip(this.lb_Départ, resources.GetString("lb_Départ.ToolTip"));
            // 
            // cbb_DepartExt
            // 
            resources.ApplyResources(this.cbb_DepartExt, "cbb_DepartExt");
            this.cbb_DepartExt.BackColor = System.Drawing.Color.White;
            this.cbb_DepartExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_DepartExt.DropDownWidth = 200;
            this.cbb_DepartExt.FormattingEnabled = true;
            this.cbb_DepartExt.Name = "cbb_DepartExt";
            this.toolTip1.SetToolTip(this.cbb_DepartExt, resources.GetString("cbb_DepartExt.ToolTip"));
            // 
            // cbb_DepartInt
            // 
            resources.ApplyResources(this.cbb_DepartInt, "cbb_DepartInt");
            this.cbb_DepartInt.BackColor = System.Drawing.Color.White;
            this.cbb_DepartInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_DepartInt.DropDownWidth = 200;
            this.cbb_DepartInt.FormattingEnabled = true;
            this.cbb_DepartInt.Name = "cbb_DepartInt";
            this.toolTip1.SetToolTip(this.cbb_DepartInt, resources.GetString("cbb_DepartInt.ToolTip"));
            // 
            // lb_Exterieur
            // 
            resources.ApplyResources(this.lb_Exterieur, "lb_Exterieur");
            this.lb_Exterieur.Name = "lb_Exterieur";
            this.toolTip1.SetToolTip(this.lb_Exterieur, resources.GetString("lb_Exterieur.ToolTip"));
            // 
            // lb_Interieur
            // 
            resources.ApplyResources(this.lb_Interieur, "lb_Interieur");
            this.lb_Interieur.Name = "lb_Interieur";
            this.toolTip1.SetToolTip(this.lb_Interieur, resources.GetString("lb_Interieur.ToolTip"));
            // 
            // grpb_Amarrage
            // 
            resources.ApplyResources(this.grpb_Amarrage, "grpb_Amarrage");
            this.grpb_Amarrage.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Amarrage.Controls.Add(this.num_amarrage);
            this.grpb_Amarrage.Controls.Add(this.lb_nbAmarage);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageRaccord);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageBache);
            this.grpb_Amarrage.Name = "grpb_Amarrage";
            this.grpb_Amarrage.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_Amarrage, resources.GetString("grpb_Amarrage.ToolTip"));
            // 
            // num_amarrage
            // 
            resources.ApplyResources(this.num_amarrage, "num_amarrage");
            this.num_amarrage.BackColor = System.Drawing.Color.White;
            this.num_amarrage.Maximum = new decimal(new int[] {
            3000,
            0,
            0,
            0});
            this.num_amarrage.Name = "num_amarrage";
            this.toolTip1.SetToolTip(this.num_amarrage, resources.GetString("num_amarrage.ToolTip"));
            // 
            // lb_nbAmarage
            // 
            resources.ApplyResources(this.lb_nbAmarage, "lb_nbAmarage");
            this.lb_nbAmarage.Name = "lb_nbAmarage";
            this.toolTip1.SetToolTip(this.lb_nbAmarage, resources.GetString("lb_nbAmarage.ToolTip"));
            // 
            // cbb_AmarrageRaccord
            // 
            resources.ApplyResources(this.cbb_AmarrageRaccord, "cbb_AmarrageRaccord");
            this.cbb_AmarrageRaccord.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageRaccord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageRaccord.FormattingEnabled = true;
            this.cbb_AmarrageRaccord.Name = "cbb_AmarrageRaccord";
            this.toolTip1.SetToolTip(this.cbb_AmarrageRaccord, resources.GetString("cbb_AmarrageRaccord.ToolTip"));
            // 
            // cbb_AmarrageBache
            // 
            resources.ApplyResources(this.cbb_AmarrageBache, "cbb_AmarrageBache");
            this.cbb_AmarrageBache.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageBache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageBache.FormattingEnabled = true;
            this.cbb_AmarrageBache.Name = "cbb_AmarrageBache";
            this.toolTip1.SetToolTip(this.cbb_AmarrageBache, resources.GetString("cbb_AmarrageBache.ToolTip"));
            this.cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
            // 
            // grpb_Goupille
            // 
            resources.ApplyResources(this.grpb_Goupille, "grpb_Goupille");
            this.grpb_Goupille.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Goupille.Controls.Add(this.cb_Levage);
            this.grpb_Goupille.Controls.Add(this.cbb_Goupilles);
            this.grpb_Goupille.Name = "grpb_Goupille";
            this.grpb_Goupille.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_Goupille, resources.GetString("grpb_Goupille.ToolTip"));
            // 
            // cb_Levage
            // 
            resources.ApplyResources(this.cb_Levage, "cb_Levage");
            this.cb_Levage.Name = "cb_Levage";
            this.toolTip1.SetToolTip(this.cb_Levage, resources.GetString("cb_Levage.ToolTip"));
            this.cb_Levage.UseVisualStyleBackColor = true;
            this.cb_Levage.CheckedChanged += new System.EventHandler(this.cb_Levage_CheckedChanged);
            // 
            // cbb_Goupilles
            // 
            resources.ApplyResources(this.cbb_Goupilles, "cbb_Goupilles");
            this.cbb_Goupilles.BackColor = System.Drawing.Color.White;
            this.cbb_Goupilles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            this.toolTip1.SetToolTip(this.cbb_Goupilles, resources.GetString("cbb_Goupilles.ToolTip"));
            // 
            // grpb_Planchers
            // 
            resources.ApplyResources(this.grpb_Planchers, "grpb_Planchers");
            this.grpb_Planchers.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Planchers.Controls.Add(this.cb_Moise1m);
            this.grpb_Planchers.Controls.Add(this.pb_InfoPlancher);
            this.grpb_Planchers.Controls.Add(this.cbb_NiveauPlancher);
            this.grpb_Planchers.Name = "grpb_Planchers";
            this.grpb_Planchers.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_Planchers, resources.GetString("grpb_Planchers.ToolTip"));
            // 
            // cb_Moise1m
            // 
            resources.ApplyResources(this.cb_Moise1m, "cb_Moise1m");
            this.cb_Moise1m.BackColor = System.Drawing.Color.Transparent;
            this.cb_Moise1m.Name = "cb_Moise1m";
            this.toolTip1.SetToolTip(this.cb_Moise1m, resources.GetString("cb_Moise1m.ToolTip"));
            this.cb_Moise1m.UseVisualStyleBackColor = false;
            // 
            // pb_InfoPlancher
            // 
            resources.ApplyResources(this.pb_InfoPlancher, "pb_InfoPlancher");
            this.pb_InfoPlancher.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_InfoPlancher.Image = global::Noemi.Properties.Resources.info_32;
            this.pb_InfoPlancher.Name = "pb_InfoPlancher";
            this.pb_InfoPlancher.TabStop = false;
            this.toolTip1.SetToolTip(this.pb_InfoPlancher, resources.GetString("pb_InfoPlancher.ToolTip"));
            this.pb_InfoPlancher.Click += new System.EventHandler(this.pb_InfoPlancher_Click);
            // 
            // cbb_NiveauPlancher
            // 
            resources.ApplyResources(this.cbb_NiveauPlancher, "cbb_NiveauPlancher");
            this.cbb_NiveauPlancher.BackColor = System.Drawing.Color.White;
            this.cbb_NiveauPlancher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_NiveauPlancher.FormattingEnabled = true;
            this.cbb_NiveauPlancher.Name = "cbb_NiveauPlancher";
            this.toolTip1.SetToolTip(this.cbb_NiveauPlancher, resources.GetString("cbb_NiveauPlancher.ToolTip"));
            this.cbb_NiveauPlancher.SelectedIndexChanged += new System.EventHandler(this.cbb_NiveauPlancher_SelectedIndexChanged);
            // 
            // grpb_TypeGC
            // 
            resources.ApplyResources(this.grpb_TypeGC, "grpb_TypeGC");
            this.grpb_TypeGC.BackColor = System.Drawing.Color.Transparent;
            this.grpb_TypeGC.Controls.Add(this.cbb_TypeGC);
            this.grpb_TypeGC.Name = "grpb_TypeGC";
            this.grpb_TypeGC.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_TypeGC, resources.GetString("grpb_TypeGC.ToolTip"));
            // 
            // cbb_TypeGC
            // 
            resources.ApplyResources(this.cbb_TypeGC, "cbb_TypeGC");
            this.cbb_TypeGC.BackColor = System.Drawing.Color.White;
            this.cbb_TypeGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_TypeGC.FormattingEnabled = true;
            this.cbb_TypeGC.Name = "cbb_TypeGC";
            this.toolTip1.SetToolTip(this.cbb_TypeGC, resources.GetString("cbb_TypeGC.ToolTip"));
            this.cbb_TypeGC.SelectedIndexChanged += new System.EventHandler(this.cbb_TypeGC_SelectedIndexChanged);
            // 
            // grpb_HauteurPlanc
            // 
            resources.ApplyResources(this.grpb_HauteurPlanc, "grpb_HauteurPlanc");
            this.grpb_HauteurPlanc.BackColor = System.Drawing.Color.Transparent;
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurDown);
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurUp);
            this.grpb_HauteurPlanc.Controls.Add(this.tb_Hauteur);
            this.grpb_HauteurPlanc.Controls.Add(this.lb_metre);
            this.grpb_HauteurPlanc.Name = "grpb_HauteurPlanc";
            this.grpb_HauteurPlanc.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_HauteurPlanc, resources.GetString("grpb_HauteurPlanc.ToolTip"));
            // 
            // bt_hauteurDown
            // 
            resources.ApplyResources(this.bt_hauteurDown, "bt_hauteurDown");
            this.bt_hauteurDown.BackgroundImage = global::Noemi.Properties.Resources.spin_buttondown;
            this.bt_hauteurDown.FlatAppearance.BorderSize = 0;
            this.bt_hauteurDown.Name = "bt_hauteurDown";
            this.toolTip1.SetToolTip(this.bt_hauteurDown, resources.GetString("bt_hauteurDown.ToolTip"));
            this.bt_hauteurDown.UseVisualStyleBackColor = true;
            this.bt_hauteurDown.Click += new System.EventHandler(this.bt_hauteurDown_Click);
            // 
            // bt_hauteurUp
            // 
            resources.ApplyResources(this.bt_hauteurUp, "bt_hauteurUp");
            this.bt_hauteurUp.BackgroundImage = global::Noemi.Properties.Resources.spin_buttonup;
            this.bt_hauteurUp.FlatAppearance.BorderSize = 0;
            this.bt_hauteurUp.Name = "bt_hauteurUp";
            this.toolTip1.SetToolTip(this.bt_hauteurUp, resources.GetString("bt_hauteurUp.ToolTip"));
            this.bt_hauteurUp.UseVisualStyleBackColor = true;
            this.bt_hauteurUp.Click += new System.EventHandler(this.bt_hauteurUp_Click);
            // 
            // tb_Hauteur
            // 
            resources.ApplyResources(this.tb_Hauteur, "tb_Hauteur");
            this.tb_Hauteur.BackColor = System.Drawing.Color.White;
            this.tb_Hauteur.Name = "tb_Hauteur";
            this.toolTip1.SetToolTip(this.tb_Hauteur, resources.GetString("tb_Hauteur.ToolTip"));
            this.tb_Hauteur.TextChanged += new System.EventHandler(this.tb_Hauteur_TextChanged);
            this.tb_Hauteur.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tb_Hauteur_KeyDown);
            this.tb_Hauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb_Hauteur_KeyPress);
            // 
            // lb_metre
            // 
            resources.ApplyResources(this.lb_metre, "lb_metre");
            this.lb_metre.Name = "lb_metre";
            this.toolTip1.SetToolTip(this.lb_metre, resources.GetString("lb_metre.ToolTip"));
            // 
            // grpb_InfosSR
            // 
            resources.ApplyResources(this.grpb_InfosSR, "grpb_InfosSR");
            this.grpb_InfosSR.BackColor = System.Drawing.Color.Transparent;
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMax);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMin);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieSR);
            this.grpb_InfosSR.Controls.Add(this.lb_HautSupDispo);
            this.grpb_InfosSR.Controls.Add(this.lb_SortiActSR);
            this.grpb_InfosSR.Controls.Add(this.lb_HautInfDispo);
            this.grpb_InfosSR.Name = "grpb_InfosSR";
            this.grpb_InfosSR.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_InfosSR, resources.GetString("grpb_InfosSR.ToolTip"));
            // 
            // lb_AffichHauteurMax
            // 
            resources.ApplyResources(this.lb_AffichHauteurMax, "lb_AffichHauteurMax");
            this.lb_AffichHauteurMax.Cursor = System.Windows.Forms.Cursors.Default;
            this.lb_AffichHauteurMax.Name = "lb_AffichHauteurMax";
            this.toolTip1.SetToolTip(this.lb_AffichHauteurMax, resources.GetString("lb_AffichHauteurMax.ToolTip"));
            // 
            // lb_AffichHauteurMin
            // 
            resources.ApplyResources(this.lb_AffichHauteurMin, "lb_AffichHauteurMin");
            this.lb_AffichHauteurMin.Cursor = System.Windows.Forms.Cursors.Default;
            this.lb_AffichHauteurMin.Name = "lb_AffichHauteurMin";
            this.toolTip1.SetToolTip(this.lb_AffichHauteurMin, resources.GetString("lb_AffichHauteurMin.ToolTip"));
            // 
            // lb_AffichSortieSR
            // 
            resources.ApplyResources(this.lb_AffichSortieSR, "lb_AffichSortieSR");
            this.lb_AffichSortieSR.Name = "lb_AffichSortieSR";
            this.toolTip1.SetToolTip(this.lb_AffichSortieSR, resources.GetString("lb_AffichSortieSR.ToolTip"));
            // 
            // lb_HautSupDispo
            // 
            resources.ApplyResources(this.lb_HautSupDispo, "lb_HautSupDispo");
            this.lb_HautSupDispo.Name = "lb_HautSupDispo";
            this.toolTip1.SetToolTip(this.lb_HautSupDispo, resources.GetString("lb_HautSupDispo.ToolTip"));
            // 
            // lb_SortiActSR
            // 
            resources.ApplyResources(this.lb_SortiActSR, "lb_SortiActSR");
            this.lb_SortiActSR.Name = "lb_SortiActSR";
            this.toolTip1.SetToolTip(this.lb_SortiActSR, resources.GetString("lb_SortiActSR.ToolTip"));
            // 
            // lb_HautInfDispo
            // 
            resources.ApplyResources(this.lb_HautInfDispo, "lb_HautInfDispo");
            this.lb_HautInfDispo.Name = "lb_HautInfDispo";
            this.toolTip1.SetToolTip(this.lb_HautInfDispo, resources.GetString("lb_HautInfDispo.ToolTip"));
            // 
            // grpb_SimulatSR
            // 
            resources.ApplyResources(this.grpb_SimulatSR, "grpb_SimulatSR");
            this.grpb_SimulatSR.BackColor = System.Drawing.Color.Transparent;
            this.grpb_SimulatSR.Controls.Add(this.grpb_DepFacade);
            this.grpb_SimulatSR.Controls.Add(this.pb_Exclamation);
            this.grpb_SimulatSR.Controls.Add(this.lb_Camarteau);
            this.grpb_SimulatSR.Controls.Add(this.lb_Madrier);
            this.grpb_SimulatSR.Controls.Add(this.lb_ContrePlaqué);
            this.grpb_SimulatSR.Controls.Add(this.lb_Aucun);
            this.grpb_SimulatSR.Name = "grpb_SimulatSR";
            this.grpb_SimulatSR.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_SimulatSR, resources.GetString("grpb_SimulatSR.ToolTip"));
            // 
            // grpb_DepFacade
            // 
            resources.ApplyResources(this.grpb_DepFacade, "grpb_DepFacade");
            this.grpb_DepFacade.Controls.Add(this.tableLayoutPanelSortieSR);
            this.grpb_DepFacade.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.grpb_DepFacade.Name = "grpb_DepFacade";
            this.grpb_DepFacade.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_DepFacade, resources.GetString("grpb_DepFacade.ToolTip"));
            // 
            // tableLayoutPanelSortieSR
            // 
            resources.ApplyResources(this.tableLayoutPanelSortieSR, "tableLayoutPanelSortieSR");
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseCamar, 1, 3);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacCamar, 0, 3);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseMadrier, 1, 2);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseCP, 1, 1);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacMadrier, 0, 2);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseAucun, 1, 0);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacCP, 0, 1);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacAucun, 0, 0);
            this.tableLayoutPanelSortieSR.Name = "tableLayoutPanelSortieSR";
            this.toolTip1.SetToolTip(this.tableLayoutPanelSortieSR, resources.GetString("tableLayoutPanelSortieSR.ToolTip"));
            // 
            // lb_BaseCamar
            // 
            resources.ApplyResources(this.lb_BaseCamar, "lb_BaseCamar");
            this.lb_BaseCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseCamar.Name = "lb_BaseCamar";
            this.lb_BaseCamar.Tag = "3";
            this.toolTip1.SetToolTip(this.lb_BaseCamar, resources.GetString("lb_BaseCamar.ToolTip"));
            this.lb_BaseCamar.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacCamar
            // 
            resources.ApplyResources(this.lb_DepFacCamar, "lb_DepFacCamar");
            this.lb_DepFacCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacCamar.Name = "lb_DepFacCamar";
            this.lb_DepFacCamar.Tag = "3";
            this.toolTip1.SetToolTip(this.lb_DepFacCamar, resources.GetString("lb_DepFacCamar.ToolTip"));
            this.lb_DepFacCamar.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_BaseMadrier
            // 
            resources.ApplyResources(this.lb_BaseMadrier, "lb_BaseMadrier");
            this.lb_BaseMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseMadrier.Name = "lb_BaseMadrier";
            this.lb_BaseMadrier.Tag = "2";
            this.toolTip1.SetToolTip(this.lb_BaseMadrier, resources.GetString("lb_BaseMadrier.ToolTip"));
            this.lb_BaseMadrier.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_BaseCP
            // 
            resources.ApplyResources(this.lb_BaseCP, "lb_BaseCP");
            this.lb_BaseCP.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseCP.Name = "lb_BaseCP";
            this.lb_BaseCP.Tag = "1";
            this.toolTip1.SetToolTip(this.lb_BaseCP, resources.GetString("lb_BaseCP.ToolTip"));
            this.lb_BaseCP.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacMadrier
            // 
            resources.ApplyResources(this.lb_DepFacMadrier, "lb_DepFacMadrier");
            this.lb_DepFacMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacMadrier.Name = "lb_DepFacMadrier";
            this.lb_DepFacMadrier.Tag = "2";
            this.toolTip1.SetToolTip(this.lb_DepFacMadrier, resources.GetString("lb_DepFacMadrier.ToolTip"));
            this.lb_DepFacMadrier.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_BaseAucun
            // 
            resources.ApplyResources(this.lb_BaseAucun, "lb_BaseAucun");
            this.lb_BaseAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseAucun.Name = "lb_BaseAucun";
            this.lb_BaseAucun.Tag = "0";
            this.toolTip1.SetToolTip(this.lb_BaseAucun, resources.GetString("lb_BaseAucun.ToolTip"));
            this.lb_BaseAucun.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacCP
            // 
            resources.ApplyResources(this.lb_DepFacCP, "lb_DepFacCP");
            this.lb_DepFacCP.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacCP.Name = "lb_DepFacCP";
            this.lb_DepFacCP.Tag = "1";
            this.toolTip1.SetToolTip(this.lb_DepFacCP, resources.GetString("lb_DepFacCP.ToolTip"));
            this.lb_DepFacCP.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_DepFacAucun
            // 
            resources.ApplyResources(this.lb_DepFacAucun, "lb_DepFacAucun");
            this.lb_DepFacAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacAucun.Name = "lb_DepFacAucun";
            this.lb_DepFacAucun.Tag = "0";
            this.toolTip1.SetToolTip(this.lb_DepFacAucun, resources.GetString("lb_DepFacAucun.ToolTip"));
            this.lb_DepFacAucun.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // pb_Exclamation
            // 
            resources.ApplyResources(this.pb_Exclamation, "pb_Exclamation");
            this.pb_Exclamation.Image = global::Noemi.Properties.Resources.warning;
            this.pb_Exclamation.Name = "pb_Exclamation";
            this.pb_Exclamation.TabStop = false;
            this.toolTip1.SetToolTip(this.pb_Exclamation, resources.GetString("pb_Exclamation.ToolTip"));
            // 
            // lb_Camarteau
            // 
            resources.ApplyResources(this.lb_Camarteau, "lb_Camarteau");
            this.lb_Camarteau.Name = "lb_Camarteau";
            this.toolTip1.SetToolTip(this.lb_Camarteau, resources.GetString("lb_Camarteau.ToolTip"));
            // 
            // lb_Madrier
            // 
            resources.ApplyResources(this.lb_Madrier, "lb_Madrier");
            this.lb_Madrier.Name = "lb_Madrier";
            this.toolTip1.SetToolTip(this.lb_Madrier, resources.GetString("lb_Madrier.ToolTip"));
            // 
            // lb_ContrePlaqué
            // 
            resources.ApplyResources(this.lb_ContrePlaqué, "lb_ContrePlaqué");
            this.lb_ContrePlaqué.Name = "lb_ContrePlaqué";
            this.toolTip1.SetToolTip(this.lb_ContrePlaqué, resources.GetString("lb_ContrePlaqué.ToolTip"));
            // 
            // lb_Aucun
            // 
            resources.ApplyResources(this.lb_Aucun, "lb_Aucun");
            this.lb_Aucun.Name = "lb_Aucun";
            this.toolTip1.SetToolTip(this.lb_Aucun, resources.GetString("lb_Aucun.ToolTip"));
            // 
            // labelNbEchaf
            // 
            resources.ApplyResources(this.labelNbEchaf, "labelNbEchaf");
            this.labelNbEchaf.BackColor = System.Drawing.Color.Transparent;
            this.labelNbEchaf.Name = "labelNbEchaf";
            this.toolTip1.SetToolTip(this.labelNbEchaf, resources.GetString("labelNbEchaf.ToolTip"));
            // 
            // num_NbEchaf
            // 
            resources.ApplyResources(this.num_NbEchaf, "num_NbEchaf");
            this.num_NbEchaf.BackColor = System.Drawing.Color.White;
            this.num_NbEchaf.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.num_NbEchaf.Minimum = new decimal(new int[] {
            100000,
            0,
            0,
            -2147483648});
            this.num_NbEchaf.Name = "num_NbEchaf";
            this.toolTip1.SetToolTip(this.num_NbEchaf, resources.GetString("num_NbEchaf.ToolTip"));
            this.num_NbEchaf.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // grpb_Trappe
            // 
            resources.ApplyResources(this.grpb_Trappe, "grpb_Trappe");
            this.grpb_Trappe.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Trappe.Controls.Add(this.cbb_TrappeAcces);
            this.grpb_Trappe.Name = "grpb_Trappe";
            this.grpb_Trappe.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_Trappe, resources.GetString("grpb_Trappe.ToolTip"));
            // 
            // cbb_TrappeAcces
            // 
            resources.ApplyResources(this.cbb_TrappeAcces, "cbb_TrappeAcces");
            this.cbb_TrappeAcces.BackColor = System.Drawing.Color.White;
            this.cbb_TrappeAcces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_TrappeAcces.FormattingEnabled = true;
            this.cbb_TrappeAcces.Name = "cbb_TrappeAcces";
            this.toolTip1.SetToolTip(this.cbb_TrappeAcces, resources.GetString("cbb_TrappeAcces.ToolTip"));
            // 
            // grpb_Caracteristique
            // 
            resources.ApplyResources(this.grpb_Caracteristique, "grpb_Caracteristique");
            this.grpb_Caracteristique.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Caracteristique.Controls.Add(this.lb_Largeur);
            this.grpb_Caracteristique.Controls.Add(this.lb_Surface);
            this.grpb_Caracteristique.Controls.Add(this.lb_Hauteur);
            this.grpb_Caracteristique.Controls.Add(this.lb_Longueur);
            this.grpb_Caracteristique.Controls.Add(this.grpb_AffichCaracteristiq);
            this.grpb_Caracteristique.Name = "grpb_Caracteristique";
            this.grpb_Caracteristique.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_Caracteristique, resources.GetString("grpb_Caracteristique.ToolTip"));
            // 
            // lb_Largeur
            // 
            resources.ApplyResources(this.lb_Largeur, "lb_Largeur");
            this.lb_Largeur.Name = "lb_Largeur";
            this.toolTip1.SetToolTip(this.lb_Largeur, resources.GetString("lb_Largeur.ToolTip"));
            // 
            // lb_Surface
            // 
            resources.ApplyResources(this.lb_Surface, "lb_Surface");
            this.lb_Surface.Name = "lb_Surface";
            this.toolTip1.SetToolTip(this.lb_Surface, resources.GetString("lb_Surface.ToolTip"));
            // 
            // lb_Hauteur
            // 
            resources.ApplyResources(this.lb_Hauteur, "lb_Hauteur");
            this.lb_Hauteur.Name = "lb_Hauteur";
            this.toolTip1.SetToolTip(this.lb_Hauteur, resources.GetString("lb_Hauteur.ToolTip"));
            // 
            // lb_Longueur
            // 
            resources.ApplyResources(this.lb_Longueur, "lb_Longueur");
            this.lb_Longueur.Name = "lb_Longueur";
            this.toolTip1.SetToolTip(this.lb_Longueur, resources.GetString("lb_Longueur.ToolTip"));
            // 
            // grpb_AffichCaracteristiq
            // 
            resources.ApplyResources(this.grpb_AffichCaracteristiq, "grpb_AffichCaracteristiq");
            this.grpb_AffichCaracteristiq.Controls.Add(this.tableLayoutPanelLHS);
            this.grpb_AffichCaracteristiq.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.grpb_AffichCaracteristiq.Name = "grpb_AffichCaracteristiq";
            this.grpb_AffichCaracteristiq.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_AffichCaracteristiq, resources.GetString("grpb_AffichCaracteristiq.ToolTip"));
            // 
            // tableLayoutPanelLHS
            // 
            resources.ApplyResources(this.tableLayoutPanelLHS, "tableLayoutPanelLHS");
            this.tableLayoutPanelLHS.Controls.Add(this.lb_SurfaceEchafau, 0, 3);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_SurfaceTravail, 0, 3);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_HauteurTravail, 1, 2);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_HauteurEchafau, 0, 2);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_LargeurTravail, 1, 1);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_LongueurEchafau, 0, 0);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_LongueurTravail, 1, 0);
            this.tableLayoutPanelLHS.Controls.Add(this.lb_LargeurEchafau, 0, 1);
            this.tableLayoutPanelLHS.Name = "tableLayoutPanelLHS";
            this.toolTip1.SetToolTip(this.tableLayoutPanelLHS, resources.GetString("tableLayoutPanelLHS.ToolTip"));
            // 
            // lb_SurfaceEchafau
            // 
            resources.ApplyResources(this.lb_SurfaceEchafau, "lb_SurfaceEchafau");
            this.lb_SurfaceEchafau.Name = "lb_SurfaceEchafau";
            this.toolTip1.SetToolTip(this.lb_SurfaceEchafau, resources.GetString("lb_SurfaceEchafau.ToolTip"));
            // 
            // lb_SurfaceTravail
            // 
            resources.ApplyResources(this.lb_SurfaceTravail, "lb_SurfaceTravail");
            this.lb_SurfaceTravail.Name = "lb_SurfaceTravail";
            this.toolTip1.SetToolTip(this.lb_SurfaceTravail, resources.GetString("lb_SurfaceTravail.ToolTip"));
            // 
            // lb_HauteurTravail
            // 
            resources.ApplyResources(this.lb_HauteurTravail, "lb_HauteurTravail");
            this.lb_HauteurTravail.Name = "lb_HauteurTravail";
            this.toolTip1.SetToolTip(this.lb_HauteurTravail, resources.GetString("lb_HauteurTravail.ToolTip"));
            // 
            // lb_HauteurEchafau
            // 
            resources.ApplyResources(this.lb_HauteurEchafau, "lb_HauteurEchafau");
            this.lb_HauteurEchafau.Name = "lb_HauteurEchafau";
            this.toolTip1.SetToolTip(this.lb_HauteurEchafau, resources.GetString("lb_HauteurEchafau.ToolTip"));
            // 
            // lb_LargeurTravail
            // 
            resources.ApplyResources(this.lb_LargeurTravail, "lb_LargeurTravail");
            this.lb_LargeurTravail.Name = "lb_LargeurTravail";
            this.toolTip1.SetToolTip(this.lb_LargeurTravail, resources.GetString("lb_LargeurTravail.ToolTip"));
            // 
            // lb_LongueurEchafau
            // 
            resources.ApplyResources(this.lb_LongueurEchafau, "lb_LongueurEchafau");
            this.lb_LongueurEchafau.Name = "lb_LongueurEchafau";
            this.toolTip1.SetToolTip(this.lb_LongueurEchafau, resources.GetString("lb_LongueurEchafau.ToolTip"));
            // 
            // lb_LongueurTravail
            // 
            resources.ApplyResources(this.lb_LongueurTravail, "lb_LongueurTravail");
            this.lb_LongueurTravail.Name = "lb_LongueurTravail";
            this.toolTip1.SetToolTip(this.lb_LongueurTravail, resources.GetString("lb_LongueurTravail.ToolTip"));
            // 
            // lb_LargeurEchafau
            // 
            resources.ApplyResources(this.lb_LargeurEchafau, "lb_LargeurEchafau");
            this.lb_LargeurEchafau.Name = "lb_LargeurEchafau";
            this.toolTip1.SetToolTip(this.lb_LargeurEchafau, resources.GetString("lb_LargeurEchafau.ToolTip"));
            // 
            // groupBoxPlanchers
            // 
            resources.ApplyResources(this.groupBoxPlanchers, "groupBoxPlanchers");
            this.groupBoxPlanchers.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxPlanchers.Controls.Add(this.bt_resetPlanchersAuto);
            this.groupBoxPlanchers.Controls.Add(this.rb_plancherDamier);
            this.groupBoxPlanchers.Controls.Add(this.rb_plancherContinu);
            this.groupBoxPlanchers.Name = "groupBoxPlanchers";
            this.groupBoxPlanchers.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBoxPlanchers, resources.GetString("groupBoxPlanchers.ToolTip"));
            // 
            // bt_resetPlanchersAuto
            // 
            resources.ApplyResources(this.bt_resetPlanchersAuto, "bt_resetPlanchersAuto");
            this.bt_resetPlanchersAuto.BackColor = System.Drawing.Color.White;
            this.bt_resetPlanchersAuto.Name = "bt_resetPlanchersAuto";
            this.toolTip1.SetToolTip(this.bt_resetPlanchersAuto, resources.GetString("bt_resetPlanchersAuto.ToolTip"));
            this.bt_resetPlanchersAuto.UseVisualStyleBackColor = false;
            this.bt_resetPlanchersAuto.Click += new System.EventHandler(this.bt_resetPlanchersAuto_Click);
            // 
            // groupBoxContreventement
            // 
            resources.ApplyResources(this.groupBoxContreventement, "groupBoxContreventement");
            this.groupBoxContreventement.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxContreventement.Controls.Add(this.bt_resetDiagoAuto);
            this.groupBoxContreventement.Controls.Add(this.labelPasMont);
            this.groupBoxContreventement.Controls.Add(this.labelPasDiago);
            this.groupBoxContreventement.Controls.Add(this.labelContrevLargeur);
            this.groupBoxContreventement.Controls.Add(this.labelContrevLongueur);
            this.groupBoxContreventement.Controls.Add(this.nup_LongPasMont);
            this.groupBoxContreventement.Controls.Add(this.nup_LargPasDiago);
            this.groupBoxContreventement.Controls.Add(this.nup_LargPasMont);
            this.groupBoxContreventement.Controls.Add(this.nup_LongPasDiago);
            this.groupBoxContreventement.Controls.Add(this.rb_DEnsemble);
            this.groupBoxContreventement.Controls.Add(this.rb_ContrevPalee);
            this.groupBoxContreventement.Name = "groupBoxContreventement";
            this.groupBoxContreventement.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBoxContreventement, resources.GetString("groupBoxContreventement.ToolTip"));
            // 
            // bt_resetDiagoAuto
            // 
            resources.ApplyResources(this.bt_resetDiagoAuto, "bt_resetDiagoAuto");
            this.bt_resetDiagoAuto.BackColor = System.Drawing.Color.White;
            this.bt_resetDiagoAuto.Name = "bt_resetDiagoAuto";
            this.toolTip1.SetToolTip(this.bt_resetDiagoAuto, resources.GetString("bt_resetDiagoAuto.ToolTip"));
            this.bt_resetDiagoAuto.UseVisualStyleBackColor = false;
            this.bt_resetDiagoAuto.Click += new System.EventHandler(this.bt_resetDiagoAuto_Click);
            // 
            // labelPasMont
            // 
            resources.ApplyResources(this.labelPasMont, "labelPasMont");
            this.labelPasMont.Name = "labelPasMont";
            this.toolTip1.SetToolTip(this.labelPasMont, resources.GetString("labelPasMont.ToolTip"));
            // 
            // labelPasDiago
            // 
            resources.ApplyResources(this.labelPasDiago, "labelPasDiago");
            this.labelPasDiago.Name = "labelPasDiago";
            this.toolTip1.SetToolTip(this.labelPasDiago, resources.GetString("labelPasDiago.ToolTip"));
            // 
            // labelContrevLargeur
            // 
            resources.ApplyResources(this.labelContrevLargeur, "labelContrevLargeur");
            this.labelContrevLargeur.Name = "labelContrevLargeur";
            this.toolTip1.SetToolTip(this.labelContrevLargeur, resources.GetString("labelContrevLargeur.ToolTip"));
            // 
            // labelContrevLongueur
            // 
            resources.ApplyResources(this.labelContrevLongueur, "labelContrevLongueur");
            this.labelContrevLongueur.Name = "labelContrevLongueur";
            this.toolTip1.SetToolTip(this.labelContrevLongueur, resources.GetString("labelContrevLongueur.ToolTip"));
            // 
            // nup_LongPasMont
            // 
            resources.ApplyResources(this.nup_LongPasMont, "nup_LongPasMont");
            this.nup_LongPasMont.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nup_LongPasMont.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LongPasMont.Name = "nup_LongPasMont";
            this.toolTip1.SetToolTip(this.nup_LongPasMont, resources.GetString("nup_LongPasMont.ToolTip"));
            this.nup_LongPasMont.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LongPasMont.ValueChanged += new System.EventHandler(this.nup_LongPasMont_ValueChanged);
            // 
            // nup_LargPasDiago
            // 
            resources.ApplyResources(this.nup_LargPasDiago, "nup_LargPasDiago");
            this.nup_LargPasDiago.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nup_LargPasDiago.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LargPasDiago.Name = "nup_LargPasDiago";
            this.toolTip1.SetToolTip(this.nup_LargPasDiago, resources.GetString("nup_LargPasDiago.ToolTip"));
            this.nup_LargPasDiago.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // nup_LargPasMont
            // 
            resources.ApplyResources(this.nup_LargPasMont, "nup_LargPasMont");
            this.nup_LargPasMont.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nup_LargPasMont.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LargPasMont.Name = "nup_LargPasMont";
            this.toolTip1.SetToolTip(this.nup_LargPasMont, resources.GetString("nup_LargPasMont.ToolTip"));
            this.nup_LargPasMont.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LargPasMont.ValueChanged += new System.EventHandler(this.nup_LargPasMont_ValueChanged);
            // 
            // nup_LongPasDiago
            // 
            resources.ApplyResources(this.nup_LongPasDiago, "nup_LongPasDiago");
            this.nup_LongPasDiago.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nup_LongPasDiago.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nup_LongPasDiago.Name = "nup_LongPasDiago";
            this.toolTip1.SetToolTip(this.nup_LongPasDiago, resources.GetString("nup_LongPasDiago.ToolTip"));
            this.nup_LongPasDiago.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // rb_DEnsemble
            // 
            resources.ApplyResources(this.rb_DEnsemble, "rb_DEnsemble");
            this.rb_DEnsemble.Name = "rb_DEnsemble";
            this.toolTip1.SetToolTip(this.rb_DEnsemble, resources.GetString("rb_DEnsemble.ToolTip"));
            this.rb_DEnsemble.UseVisualStyleBackColor = true;
            this.rb_DEnsemble.CheckedChanged += new System.EventHandler(this.rb_DEnsemble_CheckedChanged);
            // 
            // rb_ContrevPalee
            // 
            resources.ApplyResources(this.rb_ContrevPalee, "rb_ContrevPalee");
            this.rb_ContrevPalee.Checked = true;
            this.rb_ContrevPalee.Name = "rb_ContrevPalee";
            this.rb_ContrevPalee.TabStop = true;
            this.toolTip1.SetToolTip(this.rb_ContrevPalee, resources.GetString("rb_ContrevPalee.ToolTip"));
            this.rb_ContrevPalee.UseVisualStyleBackColor = true;
            this.rb_ContrevPalee.CheckedChanged += new System.EventHandler(this.rb_ContrevPalee_CheckedChanged);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.cb_GC150);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBox1, resources.GetString("groupBox1.ToolTip"));
            // 
            // cb_GC150
            // 
            resources.ApplyResources(this.cb_GC150, "cb_GC150");
            this.cb_GC150.Checked = true;
            this.cb_GC150.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cb_GC150.Name = "cb_GC150";
            this.toolTip1.SetToolTip(this.cb_GC150, resources.GetString("cb_GC150.ToolTip"));
            this.cb_GC150.UseVisualStyleBackColor = true;
            // 
            // grpb_GardeCorps
            // 
            resources.ApplyResources(this.grpb_GardeCorps, "grpb_GardeCorps");
            this.grpb_GardeCorps.BackColor = System.Drawing.Color.Transparent;
            this.grpb_GardeCorps.Controls.Add(this.pb_InfoGC);
            this.grpb_GardeCorps.Controls.Add(this.cbb_GardeCorps);
            this.grpb_GardeCorps.Name = "grpb_GardeCorps";
            this.grpb_GardeCorps.TabStop = false;
            this.toolTip1.SetToolTip(this.grpb_GardeCorps, resources.GetString("grpb_GardeCorps.ToolTip"));
            // 
            // pb_InfoGC
            // 
            resources.ApplyResources(this.pb_InfoGC, "pb_InfoGC");
            this.pb_InfoGC.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_InfoGC.Image = global::Noemi.Properties.Resources.info_32;
            this.pb_InfoGC.Name = "pb_InfoGC";
            this.pb_InfoGC.TabStop = false;
            this.toolTip1.SetToolTip(this.pb_InfoGC, resources.GetString("pb_InfoGC.ToolTip"));
            this.pb_InfoGC.Click += new System.EventHandler(this.pb_InfoGC_Click);
            // 
            // cbb_GardeCorps
            // 
            resources.ApplyResources(this.cbb_GardeCorps, "cbb_GardeCorps");
            this.cbb_GardeCorps.BackColor = System.Drawing.Color.White;
            this.cbb_GardeCorps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_GardeCorps.FormattingEnabled = true;
            this.cbb_GardeCorps.Name = "cbb_GardeCorps";
            this.toolTip1.SetToolTip(this.cbb_GardeCorps, resources.GetString("cbb_GardeCorps.ToolTip"));
            // 
            // pictureBoxMurGauche
            // 
            resources.ApplyResources(this.pictureBoxMurGauche, "pictureBoxMurGauche");
            this.pictureBoxMurGauche.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurGauche.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurGauche.Image = global::Noemi.Properties.Resources.murGauche;
            this.pictureBoxMurGauche.Name = "pictureBoxMurGauche";
            this.pictureBoxMurGauche.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBoxMurGauche, resources.GetString("pictureBoxMurGauche.ToolTip"));
            this.pictureBoxMurGauche.Click += new System.EventHandler(this.pictureBoxMurGauche_Click);
            // 
            // pictureBoxMurHaut
            // 
            resources.ApplyResources(this.pictureBoxMurHaut, "pictureBoxMurHaut");
            this.pictureBoxMurHaut.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxMurHaut.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMurHaut.Image = global::Noemi.Properties.Resources.murHaut;
            this.pictureBoxMurHaut.Name = "pictureBoxMurHaut";
            this.pictureBoxMurHaut.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBoxMurHaut, resources.GetString("pictureBoxMurHaut.ToolTip"));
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
            this.toolTip1.SetToolTip(this.pictureBoxMurDroite, resources.GetString("pictureBoxMurDroite.ToolTip"));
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
            this.toolTip1.SetToolTip(this.pictureBoxMurBas, resources.GetString("pictureBoxMurBas.ToolTip"));
            this.pictureBoxMurBas.Click += new System.EventHandler(this.pictureBoxMurBas_Click);
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.buttonDescenteDeCharge);
            this.panel1.Controls.Add(this.groupBoxSortieEscalu);
            this.panel1.Controls.Add(this.groupBox2);
            this.panel1.Controls.Add(this.grpb_HauteurPlanc);
            this.panel1.Controls.Add(this.grpb_InfosSR);
            this.panel1.Controls.Add(this.grpb_MontDepFinit);
            this.panel1.Controls.Add(this.grpb_SimulatSR);
            this.panel1.Controls.Add(this.grpb_Caracteristique);
            this.panel1.Controls.Add(this.grpb_Planchers);
            this.panel1.Controls.Add(this.groupBox1);
            this.panel1.Controls.Add(this.grpb_GardeCorps);
            this.panel1.Controls.Add(this.grpb_Trappe);
            this.panel1.Controls.Add(this.groupBoxAutoMake);
            this.panel1.Controls.Add(this.grpb_Goupille);
            this.panel1.Controls.Add(this.groupBoxContreventement);
            this.panel1.Controls.Add(this.grpb_TypeGC);
            this.panel1.Controls.Add(this.groupBoxPlanchers);
            this.panel1.Controls.Add(this.grpb_ProtecCouvreur);
            this.panel1.Name = "panel1";
            this.toolTip1.SetToolTip(this.panel1, resources.GetString("panel1.ToolTip"));
            // 
            // buttonDescenteDeCharge
            // 
            resources.ApplyResources(this.buttonDescenteDeCharge, "buttonDescenteDeCharge");
            this.buttonDescenteDeCharge.BackColor = System.Drawing.Color.White;
            this.buttonDescenteDeCharge.Name = "buttonDescenteDeCharge";
            this.toolTip1.SetToolTip(this.buttonDescenteDeCharge, resources.GetString("buttonDescenteDeCharge.ToolTip"));
            this.buttonDescenteDeCharge.UseVisualStyleBackColor = false;
            this.buttonDescenteDeCharge.Click += new System.EventHandler(this.buttonDescenteDeCharge_Click);
            // 
            // groupBoxSortieEscalu
            // 
            resources.ApplyResources(this.groupBoxSortieEscalu, "groupBoxSortieEscalu");
            this.groupBoxSortieEscalu.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxSortieEscalu.Controls.Add(this.checkBoxSortieEscaluAvant);
            this.groupBoxSortieEscalu.Controls.Add(this.checkBoxSortieEscaluCote);
            this.groupBoxSortieEscalu.Name = "groupBoxSortieEscalu";
            this.groupBoxSortieEscalu.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBoxSortieEscalu, resources.GetString("groupBoxSortieEscalu.ToolTip"));
            // 
            // checkBoxSortieEscaluAvant
            // 
            resources.ApplyResources(this.checkBoxSortieEscaluAvant, "checkBoxSortieEscaluAvant");
            this.checkBoxSortieEscaluAvant.Name = "checkBoxSortieEscaluAvant";
            this.toolTip1.SetToolTip(this.checkBoxSortieEscaluAvant, resources.GetString("checkBoxSortieEscaluAvant.ToolTip"));
            this.checkBoxSortieEscaluAvant.UseVisualStyleBackColor = true;
            this.checkBoxSortieEscaluAvant.CheckedChanged += new System.EventHandler(this.checkBoxSortieEscaluAvant_CheckedChanged);
            // 
            // checkBoxSortieEscaluCote
            // 
            resources.ApplyResources(this.checkBoxSortieEscaluCote, "checkBoxSortieEscaluCote");
            this.checkBoxSortieEscaluCote.Name = "checkBoxSortieEscaluCote";
            this.toolTip1.SetToolTip(this.checkBoxSortieEscaluCote, resources.GetString("checkBoxSortieEscaluCote.ToolTip"));
            this.checkBoxSortieEscaluCote.UseVisualStyleBackColor = true;
            this.checkBoxSortieEscaluCote.CheckedChanged += new System.EventHandler(this.checkBoxSortieEscaluCote_CheckedChanged);
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.BackColor = System.Drawing.Color.Transparent;
            this.groupBox2.Controls.Add(this.radioButtonIsEscalu4p);
            this.groupBox2.Controls.Add(this.radioButton10pAcier);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBox2, resources.GetString("groupBox2.ToolTip"));
            // 
            // radioButtonIsEscalu4p
            // 
            resources.ApplyResources(this.radioButtonIsEscalu4p, "radioButtonIsEscalu4p");
            this.radioButtonIsEscalu4p.BackColor = System.Drawing.Color.Transparent;
            this.radioButtonIsEscalu4p.Name = "radioButtonIsEscalu4p";
            this.toolTip1.SetToolTip(this.radioButtonIsEscalu4p, resources.GetString("radioButtonIsEscalu4p.ToolTip"));
            this.radioButtonIsEscalu4p.UseVisualStyleBackColor = false;
            // 
            // radioButton10pAcier
            // 
            resources.ApplyResources(this.radioButton10pAcier, "radioButton10pAcier");
            this.radioButton10pAcier.BackColor = System.Drawing.Color.Transparent;
            this.radioButton10pAcier.Checked = true;
            this.radioButton10pAcier.Name = "radioButton10pAcier";
            this.radioButton10pAcier.TabStop = true;
            this.toolTip1.SetToolTip(this.radioButton10pAcier, resources.GetString("radioButton10pAcier.ToolTip"));
            this.radioButton10pAcier.UseVisualStyleBackColor = false;
            this.radioButton10pAcier.CheckedChanged += new System.EventHandler(this.radioButton10pAcier_CheckedChanged);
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
            this.panel6.Controls.Add(this.label6);
            this.panel6.Controls.Add(this.panel8);
            this.panel6.Controls.Add(this.panel7);
            this.panel6.Controls.Add(this.label3);
            this.panel6.Controls.Add(this.panel2);
            this.panel6.Controls.Add(this.label1);
            this.panel6.Controls.Add(this.panel4);
            this.panel6.Controls.Add(this.panel3);
            this.panel6.Controls.Add(this.label5);
            this.panel6.Controls.Add(this.label2);
            this.panel6.Controls.Add(this.panel5);
            this.panel6.Controls.Add(this.label4);
            this.panel6.Name = "panel6";
            this.toolTip1.SetToolTip(this.panel6, resources.GetString("panel6.ToolTip"));
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            this.toolTip1.SetToolTip(this.label6, resources.GetString("label6.ToolTip"));
            // 
            // panel8
            // 
            resources.ApplyResources(this.panel8, "panel8");
            this.panel8.BackColor = System.Drawing.Color.FromArgb(0, 64, 0);
            this.panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel8.Name = "panel8";
            this.toolTip1.SetToolTip(this.panel8, resources.GetString("panel8.ToolTip"));
            // 
            // panel7
            // 
            resources.ApplyResources(this.panel7, "panel7");
            this.panel7.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panel7.BackgroundImage = global::Noemi.Properties.Resources.npl;
            this.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel7.Name = "panel7";
            this.toolTip1.SetToolTip(this.panel7, resources.GetString("panel7.ToolTip"));
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.Name = "label5";
            this.toolTip1.SetToolTip(this.label5, resources.GetString("label5.ToolTip"));
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(239, 77, 63);
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            this.toolTip1.SetToolTip(this.lb_Responsabilite, resources.GetString("lb_Responsabilite.ToolTip"));
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.toolTip1.SetToolTip(this.bt_Annuler, resources.GetString("bt_Annuler.ToolTip"));
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = System.Drawing.Color.White;
            this.bt_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_Valider.Name = "bt_Valider";
            this.toolTip1.SetToolTip(this.bt_Valider, resources.GetString("bt_Valider.ToolTip"));
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // contextMenuStripRangee
            // 
            resources.ApplyResources(this.contextMenuStripRangee, "contextMenuStripRangee");
            this.contextMenuStripRangee.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.contextMenuStripRangee.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator3,
            this.ajouterAlsazoRangeeToolStripMenuItem,
            this.ajouterVideRangeeToolStripMenuItem,
            this.ajouterMurRangeeToolStripMenuItem,
            this.degagementToolStripMenuItem,
            this.stabilisateurToolStripMenuItem1});
            this.contextMenuStripRangee.Name = "contextMenuStripRangee";
            this.toolTip1.SetToolTip(this.contextMenuStripRangee, resources.GetString("contextMenuStripRangee.ToolTip"));
            // 
            // toolStripSeparator3
            // 
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            // 
            // ajouterAlsazoRangeeToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterAlsazoRangeeToolStripMenuItem, "ajouterAlsazoRangeeToolStripMenuItem");
            this.ajouterAlsazoRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.mailleV;
            this.ajouterAlsazoRangeeToolStripMenuItem.Name = "ajouterAlsazoRangeeToolStripMenuItem";
            this.ajouterAlsazoRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterAlsazoRangeeToolStripMenuItem_Click);
            // 
            // ajouterVideRangeeToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterVideRangeeToolStripMenuItem, "ajouterVideRangeeToolStripMenuItem");
            this.ajouterVideRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.videV;
            this.ajouterVideRangeeToolStripMenuItem.Name = "ajouterVideRangeeToolStripMenuItem";
            this.ajouterVideRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideRangeeToolStripMenuItem_Click);
            // 
            // ajouterMurRangeeToolStripMenuItem
            // 
            resources.ApplyResources(this.ajouterMurRangeeToolStripMenuItem, "ajouterMurRangeeToolStripMenuItem");
            this.ajouterMurRangeeToolStripMenuItem.Image = global::Noemi.Properties.Resources.murV;
            this.ajouterMurRangeeToolStripMenuItem.Name = "ajouterMurRangeeToolStripMenuItem";
            this.ajouterMurRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurRangeeToolStripMenuItem_Click);
            // 
            // degagementToolStripMenuItem
            // 
            resources.ApplyResources(this.degagementToolStripMenuItem, "degagementToolStripMenuItem");
            this.degagementToolStripMenuItem.Name = "degagementToolStripMenuItem";
            // 
            // stabilisateurToolStripMenuItem1
            // 
            resources.ApplyResources(this.stabilisateurToolStripMenuItem1, "stabilisateurToolStripMenuItem1");
            this.stabilisateurToolStripMenuItem1.Image = global::Noemi.Properties.Resources.Stabilisateur;
            this.stabilisateurToolStripMenuItem1.Name = "stabilisateurToolStripMenuItem1";
            this.stabilisateurToolStripMenuItem1.Click += new System.EventHandler(this.stabilisateurToolStripMenuItem1_Click);
            // 
            // timerResize
            // 
            this.timerResize.Tick += new System.EventHandler(this.timerResize_Tick);
            // 
            // timerHauteur
            // 
            this.timerHauteur.Interval = 1000;
            this.timerHauteur.Tick += new System.EventHandler(this.timerHauteur_Tick);
            // 
            // saveFileDialog1
            // 
            resources.ApplyResources(this.saveFileDialog1, "saveFileDialog1");
            // 
            // FM_Volume
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.panelStruct);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.pictureBoxMurBas);
            this.Controls.Add(this.pictureBoxMurDroite);
            this.Controls.Add(this.pictureBoxMurHaut);
            this.Controls.Add(this.pictureBoxMurGauche);
            this.Controls.Add(this.labelNbEchaf);
            this.Controls.Add(this.num_NbEchaf);
            this.Controls.Add(this.panel6);
            this.Controls.Add(this.grpb_Amarrage);
            this.DoubleBuffered = true;
            this.Name = "FM_Volume";
            this.ShowInTaskbar = false;
            this.toolTip1.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Resize += new System.EventHandler(this.FM_Volume_Resize);
            this.groupBoxAutoMake.ResumeLayout(false);
            this.groupBoxAutoMake.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericHeight)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericWidth)).EndInit();
            this.contextMenuStripMaille.ResumeLayout(false);
            this.grpb_ProtecCouvreur.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_infosCouvr)).EndInit();
            this.grpb_MontDepFinit.ResumeLayout(false);
            this.grpb_MontDepFinit.PerformLayout();
            this.grpb_Amarrage.ResumeLayout(false);
            this.grpb_Amarrage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).EndInit();
            this.grpb_Goupille.ResumeLayout(false);
            this.grpb_Goupille.PerformLayout();
            this.grpb_Planchers.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_InfoPlancher)).EndInit();
            this.grpb_TypeGC.ResumeLayout(false);
            this.grpb_HauteurPlanc.ResumeLayout(false);
            this.grpb_HauteurPlanc.PerformLayout();
            this.grpb_InfosSR.ResumeLayout(false);
            this.grpb_InfosSR.PerformLayout();
            this.grpb_SimulatSR.ResumeLayout(false);
            this.grpb_SimulatSR.PerformLayout();
            this.grpb_DepFacade.ResumeLayout(false);
            this.tableLayoutPanelSortieSR.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).EndInit();
            this.grpb_Trappe.ResumeLayout(false);
            this.grpb_Caracteristique.ResumeLayout(false);
            this.grpb_Caracteristique.PerformLayout();
            this.grpb_AffichCaracteristiq.ResumeLayout(false);
            this.tableLayoutPanelLHS.ResumeLayout(false);
            this.groupBoxPlanchers.ResumeLayout(false);
            this.groupBoxPlanchers.PerformLayout();
            this.groupBoxContreventement.ResumeLayout(false);
            this.groupBoxContreventement.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LongPasMont)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LargPasDiago)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LargPasMont)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nup_LongPasDiago)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.grpb_GardeCorps.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_InfoGC)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).EndInit();
            this.panel1.ResumeLayout(false);
            this.groupBoxSortieEscalu.ResumeLayout(false);
            this.groupBoxSortieEscalu.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.contextMenuStripRangee.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
