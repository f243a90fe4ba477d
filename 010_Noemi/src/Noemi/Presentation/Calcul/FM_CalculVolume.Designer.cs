namespace Noemi.Presentation.Calcul
{
    partial class FM_CalculVolume
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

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
            this.uC_Planchers1 = new UC_Planchers();
            this.uC_Liaison1 = new UC_Liaison();
            this.uC_Prix_Param1 = new UC_Prix_Param();
            this.uC_CEP_Param1 = new UC_CEP_Param();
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
            this.uC_VerifGlobal1 = new UC_VerifGlobal();
            this.uC_Prix1 = new UC_Prix();
            this.uC_VerifCP1 = new UC_VerifCP();
            this.uC_VerifPoutrellesSecondaires = new UC_VerifPoutrelles();
            this.uC_VerifTour1 = new UC_VerifTour();
            this.uC_VerifPoutrellesPrimaires = new UC_VerifPoutrelles();
            this.buttonNoteCalcul = new System.Windows.Forms.Button();
            this.rb_DessinAuto = new System.Windows.Forms.RadioButton();
            this.rb_DessinManu = new System.Windows.Forms.RadioButton();
            this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panelStruct = new DoubleBufferedPanel();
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

        #endregion

        private DoubleBufferedPanel panelStruct;
        private System.Windows.Forms.PictureBox pictureBoxMurGauche;
        private System.Windows.Forms.PictureBox pictureBoxMurHaut;
        private System.Windows.Forms.PictureBox pictureBoxMurDroite;
        private System.Windows.Forms.PictureBox pictureBoxMurBas;
        private System.Windows.Forms.Panel panelVolume;
        private System.Windows.Forms.ToolTip toolTip1;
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
        private System.Windows.Forms.Timer timerUserDim;
        public UC_Prix_Param uC_Prix_Param1;
        private System.Windows.Forms.Label labelLegende9;
        private System.Windows.Forms.GroupBox groupBoxPlinthes;
        private System.Windows.Forms.CheckBox checkBoxPlinthes;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripMaille;
        private System.Windows.Forms.ToolStripMenuItem ajouterPlancherToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private System.Windows.Forms.Label labelErreur;
        private System.Windows.Forms.Button btConfigAuto;
    }
}
