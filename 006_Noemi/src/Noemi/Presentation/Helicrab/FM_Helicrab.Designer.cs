namespace Noemi.Presentation.Helicrab
{
    partial class FM_Helicrab
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Helicrab));
            this.bt_Annule = new System.Windows.Forms.Button();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.labelm = new System.Windows.Forms.Label();
            this.textBoxHauteur = new System.Windows.Forms.TextBox();
            this.cbbVerin = new System.Windows.Forms.ComboBox();
            this.cbbCale = new System.Windows.Forms.ComboBox();
            this.labelVerin = new System.Windows.Forms.Label();
            this.labelCale = new System.Windows.Forms.Label();
            this.checkBoxMDS = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cbbTypePlancher = new System.Windows.Forms.ComboBox();
            this.checkBoxDepartFacade = new System.Windows.Forms.CheckBox();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.num_NbTour = new System.Windows.Forms.NumericUpDown();
            this.labelAvertissement = new System.Windows.Forms.Label();
            this.pb_Exclamation = new System.Windows.Forms.PictureBox();
            this.grpb_Amarrage = new System.Windows.Forms.GroupBox();
            this.label_amarrage_bache = new System.Windows.Forms.Label();
            this.leabel_type_amarrag = new System.Windows.Forms.Label();
            this.label_raccord = new System.Windows.Forms.Label();
            this.cbb_Amarage_Type = new System.Windows.Forms.ComboBox();
            this.num_amarrage = new System.Windows.Forms.NumericUpDown();
            this.lb_nbAmarage = new System.Windows.Forms.Label();
            this.cbb_AmarrageRaccord = new System.Windows.Forms.ComboBox();
            this.cbb_AmarrageBache = new System.Windows.Forms.ComboBox();
            this.cbbGrutage = new System.Windows.Forms.CheckBox();
            this.Depart_Plancher = new System.Windows.Forms.GroupBox();
            this.General = new System.Windows.Forms.GroupBox();
            this.JonctionsMontant = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).BeginInit();
            this.grpb_Amarrage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).BeginInit();
            this.Depart_Plancher.SuspendLayout();
            this.General.SuspendLayout();
            this.JonctionsMontant.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
            // 
            // bt_Ok
            // 
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // labelm
            // 
            resources.ApplyResources(this.labelm, "labelm");
            this.labelm.Name = "labelm";
            // 
            // textBoxHauteur
            // 
            resources.ApplyResources(this.textBoxHauteur, "textBoxHauteur");
            this.textBoxHauteur.Name = "textBoxHauteur";
            this.textBoxHauteur.TextChanged += new System.EventHandler(this.textBoxHauteur_TextChanged);
            this.textBoxHauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
            // 
            // cbbVerin
            // 
            resources.ApplyResources(this.cbbVerin, "cbbVerin");
            this.cbbVerin.BackColor = System.Drawing.Color.White;
            this.cbbVerin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbVerin.DropDownWidth = 171;
            this.cbbVerin.FormattingEnabled = true;
            this.cbbVerin.Name = "cbbVerin";
            this.cbbVerin.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // cbbCale
            // 
            resources.ApplyResources(this.cbbCale, "cbbCale");
            this.cbbCale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbCale.FormattingEnabled = true;
            this.cbbCale.Name = "cbbCale";
            this.cbbCale.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // labelVerin
            // 
            resources.ApplyResources(this.labelVerin, "labelVerin");
            this.labelVerin.Name = "labelVerin";
            // 
            // labelCale
            // 
            resources.ApplyResources(this.labelCale, "labelCale");
            this.labelCale.Name = "labelCale";
            // 
            // checkBoxMDS
            // 
            resources.ApplyResources(this.checkBoxMDS, "checkBoxMDS");
            this.checkBoxMDS.Name = "checkBoxMDS";
            this.checkBoxMDS.UseVisualStyleBackColor = true;
            this.checkBoxMDS.CheckedChanged += new System.EventHandler(this.checkBoxMDS_CheckedChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // cbbTypePlancher
            // 
            resources.ApplyResources(this.cbbTypePlancher, "cbbTypePlancher");
            this.cbbTypePlancher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbTypePlancher.FormattingEnabled = true;
            this.cbbTypePlancher.Name = "cbbTypePlancher";
            this.cbbTypePlancher.SelectedIndexChanged += new System.EventHandler(this.cbbTypePlancher_SelectedIndexChanged);
            // 
            // checkBoxDepartFacade
            // 
            resources.ApplyResources(this.checkBoxDepartFacade, "checkBoxDepartFacade");
            this.checkBoxDepartFacade.Cursor = System.Windows.Forms.Cursors.Default;
            this.checkBoxDepartFacade.Name = "checkBoxDepartFacade";
            this.checkBoxDepartFacade.UseVisualStyleBackColor = true;
            this.checkBoxDepartFacade.CheckedChanged += new System.EventHandler(this.checkBoxDepartFacade_CheckedChanged);
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // gb_Nombre
            // 
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.num_NbTour);
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            // 
            // num_NbTour
            // 
            resources.ApplyResources(this.num_NbTour, "num_NbTour");
            this.num_NbTour.BackColor = System.Drawing.Color.White;
            this.num_NbTour.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.num_NbTour.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.num_NbTour.Name = "num_NbTour";
            this.num_NbTour.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // labelAvertissement
            // 
            resources.ApplyResources(this.labelAvertissement, "labelAvertissement");
            this.labelAvertissement.Name = "labelAvertissement";
            // 
            // pb_Exclamation
            // 
            resources.ApplyResources(this.pb_Exclamation, "pb_Exclamation");
            this.pb_Exclamation.Image = global::Noemi.Properties.Resources.warning;
            this.pb_Exclamation.Name = "pb_Exclamation";
            this.pb_Exclamation.TabStop = false;
            // 
            // grpb_Amarrage
            // 
            resources.ApplyResources(this.grpb_Amarrage, "grpb_Amarrage");
            this.grpb_Amarrage.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Amarrage.Controls.Add(this.label_amarrage_bache);
            this.grpb_Amarrage.Controls.Add(this.leabel_type_amarrag);
            this.grpb_Amarrage.Controls.Add(this.label_raccord);
            this.grpb_Amarrage.Controls.Add(this.cbb_Amarage_Type);
            this.grpb_Amarrage.Controls.Add(this.num_amarrage);
            this.grpb_Amarrage.Controls.Add(this.lb_nbAmarage);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageRaccord);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageBache);
            this.grpb_Amarrage.Name = "grpb_Amarrage";
            this.grpb_Amarrage.TabStop = false;
            // 
            // label_amarrage_bache
            // 
            resources.ApplyResources(this.label_amarrage_bache, "label_amarrage_bache");
            this.label_amarrage_bache.Name = "label_amarrage_bache";
            // 
            // leabel_type_amarrag
            // 
            resources.ApplyResources(this.leabel_type_amarrag, "leabel_type_amarrag");
            this.leabel_type_amarrag.Name = "leabel_type_amarrag";
            // 
            // label_raccord
            // 
            resources.ApplyResources(this.label_raccord, "label_raccord");
            this.label_raccord.Name = "label_raccord";
            // 
            // cbb_Amarage_Type
            // 
            resources.ApplyResources(this.cbb_Amarage_Type, "cbb_Amarage_Type");
            this.cbb_Amarage_Type.BackColor = System.Drawing.Color.White;
            this.cbb_Amarage_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Amarage_Type.FormattingEnabled = true;
            this.cbb_Amarage_Type.Name = "cbb_Amarage_Type";
            this.cbb_Amarage_Type.SelectedIndexChanged += new System.EventHandler(this.cbb_Amarage_Type_SelectedIndexChanged);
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
            this.num_amarrage.KeyDown += new System.Windows.Forms.KeyEventHandler(this.num_KeyDown);
            // 
            // lb_nbAmarage
            // 
            resources.ApplyResources(this.lb_nbAmarage, "lb_nbAmarage");
            this.lb_nbAmarage.Name = "lb_nbAmarage";
            // 
            // cbb_AmarrageRaccord
            // 
            resources.ApplyResources(this.cbb_AmarrageRaccord, "cbb_AmarrageRaccord");
            this.cbb_AmarrageRaccord.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageRaccord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageRaccord.FormattingEnabled = true;
            this.cbb_AmarrageRaccord.Name = "cbb_AmarrageRaccord";
            this.cbb_AmarrageRaccord.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageRaccord_SelectedIndexChanged);
            // 
            // cbb_AmarrageBache
            // 
            resources.ApplyResources(this.cbb_AmarrageBache, "cbb_AmarrageBache");
            this.cbb_AmarrageBache.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageBache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageBache.FormattingEnabled = true;
            this.cbb_AmarrageBache.Name = "cbb_AmarrageBache";
            this.cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
            // 
            // cbbGrutage
            // 
            resources.ApplyResources(this.cbbGrutage, "cbbGrutage");
            this.cbbGrutage.Name = "cbbGrutage";
            this.cbbGrutage.UseVisualStyleBackColor = true;
            this.cbbGrutage.CheckedChanged += new System.EventHandler(this.cbbGrutage_CheckedChanged);
            // 
            // Depart_Plancher
            // 
            resources.ApplyResources(this.Depart_Plancher, "Depart_Plancher");
            this.Depart_Plancher.Controls.Add(this.checkBoxDepartFacade);
            this.Depart_Plancher.Controls.Add(this.labelCale);
            this.Depart_Plancher.Controls.Add(this.labelVerin);
            this.Depart_Plancher.Controls.Add(this.cbbCale);
            this.Depart_Plancher.Controls.Add(this.cbbVerin);
            this.Depart_Plancher.Name = "Depart_Plancher";
            this.Depart_Plancher.TabStop = false;
            // 
            // General
            // 
            resources.ApplyResources(this.General, "General");
            this.General.Controls.Add(this.textBoxHauteur);
            this.General.Controls.Add(this.labelm);
            this.General.Controls.Add(this.labelHauteur);
            this.General.Name = "General";
            this.General.TabStop = false;
            // 
            // JonctionsMontant
            // 
            resources.ApplyResources(this.JonctionsMontant, "JonctionsMontant");
            this.JonctionsMontant.Controls.Add(this.label2);
            this.JonctionsMontant.Controls.Add(this.cbb_Goupilles);
            this.JonctionsMontant.Controls.Add(this.cbbGrutage);
            this.JonctionsMontant.Name = "JonctionsMontant";
            this.JonctionsMontant.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // cbb_Goupilles
            // 
            resources.ApplyResources(this.cbb_Goupilles, "cbb_Goupilles");
            this.cbb_Goupilles.BackColor = System.Drawing.Color.White;
            this.cbb_Goupilles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            this.cbb_Goupilles.SelectedIndexChanged += new System.EventHandler(this.cbb_Goupilles_SelectedIndexChanged);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.cbbTypePlancher);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.checkBoxMDS);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // FM_Helicrab
            // 
            this.AcceptButton = this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.JonctionsMontant);
            this.Controls.Add(this.General);
            this.Controls.Add(this.Depart_Plancher);
            this.Controls.Add(this.grpb_Amarrage);
            this.Controls.Add(this.pb_Exclamation);
            this.Controls.Add(this.labelAvertissement);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Helicrab";
            this.gb_Nombre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).EndInit();
            this.grpb_Amarrage.ResumeLayout(false);
            this.grpb_Amarrage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).EndInit();
            this.Depart_Plancher.ResumeLayout(false);
            this.Depart_Plancher.PerformLayout();
            this.General.ResumeLayout(false);
            this.General.PerformLayout();
            this.JonctionsMontant.ResumeLayout(false);
            this.JonctionsMontant.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.Label labelm;
        private System.Windows.Forms.TextBox textBoxHauteur;
        private System.Windows.Forms.ComboBox cbbVerin;
        private System.Windows.Forms.ComboBox cbbCale;
        private System.Windows.Forms.Label labelVerin;
        private System.Windows.Forms.Label labelCale;
        private System.Windows.Forms.CheckBox checkBoxMDS;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cbbTypePlancher;
        private System.Windows.Forms.CheckBox checkBoxDepartFacade;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.GroupBox gb_Nombre;
        internal System.Windows.Forms.NumericUpDown num_NbTour;
        private System.Windows.Forms.Label labelAvertissement;
        private System.Windows.Forms.PictureBox pb_Exclamation;
        internal System.Windows.Forms.NumericUpDown num_amarrage;
        private System.Windows.Forms.Label lb_nbAmarage;
        private System.Windows.Forms.ComboBox cbb_AmarrageRaccord;
        private System.Windows.Forms.ComboBox cbb_AmarrageBache;
        private System.Windows.Forms.CheckBox cbbGrutage;
        private System.Windows.Forms.GroupBox Depart_Plancher;
        private System.Windows.Forms.GroupBox General;
        private System.Windows.Forms.GroupBox JonctionsMontant;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label_amarrage_bache;
        private System.Windows.Forms.Label leabel_type_amarrag;
        private System.Windows.Forms.Label label_raccord;
        private System.Windows.Forms.ComboBox cbb_Amarage_Type;
        internal System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox grpb_Amarrage;
        private System.Windows.Forms.Label label2;
    }
}
