using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Noemi.Presentation.TaldaNor;


using System.Resources;


namespace Noemi.Presentation.TaldaNor
{
    partial class FM_TaldaNor
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_TaldaNor));
            this.groupBoxAutoMake = new System.Windows.Forms.GroupBox();
            this.groupBoxDef = new System.Windows.Forms.GroupBox();
            this.cbb_LongueurTec = new System.Windows.Forms.ComboBox();
            this.cbb_LongueurLiaison = new System.Windows.Forms.ComboBox();
            this.cbb_LargeurTec = new System.Windows.Forms.ComboBox();
            this.labelLargeurLiaison = new System.Windows.Forms.Label();
            this.labelLargeurTec = new System.Windows.Forms.Label();
            this.cbb_LargeurLiaison = new System.Windows.Forms.ComboBox();
            this.panelImgAuto6p = new System.Windows.Forms.Panel();
            this.panelImgAuto4p = new System.Windows.Forms.Panel();
            this.bt_Start = new System.Windows.Forms.Button();
            this.numericHeight = new System.Windows.Forms.NumericUpDown();
            this.numericWidth = new System.Windows.Forms.NumericUpDown();
            this.labelLong = new System.Windows.Forms.Label();
            this.labelLarg = new System.Windows.Forms.Label();
            this.labelLMur = new System.Windows.Forms.Label();
            this.panelLMur = new System.Windows.Forms.Panel();
            this.labelLLiaison = new System.Windows.Forms.Label();
            this.panelLLiaison = new System.Windows.Forms.Panel();
            this.labelLTec = new System.Windows.Forms.Label();
            this.panelLTec = new System.Windows.Forms.Panel();
            this.rb_plancherAuto = new System.Windows.Forms.RadioButton();
            this.rb_plancherManu = new System.Windows.Forms.RadioButton();
            this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterTourechafToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterLiaisonToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterVideToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterMurToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.grpb_Planchers = new System.Windows.Forms.GroupBox();
            this.labelCharge = new System.Windows.Forms.Label();
            this.cb_plancherTrappe = new System.Windows.Forms.CheckBox();
            this.cb_Platelage = new System.Windows.Forms.CheckBox();
            this.labelTypeGC = new System.Windows.Forms.Label();
            this.cbb_TypeGC = new System.Windows.Forms.ComboBox();
            this.labelNbEchaf = new System.Windows.Forms.Label();
            this.num_NbEchaf = new System.Windows.Forms.NumericUpDown();
            this.grpb_Caracteristique = new System.Windows.Forms.GroupBox();
            this.lb_SurfaceEchafau = new System.Windows.Forms.Label();
            this.lb_Largeur = new System.Windows.Forms.Label();
            this.lb_LongueurEchafau = new System.Windows.Forms.Label();
            this.lb_LargeurEchafau = new System.Windows.Forms.Label();
            this.lb_Surface = new System.Windows.Forms.Label();
            this.lb_Longueur = new System.Windows.Forms.Label();
            this.groupBoxPlanchers = new System.Windows.Forms.GroupBox();
            this.pictureBoxMurGauche = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurHaut = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurDroite = new System.Windows.Forms.PictureBox();
            this.pictureBoxMurBas = new System.Windows.Forms.PictureBox();
            this.panelVolume = new System.Windows.Forms.Panel();
            this.btConfigAuto = new System.Windows.Forms.Button();
            this.labelErreur = new System.Windows.Forms.Label();
            this.groupBoxPlinthes = new System.Windows.Forms.GroupBox();
            this.checkBoxPlinthes = new System.Windows.Forms.CheckBox();
            this.uC_HauteurFF = new UC_Hauteur();
            this.uC_InfoHauteur = new UC_InfoHauteur();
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
            this.grpb_Liaison = new System.Windows.Forms.GroupBox();
            this.cb_liaisonInf = new System.Windows.Forms.CheckBox();
            this.cbb_DecHautLiaison = new System.Windows.Forms.ComboBox();
            this.cbb_PitchLiaison = new System.Windows.Forms.ComboBox();
            this.labelDecHaut = new System.Windows.Forms.Label();
            this.pb_infoLiaison = new System.Windows.Forms.PictureBox();
            this.cbb_HauteurLiaison = new System.Windows.Forms.ComboBox();
            this.labelPitch = new System.Windows.Forms.Label();
            this.labelHauteurLiaison = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.rb_ModeVolume = new System.Windows.Forms.RadioButton();
            this.rb_ModeClavetage = new System.Windows.Forms.RadioButton();
            this.rb_ModeRoulant = new System.Windows.Forms.RadioButton();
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
            this.ajouterExtensionRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.extensionAvecDiagonaleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterConsoleRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.timerResize = new System.Windows.Forms.Timer(this.components);
            this.timerUserDim = new System.Windows.Forms.Timer(this.components);
            this.timerHauteur = new System.Windows.Forms.Timer(this.components);
            this.panelStruct = new Noemi.Presentation.TaldaNor.DoubleBufferedPanel();
            this.uC_Clavetage = new Noemi.Presentation.TaldaNor.UC_Clavetage();
            this.uC_Roulant = new Noemi.Presentation.TaldaNor.UC_Roulant();
            this.groupBoxAutoMake.SuspendLayout();
            this.groupBoxDef.SuspendLayout();
            this.contextMenuStripMaille.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericHeight)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericWidth)).BeginInit();
            this.grpb_Planchers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).BeginInit();
            this.grpb_Caracteristique.SuspendLayout();
            this.groupBoxPlanchers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).BeginInit();
            this.panelVolume.SuspendLayout();
            this.groupBoxPlinthes.SuspendLayout();
            this.groupBoxLegende.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Legende)).BeginInit();
            this.grpb_Liaison.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoLiaison)).BeginInit();
            this.panel6.SuspendLayout();
            this.contextMenuStripRangee.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxAutoMake
            // 
            this.groupBoxAutoMake.Controls.Add(this.groupBoxDef);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto6p);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto4p);
            this.groupBoxAutoMake.Controls.Add(this.bt_Start);
            this.groupBoxAutoMake.Controls.Add(this.numericHeight);
            this.groupBoxAutoMake.Controls.Add(this.numericWidth);
            this.groupBoxAutoMake.Controls.Add(this.labelLong);
            this.groupBoxAutoMake.Controls.Add(this.labelLarg);
            resources.ApplyResources(this.groupBoxAutoMake, "groupBoxAutoMake");
            this.groupBoxAutoMake.Name = "groupBoxAutoMake";
            this.groupBoxAutoMake.TabStop = false;
            // 
            // groupBoxDef
            // 
            this.groupBoxDef.Controls.Add(this.cbb_LongueurTec);
            this.groupBoxDef.Controls.Add(this.cbb_LongueurLiaison);
            this.groupBoxDef.Controls.Add(this.cbb_LargeurTec);
            this.groupBoxDef.Controls.Add(this.labelLargeurLiaison);
            this.groupBoxDef.Controls.Add(this.labelLargeurTec);
            this.groupBoxDef.Controls.Add(this.cbb_LargeurLiaison);
            resources.ApplyResources(this.groupBoxDef, "groupBoxDef");
            this.groupBoxDef.Name = "groupBoxDef";
            this.groupBoxDef.TabStop = false;
            // 
            // cbb_LongueurTec
            // 
            this.cbb_LongueurTec.DisplayMember = "1";
            this.cbb_LongueurTec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LongueurTec, "cbb_LongueurTec");
            this.cbb_LongueurTec.FormattingEnabled = true;
            this.cbb_LongueurTec.Name = "cbb_LongueurTec";
            this.cbb_LongueurTec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            // 
            // cbb_LongueurLiaison
            // 
            this.cbb_LongueurLiaison.DisplayMember = "1";
            this.cbb_LongueurLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LongueurLiaison, "cbb_LongueurLiaison");
            this.cbb_LongueurLiaison.FormattingEnabled = true;
            this.cbb_LongueurLiaison.Name = "cbb_LongueurLiaison";
            this.cbb_LongueurLiaison.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            // 
            // cbb_LargeurTec
            // 
            this.cbb_LargeurTec.DisplayMember = "1";
            this.cbb_LargeurTec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LargeurTec, "cbb_LargeurTec");
            this.cbb_LargeurTec.FormattingEnabled = true;
            this.cbb_LargeurTec.Name = "cbb_LargeurTec";
            this.cbb_LargeurTec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            // 
            // labelLargeurLiaison
            // 
            resources.ApplyResources(this.labelLargeurLiaison, "labelLargeurLiaison");
            this.labelLargeurLiaison.Name = "labelLargeurLiaison";
            // 
            // labelLargeurTec
            // 
            resources.ApplyResources(this.labelLargeurTec, "labelLargeurTec");
            this.labelLargeurTec.Name = "labelLargeurTec";
            // 
            // cbb_LargeurLiaison
            // 
            this.cbb_LargeurLiaison.DisplayMember = "1";
            this.cbb_LargeurLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LargeurLiaison, "cbb_LargeurLiaison");
            this.cbb_LargeurLiaison.FormattingEnabled = true;
            this.cbb_LargeurLiaison.Name = "cbb_LargeurLiaison";
            this.cbb_LargeurLiaison.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            // 
            // panelImgAuto6p
            // 
            this.panelImgAuto6p.BackgroundImage = Noemi.Properties.Resources.tec6p;
            this.panelImgAuto6p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto6p, "panelImgAuto6p");
            this.panelImgAuto6p.Name = "panelImgAuto6p";
            this.panelImgAuto6p.Click += new System.EventHandler(this.panelImgAuto6p_Click);
            // 
            // panelImgAuto4p
            // 
            this.panelImgAuto4p.BackgroundImage = Noemi.Properties.Resources.tec4p;
            this.panelImgAuto4p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto4p, "panelImgAuto4p");
            this.panelImgAuto4p.Name = "panelImgAuto4p";
            this.panelImgAuto4p.Click += new System.EventHandler(this.panelImgAuto4p_Click);
            // 
            // bt_Start
            // 
            this.bt_Start.BackColor = System.Drawing.Color.White;
            this.bt_Start.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.bt_Start, "bt_Start");
            this.bt_Start.Name = "bt_Start";
            this.bt_Start.UseVisualStyleBackColor = false;
            this.bt_Start.Click += new System.EventHandler(this.bt_start_Click);
            // 
            // numericHeight
            // 
            this.numericHeight.DecimalPlaces = 2;
            this.numericHeight.Increment = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            resources.ApplyResources(this.numericHeight, "numericHeight");
            this.numericHeight.Maximum = new decimal(new int[] {
            200,
            0,
            0,
            0});
            this.numericHeight.Name = "numericHeight";
            this.numericHeight.Enter += new System.EventHandler(this.numeric_Enter);
            this.numericHeight.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            this.numericHeight.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.numericHeight_KeyPress);
            // 
            // numericWidth
            // 
            this.numericWidth.DecimalPlaces = 2;
            this.numericWidth.Increment = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            resources.ApplyResources(this.numericWidth, "numericWidth");
            this.numericWidth.Maximum = new decimal(new int[] {
            200,
            0,
            0,
            0});
            this.numericWidth.Name = "numericWidth";
            this.numericWidth.Enter += new System.EventHandler(this.numeric_Enter);
            this.numericWidth.KeyDown += new System.Windows.Forms.KeyEventHandler(this.groupBoxAuto_KeyDown);
            this.numericWidth.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.numericWidth_KeyPress);
            // 
            // labelLong
            // 
            resources.ApplyResources(this.labelLong, "labelLong");
            this.labelLong.Name = "labelLong";
            // 
            // labelLarg
            // 
            resources.ApplyResources(this.labelLarg, "labelLarg");
            this.labelLarg.Name = "labelLarg";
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
            // rb_plancherAuto
            // 
            resources.ApplyResources(this.rb_plancherAuto, "rb_plancherAuto");
            this.rb_plancherAuto.BackColor = System.Drawing.Color.Transparent;
            this.rb_plancherAuto.Checked = true;
            this.rb_plancherAuto.Name = "rb_plancherAuto";
            this.rb_plancherAuto.TabStop = true;
            this.rb_plancherAuto.UseVisualStyleBackColor = false;
            this.rb_plancherAuto.CheckedChanged += new System.EventHandler(this.rb_plancher_CheckedChanged);
            // 
            // rb_plancherManu
            // 
            resources.ApplyResources(this.rb_plancherManu, "rb_plancherManu");
            this.rb_plancherManu.BackColor = System.Drawing.Color.Transparent;
            this.rb_plancherManu.Name = "rb_plancherManu";
            this.rb_plancherManu.UseVisualStyleBackColor = false;
            this.rb_plancherManu.CheckedChanged += new System.EventHandler(this.rb_plancher_CheckedChanged);
            // 
            // contextMenuStripMaille
            // 
            this.contextMenuStripMaille.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rotationPlancherToolStripMenuItem,
            this.ajouterPlancherToolStripMenuItem,
            this.toolStripSeparator2,
            this.ajouterTourechafToolStripMenuItem,
            this.ajouterLiaisonToolStripMenuItem,
            this.ajouterVideToolStripMenuItem,
            this.ajouterMurToolStripMenuItem});
            this.contextMenuStripMaille.Name = "menu_supp";
            resources.ApplyResources(this.contextMenuStripMaille, "contextMenuStripMaille");
            // 
            // rotationPlancherToolStripMenuItem
            // 
            this.rotationPlancherToolStripMenuItem.Image = Noemi.Properties.Resources.rotatMailleV;
            this.rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
            resources.ApplyResources(this.rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
            this.rotationPlancherToolStripMenuItem.Click += new System.EventHandler(this.rotationPlancherToolStripMenuItem_Click);
            // 
            // ajouterPlancherToolStripMenuItem
            // 
            this.ajouterPlancherToolStripMenuItem.Image = Noemi.Properties.Resources.mailleNpl;
            this.ajouterPlancherToolStripMenuItem.Name = "ajouterPlancherToolStripMenuItem";
            resources.ApplyResources(this.ajouterPlancherToolStripMenuItem, "ajouterPlancherToolStripMenuItem");
            this.ajouterPlancherToolStripMenuItem.Click += new System.EventHandler(this.ajouterPlancherToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // ajouterTourechafToolStripMenuItem
            // 
            this.ajouterTourechafToolStripMenuItem.Image = Noemi.Properties.Resources.tecV;
            this.ajouterTourechafToolStripMenuItem.Name = "ajouterTourechafToolStripMenuItem";
            resources.ApplyResources(this.ajouterTourechafToolStripMenuItem, "ajouterTourechafToolStripMenuItem");
            this.ajouterTourechafToolStripMenuItem.Click += new System.EventHandler(this.ajouterTourechafToolStripMenuItem_Click);
            // 
            // ajouterLiaisonToolStripMenuItem
            // 
            this.ajouterLiaisonToolStripMenuItem.Image = Noemi.Properties.Resources.liaisonV;
            this.ajouterLiaisonToolStripMenuItem.Name = "ajouterLiaisonToolStripMenuItem";
            resources.ApplyResources(this.ajouterLiaisonToolStripMenuItem, "ajouterLiaisonToolStripMenuItem");
            this.ajouterLiaisonToolStripMenuItem.Click += new System.EventHandler(this.ajouterLiaisonToolStripMenuItem_Click);
            // 
            // ajouterVideToolStripMenuItem
            // 
            this.ajouterVideToolStripMenuItem.Image = Noemi.Properties.Resources.videV;
            this.ajouterVideToolStripMenuItem.Name = "ajouterVideToolStripMenuItem";
            resources.ApplyResources(this.ajouterVideToolStripMenuItem, "ajouterVideToolStripMenuItem");
            this.ajouterVideToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideToolStripMenuItem_Click);
            // 
            // ajouterMurToolStripMenuItem
            // 
            this.ajouterMurToolStripMenuItem.Image = Noemi.Properties.Resources.murV;
            this.ajouterMurToolStripMenuItem.Name = "ajouterMurToolStripMenuItem";
            resources.ApplyResources(this.ajouterMurToolStripMenuItem, "ajouterMurToolStripMenuItem");
            this.ajouterMurToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurToolStripMenuItem_Click);
            // 
            // grpb_Planchers
            // 
            this.grpb_Planchers.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Planchers.Controls.Add(this.labelCharge);
            this.grpb_Planchers.Controls.Add(this.cb_plancherTrappe);
            this.grpb_Planchers.Controls.Add(this.cb_Platelage);
            this.grpb_Planchers.Controls.Add(this.labelTypeGC);
            this.grpb_Planchers.Controls.Add(this.cbb_TypeGC);
            resources.ApplyResources(this.grpb_Planchers, "grpb_Planchers");
            this.grpb_Planchers.Name = "grpb_Planchers";
            this.grpb_Planchers.TabStop = false;
            // 
            // labelCharge
            // 
            resources.ApplyResources(this.labelCharge, "labelCharge");
            this.labelCharge.Name = "labelCharge";
            // 
            // cb_plancherTrappe
            // 
            resources.ApplyResources(this.cb_plancherTrappe, "cb_plancherTrappe");
            this.cb_plancherTrappe.Name = "cb_plancherTrappe";
            this.cb_plancherTrappe.UseVisualStyleBackColor = true;
            // 
            // cb_Platelage
            // 
            resources.ApplyResources(this.cb_Platelage, "cb_Platelage");
            this.cb_Platelage.Name = "cb_Platelage";
            this.cb_Platelage.UseVisualStyleBackColor = true;
            this.cb_Platelage.CheckedChanged += new System.EventHandler(this.cb_platelage_CheckedChanged);
            // 
            // labelTypeGC
            // 
            resources.ApplyResources(this.labelTypeGC, "labelTypeGC");
            this.labelTypeGC.Name = "labelTypeGC";
            // 
            // cbb_TypeGC
            // 
            this.cbb_TypeGC.BackColor = System.Drawing.Color.White;
            this.cbb_TypeGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeGC, "cbb_TypeGC");
            this.cbb_TypeGC.FormattingEnabled = true;
            this.cbb_TypeGC.Name = "cbb_TypeGC";
            // 
            // labelNbEchaf
            // 
            resources.ApplyResources(this.labelNbEchaf, "labelNbEchaf");
            this.labelNbEchaf.BackColor = System.Drawing.Color.Transparent;
            this.labelNbEchaf.Name = "labelNbEchaf";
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
            this.num_NbEchaf.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // grpb_Caracteristique
            // 
            this.grpb_Caracteristique.Controls.Add(this.lb_SurfaceEchafau);
            this.grpb_Caracteristique.Controls.Add(this.lb_Largeur);
            this.grpb_Caracteristique.Controls.Add(this.lb_LongueurEchafau);
            this.grpb_Caracteristique.Controls.Add(this.lb_LargeurEchafau);
            this.grpb_Caracteristique.Controls.Add(this.lb_Surface);
            this.grpb_Caracteristique.Controls.Add(this.lb_Longueur);
            resources.ApplyResources(this.grpb_Caracteristique, "grpb_Caracteristique");
            this.grpb_Caracteristique.Name = "grpb_Caracteristique";
            this.grpb_Caracteristique.TabStop = false;
            // 
            // lb_SurfaceEchafau
            // 
            resources.ApplyResources(this.lb_SurfaceEchafau, "lb_SurfaceEchafau");
            this.lb_SurfaceEchafau.Name = "lb_SurfaceEchafau";
            // 
            // lb_Largeur
            // 
            resources.ApplyResources(this.lb_Largeur, "lb_Largeur");
            this.lb_Largeur.Name = "lb_Largeur";
            // 
            // lb_LongueurEchafau
            // 
            resources.ApplyResources(this.lb_LongueurEchafau, "lb_LongueurEchafau");
            this.lb_LongueurEchafau.Name = "lb_LongueurEchafau";
            // 
            // lb_LargeurEchafau
            // 
            resources.ApplyResources(this.lb_LargeurEchafau, "lb_LargeurEchafau");
            this.lb_LargeurEchafau.Name = "lb_LargeurEchafau";
            // 
            // lb_Surface
            // 
            resources.ApplyResources(this.lb_Surface, "lb_Surface");
            this.lb_Surface.Name = "lb_Surface";
            // 
            // lb_Longueur
            // 
            resources.ApplyResources(this.lb_Longueur, "lb_Longueur");
            this.lb_Longueur.Name = "lb_Longueur";
            // 
            // groupBoxPlanchers
            // 
            this.groupBoxPlanchers.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxPlanchers.Controls.Add(this.rb_plancherAuto);
            this.groupBoxPlanchers.Controls.Add(this.rb_plancherManu);
            resources.ApplyResources(this.groupBoxPlanchers, "groupBoxPlanchers");
            this.groupBoxPlanchers.Name = "groupBoxPlanchers";
            this.groupBoxPlanchers.TabStop = false;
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
            this.panelVolume.Controls.Add(this.uC_HauteurFF);
            this.panelVolume.Controls.Add(this.uC_InfoHauteur);
            this.panelVolume.Controls.Add(this.groupBoxLegende);
            this.panelVolume.Controls.Add(this.grpb_Liaison);
            this.panelVolume.Controls.Add(this.grpb_Caracteristique);
            this.panelVolume.Controls.Add(this.groupBoxPlanchers);
            this.panelVolume.Controls.Add(this.grpb_Planchers);
            this.panelVolume.Controls.Add(this.groupBoxAutoMake);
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
            // uC_HauteurFF
            // 
            this.uC_HauteurFF.Hauteur = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.uC_HauteurFF.HauteurMin = 0F;
            this.uC_HauteurFF.iHauteur = null;
            resources.ApplyResources(this.uC_HauteurFF, "uC_HauteurFF");
            this.uC_HauteurFF.Name = "uC_HauteurFF";
            this.uC_HauteurFF.NbNiv = 0;
            this.uC_HauteurFF.uneStructure = null;
            this.uC_HauteurFF.HauteurChanged += new System.EventHandler(this.uC_HauteurFF_HauteurChanged);
            // 
            // uC_InfoHauteur
            // 
            resources.ApplyResources(this.uC_InfoHauteur, "uC_InfoHauteur");
            this.uC_InfoHauteur.Name = "uC_InfoHauteur";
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
            // grpb_Liaison
            // 
            this.grpb_Liaison.Controls.Add(this.cb_liaisonInf);
            this.grpb_Liaison.Controls.Add(this.cbb_DecHautLiaison);
            this.grpb_Liaison.Controls.Add(this.cbb_PitchLiaison);
            this.grpb_Liaison.Controls.Add(this.labelDecHaut);
            this.grpb_Liaison.Controls.Add(this.pb_infoLiaison);
            this.grpb_Liaison.Controls.Add(this.cbb_HauteurLiaison);
            this.grpb_Liaison.Controls.Add(this.labelPitch);
            this.grpb_Liaison.Controls.Add(this.labelHauteurLiaison);
            resources.ApplyResources(this.grpb_Liaison, "grpb_Liaison");
            this.grpb_Liaison.Name = "grpb_Liaison";
            this.grpb_Liaison.TabStop = false;
            // 
            // cb_liaisonInf
            // 
            resources.ApplyResources(this.cb_liaisonInf, "cb_liaisonInf");
            this.cb_liaisonInf.Name = "cb_liaisonInf";
            this.cb_liaisonInf.UseVisualStyleBackColor = true;
            this.cb_liaisonInf.CheckedChanged += new System.EventHandler(this.cb_liaisonInf_CheckedChanged);
            // 
            // cbb_DecHautLiaison
            // 
            this.cbb_DecHautLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_DecHautLiaison, "cbb_DecHautLiaison");
            this.cbb_DecHautLiaison.FormattingEnabled = true;
            this.cbb_DecHautLiaison.Name = "cbb_DecHautLiaison";
            this.cbb_DecHautLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_DecHautLiaison_SelectedIndexChanged);
            // 
            // cbb_PitchLiaison
            // 
            this.cbb_PitchLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_PitchLiaison, "cbb_PitchLiaison");
            this.cbb_PitchLiaison.FormattingEnabled = true;
            this.cbb_PitchLiaison.Name = "cbb_PitchLiaison";
            this.cbb_PitchLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_PitchLiaison_SelectedIndexChanged);
            // 
            // labelDecHaut
            // 
            resources.ApplyResources(this.labelDecHaut, "labelDecHaut");
            this.labelDecHaut.Name = "labelDecHaut";
            // 
            // pb_infoLiaison
            // 
            this.pb_infoLiaison.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infoLiaison.Image = global::Noemi.Properties.Resources.info_32;
            resources.ApplyResources(this.pb_infoLiaison, "pb_infoLiaison");
            this.pb_infoLiaison.Name = "pb_infoLiaison";
            this.pb_infoLiaison.TabStop = false;
            this.pb_infoLiaison.Click += new System.EventHandler(this.pb_infoLiaison_Click);
            // 
            // cbb_HauteurLiaison
            // 
            this.cbb_HauteurLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_HauteurLiaison, "cbb_HauteurLiaison");
            this.cbb_HauteurLiaison.FormattingEnabled = true;
            this.cbb_HauteurLiaison.Name = "cbb_HauteurLiaison";
            this.cbb_HauteurLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_HauteurLiaison_SelectedIndexChanged);
            // 
            // labelPitch
            // 
            resources.ApplyResources(this.labelPitch, "labelPitch");
            this.labelPitch.Name = "labelPitch";
            // 
            // labelHauteurLiaison
            // 
            resources.ApplyResources(this.labelHauteurLiaison, "labelHauteurLiaison");
            this.labelHauteurLiaison.Name = "labelHauteurLiaison";
            // 
            // toolTip1
            // 
            this.toolTip1.AutoPopDelay = 10000;
            this.toolTip1.InitialDelay = 500;
            this.toolTip1.ReshowDelay = 100;
            // 
            // rb_ModeVolume
            // 
            resources.ApplyResources(this.rb_ModeVolume, "rb_ModeVolume");
            this.rb_ModeVolume.BackColor = System.Drawing.Color.White;
            this.rb_ModeVolume.Checked = true;
            this.rb_ModeVolume.Cursor = System.Windows.Forms.Cursors.Hand;
            this.rb_ModeVolume.Name = "rb_ModeVolume";
            this.rb_ModeVolume.TabStop = true;
            this.rb_ModeVolume.UseVisualStyleBackColor = false;
            this.rb_ModeVolume.CheckedChanged += new System.EventHandler(this.rb_ModeVolume_CheckedChanged);
            this.rb_ModeVolume.MouseEnter += new System.EventHandler(this.rb_ModeVolume_MouseEnter);
            this.rb_ModeVolume.MouseLeave += new System.EventHandler(this.rb_ModeVolume_MouseLeave);
            // 
            // rb_ModeClavetage
            // 
            resources.ApplyResources(this.rb_ModeClavetage, "rb_ModeClavetage");
            this.rb_ModeClavetage.BackColor = System.Drawing.Color.White;
            this.rb_ModeClavetage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.rb_ModeClavetage.Name = "rb_ModeClavetage";
            this.rb_ModeClavetage.UseVisualStyleBackColor = false;
            this.rb_ModeClavetage.CheckedChanged += new System.EventHandler(this.rb_ModeClavetage_CheckedChanged);
            this.rb_ModeClavetage.MouseEnter += new System.EventHandler(this.rb_ModeClavetage_MouseEnter);
            this.rb_ModeClavetage.MouseLeave += new System.EventHandler(this.rb_ModeClavetage_MouseLeave);
            // 
            // rb_ModeRoulant
            // 
            resources.ApplyResources(this.rb_ModeRoulant, "rb_ModeRoulant");
            this.rb_ModeRoulant.BackColor = System.Drawing.Color.White;
            this.rb_ModeRoulant.Cursor = System.Windows.Forms.Cursors.Hand;
            this.rb_ModeRoulant.Name = "rb_ModeRoulant";
            this.rb_ModeRoulant.UseVisualStyleBackColor = false;
            this.rb_ModeRoulant.CheckedChanged += new System.EventHandler(this.rb_ModeRoulant_CheckedChanged);
            this.rb_ModeRoulant.MouseEnter += new System.EventHandler(this.rb_ModeRoulant_MouseEnter);
            this.rb_ModeRoulant.MouseLeave += new System.EventHandler(this.rb_ModeRoulant_MouseLeave);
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
            this.bt_Valider.Image = Noemi.Properties.Resources.ok_32;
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
            this.ajouterMurRangeeToolStripMenuItem,
            this.ajouterExtensionRangeeToolStripMenuItem,
            this.extensionAvecDiagonaleToolStripMenuItem,
            this.ajouterConsoleRangeeToolStripMenuItem});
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
            this.ajouterTourechafRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.tecV;
            this.ajouterTourechafRangeeToolStripMenuItem.Name = "ajouterTourechafRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterTourechafRangeeToolStripMenuItem, "ajouterTourechafRangeeToolStripMenuItem");
            this.ajouterTourechafRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterTourechafRangeeToolStripMenuItem_Click);
            // 
            // ajouterLiaisonRangeeToolStripMenuItem
            // 
            this.ajouterLiaisonRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.liaisonV;
            this.ajouterLiaisonRangeeToolStripMenuItem.Name = "ajouterLiaisonRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterLiaisonRangeeToolStripMenuItem, "ajouterLiaisonRangeeToolStripMenuItem");
            this.ajouterLiaisonRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterLiaisonRangeeToolStripMenuItem_Click);
            // 
            // ajouterVideRangeeToolStripMenuItem
            // 
            this.ajouterVideRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.videV;
            this.ajouterVideRangeeToolStripMenuItem.Name = "ajouterVideRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterVideRangeeToolStripMenuItem, "ajouterVideRangeeToolStripMenuItem");
            this.ajouterVideRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideRangeeToolStripMenuItem_Click);
            // 
            // ajouterMurRangeeToolStripMenuItem
            // 
            this.ajouterMurRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.murV;
            this.ajouterMurRangeeToolStripMenuItem.Name = "ajouterMurRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterMurRangeeToolStripMenuItem, "ajouterMurRangeeToolStripMenuItem");
            this.ajouterMurRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurRangeeToolStripMenuItem_Click);
            // 
            // ajouterExtensionRangeeToolStripMenuItem
            // 
            this.ajouterExtensionRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.extension_16;
            this.ajouterExtensionRangeeToolStripMenuItem.Name = "ajouterExtensionRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterExtensionRangeeToolStripMenuItem, "ajouterExtensionRangeeToolStripMenuItem");
            this.ajouterExtensionRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterExtensionRangeeToolStripMenuItem_Click);
            // 
            // extensionAvecDiagonaleToolStripMenuItem
            // 
            this.extensionAvecDiagonaleToolStripMenuItem.Image = Noemi.Properties.Resources.extension_16;
            this.extensionAvecDiagonaleToolStripMenuItem.Name = "extensionAvecDiagonaleToolStripMenuItem";
            resources.ApplyResources(this.extensionAvecDiagonaleToolStripMenuItem, "extensionAvecDiagonaleToolStripMenuItem");
            this.extensionAvecDiagonaleToolStripMenuItem.Click += new System.EventHandler(this.ajouterExtensionRangeeToolStripMenuItem_Click);
            // 
            // ajouterConsoleRangeeToolStripMenuItem
            // 
            this.ajouterConsoleRangeeToolStripMenuItem.Image = Noemi.Properties.Resources.console_16;
            this.ajouterConsoleRangeeToolStripMenuItem.Name = "ajouterConsoleRangeeToolStripMenuItem";
            resources.ApplyResources(this.ajouterConsoleRangeeToolStripMenuItem, "ajouterConsoleRangeeToolStripMenuItem");
            this.ajouterConsoleRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterConsoleRangeeToolStripMenuItem_Click);
            // 
            // timerResize
            // 
            this.timerResize.Tick += new System.EventHandler(this.timerResize_Tick);
            // 
            // timerUserDim
            // 
            this.timerUserDim.Interval = 1000;
            this.timerUserDim.Tick += new System.EventHandler(this.timerUserDim_Tick);
            // 
            // timerHauteur
            // 
            this.timerHauteur.Interval = 1000;
            this.timerHauteur.Tick += new System.EventHandler(this.timerHauteur_Tick);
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
            // uC_Clavetage
            // 
            resources.ApplyResources(this.uC_Clavetage, "uC_Clavetage");
            this.uC_Clavetage.Name = "uC_Clavetage";
            this.uC_Clavetage.Auto0pClick += new System.EventHandler(this.uC_Clavetage_Auto0pClick);
            this.uC_Clavetage.Auto2pClick += new System.EventHandler(this.uC_Clavetage_Auto2pClick);
            this.uC_Clavetage.Auto4pClick += new System.EventHandler(this.uC_Clavetage_Auto4pClick);
            // 
            // uC_Roulant
            // 
            resources.ApplyResources(this.uC_Roulant, "uC_Roulant");
            this.uC_Roulant.Name = "uC_Roulant";
            this.uC_Roulant.NbNiv = 2;
            this.uC_Roulant.Auto4pClick += new System.EventHandler(this.uC_Roulant_Auto4pClick);
            this.uC_Roulant.Auto6pClick += new System.EventHandler(this.uC_Roulant_Auto6pClick);
            // 
            // FM_TaldaNor
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.Controls.Add(this.rb_ModeRoulant);
            this.Controls.Add(this.rb_ModeClavetage);
            this.Controls.Add(this.rb_ModeVolume);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.panelStruct);
            this.Controls.Add(this.panelVolume);
            this.Controls.Add(this.uC_Clavetage);
            this.Controls.Add(this.uC_Roulant);
            this.Controls.Add(this.pictureBoxMurBas);
            this.Controls.Add(this.pictureBoxMurDroite);
            this.Controls.Add(this.pictureBoxMurHaut);
            this.Controls.Add(this.pictureBoxMurGauche);
            this.Controls.Add(this.labelNbEchaf);
            this.Controls.Add(this.num_NbEchaf);
            this.Controls.Add(this.panel6);
            this.DoubleBuffered = true;
            this.Name = "FM_TaldaNor";
            this.ShowInTaskbar = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FM_TaldaNor_FormClosed);
            this.Resize += new System.EventHandler(this.FM_Volume_Resize);
            this.groupBoxAutoMake.ResumeLayout(false);
            this.groupBoxAutoMake.PerformLayout();
            this.groupBoxDef.ResumeLayout(false);
            this.groupBoxDef.PerformLayout();
            this.contextMenuStripMaille.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numericHeight)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericWidth)).EndInit();
            this.grpb_Planchers.ResumeLayout(false);
            this.grpb_Planchers.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).EndInit();
            this.grpb_Caracteristique.ResumeLayout(false);
            this.grpb_Caracteristique.PerformLayout();
            this.groupBoxPlanchers.ResumeLayout(false);
            this.groupBoxPlanchers.PerformLayout();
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
            this.grpb_Liaison.ResumeLayout(false);
            this.grpb_Liaison.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoLiaison)).EndInit();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.contextMenuStripRangee.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
