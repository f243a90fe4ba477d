namespace Noemi.Presentation.Circulaire
{
    partial class FM_Circulaire
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Circulaire));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label6 = new System.Windows.Forms.Label();
            this.textBoxHauteur = new System.Windows.Forms.TextBox();
            this.textBoxAngleRotation = new System.Windows.Forms.TextBox();
            this.textBoxDistancePlancherFacade = new System.Windows.Forms.TextBox();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.textBoxDiametre = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lb_Interieur = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.grpb_Amarrage = new System.Windows.Forms.GroupBox();
            this.label_amarrage_bache = new System.Windows.Forms.Label();
            this.leabel_type_amarrag = new System.Windows.Forms.Label();
            this.label_raccord = new System.Windows.Forms.Label();
            this.cbb_Amarage_Type = new System.Windows.Forms.ComboBox();
            this.num_amarrage = new System.Windows.Forms.NumericUpDown();
            this.lb_nbAmarage = new System.Windows.Forms.Label();
            this.cbb_AmarrageRaccord = new System.Windows.Forms.ComboBox();
            this.cbb_AmarrageBache = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.comboBoxChoixGC = new System.Windows.Forms.ComboBox();
            this.comboBoxTypeGC = new System.Windows.Forms.ComboBox();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.label7 = new System.Windows.Forms.Label();
            this.num_NbTour = new System.Windows.Forms.NumericUpDown();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label12 = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.textBoxnbAcces = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.JonctionsMontant = new System.Windows.Forms.GroupBox();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.comboBoxDiag = new System.Windows.Forms.ComboBox();
            this.uC_TableauConfigCirculaire1 = new UC_TableauConfigCirculaire();
            this.uC_SocleDepart1 = new UC_SocleDepart();
            this.groupBox1.SuspendLayout();
            this.grpb_Amarrage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).BeginInit();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.JonctionsMontant.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox5.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Controls.Add(this.textBoxHauteur);
            this.groupBox1.Controls.Add(this.textBoxAngleRotation);
            this.groupBox1.Controls.Add(this.textBoxDistancePlancherFacade);
            this.groupBox1.Controls.Add(this.labelHauteur);
            this.groupBox1.Controls.Add(this.textBoxDiametre);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.lb_Interieur);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // textBoxHauteur
            // 
            this.textBoxHauteur.AcceptsTab = true;
            resources.ApplyResources(this.textBoxHauteur, "textBoxHauteur");
            this.textBoxHauteur.Name = "textBoxHauteur";
            this.textBoxHauteur.TextChanged += new System.EventHandler(this.textBoxHauteur_TextChanged);
            this.textBoxHauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
            // 
            // textBoxAngleRotation
            // 
            resources.ApplyResources(this.textBoxAngleRotation, "textBoxAngleRotation");
            this.textBoxAngleRotation.Name = "textBoxAngleRotation";
            this.textBoxAngleRotation.TextChanged += new System.EventHandler(this.onChangeAngleRotation_refresh_table);
            this.textBoxAngleRotation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxAngleRotation_KeyPress);
            // 
            // textBoxDistancePlancherFacade
            // 
            resources.ApplyResources(this.textBoxDistancePlancherFacade, "textBoxDistancePlancherFacade");
            this.textBoxDistancePlancherFacade.Name = "textBoxDistancePlancherFacade";
            this.textBoxDistancePlancherFacade.TextChanged += new System.EventHandler(this.onChange_refresh_table);
            this.textBoxDistancePlancherFacade.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
            this.textBoxDistancePlancherFacade.Leave += new System.EventHandler(this.textBoxDistancePlancherFacade_Leave);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // textBoxDiametre
            // 
            resources.ApplyResources(this.textBoxDiametre, "textBoxDiametre");
            this.textBoxDiametre.Name = "textBoxDiametre";
            this.textBoxDiametre.TextChanged += new System.EventHandler(this.onChange_refresh_table);
            this.textBoxDiametre.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxDiametre_KeyPress);
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // lb_Interieur
            // 
            resources.ApplyResources(this.lb_Interieur, "lb_Interieur");
            this.lb_Interieur.Name = "lb_Interieur";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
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
            this.cbb_Amarage_Type.DropDownWidth = 180;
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
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.comboBoxChoixGC);
            this.groupBox2.Controls.Add(this.comboBoxTypeGC);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // comboBoxChoixGC
            // 
            resources.ApplyResources(this.comboBoxChoixGC, "comboBoxChoixGC");
            this.comboBoxChoixGC.BackColor = System.Drawing.Color.White;
            this.comboBoxChoixGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxChoixGC.FormattingEnabled = true;
            this.comboBoxChoixGC.Name = "comboBoxChoixGC";
            // 
            // comboBoxTypeGC
            // 
            resources.ApplyResources(this.comboBoxTypeGC, "comboBoxTypeGC");
            this.comboBoxTypeGC.BackColor = System.Drawing.Color.White;
            this.comboBoxTypeGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxTypeGC.FormattingEnabled = true;
            this.comboBoxTypeGC.Name = "comboBoxTypeGC";
            this.comboBoxTypeGC.SelectedValueChanged += new System.EventHandler(this.comboBoxTypeGC_SelectedValueChanged);
            // 
            // gb_Nombre
            // 
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.label7);
            this.gb_Nombre.Controls.Add(this.num_NbTour);
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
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
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
            this.bt_Annule.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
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
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.label12);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // groupBox4
            // 
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Controls.Add(this.textBoxnbAcces);
            this.groupBox4.Controls.Add(this.label11);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // textBoxnbAcces
            // 
            resources.ApplyResources(this.textBoxnbAcces, "textBoxnbAcces");
            this.textBoxnbAcces.Name = "textBoxnbAcces";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // JonctionsMontant
            // 
            resources.ApplyResources(this.JonctionsMontant, "JonctionsMontant");
            this.JonctionsMontant.Controls.Add(this.cbb_Goupilles);
            this.JonctionsMontant.Name = "JonctionsMontant";
            this.JonctionsMontant.TabStop = false;
            // 
            // cbb_Goupilles
            // 
            resources.ApplyResources(this.cbb_Goupilles, "cbb_Goupilles");
            this.cbb_Goupilles.BackColor = System.Drawing.Color.White;
            this.cbb_Goupilles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // groupBox5
            // 
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Controls.Add(this.comboBoxDiag);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // comboBoxDiag
            // 
            resources.ApplyResources(this.comboBoxDiag, "comboBoxDiag");
            this.comboBoxDiag.BackColor = System.Drawing.Color.White;
            this.comboBoxDiag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxDiag.FormattingEnabled = true;
            this.comboBoxDiag.Name = "comboBoxDiag";
            // 
            // uC_TableauConfigCirculaire1
            // 
            resources.ApplyResources(this.uC_TableauConfigCirculaire1, "uC_TableauConfigCirculaire1");
            this.uC_TableauConfigCirculaire1.Name = "uC_TableauConfigCirculaire1";
            // 
            // uC_SocleDepart1
            // 
            resources.ApplyResources(this.uC_SocleDepart1, "uC_SocleDepart1");
            this.uC_SocleDepart1.Name = "uC_SocleDepart1";
            // 
            // FM_Circulaire
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.JonctionsMontant);
            this.Controls.Add(this.uC_TableauConfigCirculaire1);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.uC_SocleDepart1);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.grpb_Amarrage);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "FM_Circulaire";
            this.Load += new System.EventHandler(this.FM_Circulaire_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.grpb_Amarrage.ResumeLayout(false);
            this.grpb_Amarrage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.gb_Nombre.ResumeLayout(false);
            this.gb_Nombre.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).EndInit();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.JonctionsMontant.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox5.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lb_Interieur;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox textBoxAngleRotation;
        private System.Windows.Forms.TextBox textBoxDistancePlancherFacade;
        private System.Windows.Forms.TextBox textBoxDiametre;
        private System.Windows.Forms.GroupBox grpb_Amarrage;
        private System.Windows.Forms.Label label_amarrage_bache;
        private System.Windows.Forms.Label leabel_type_amarrag;
        private System.Windows.Forms.Label label_raccord;
        private System.Windows.Forms.ComboBox cbb_Amarage_Type;
        internal System.Windows.Forms.NumericUpDown num_amarrage;
        private System.Windows.Forms.Label lb_nbAmarage;
        private System.Windows.Forms.ComboBox cbb_AmarrageRaccord;
        private System.Windows.Forms.ComboBox cbb_AmarrageBache;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox gb_Nombre;
        internal System.Windows.Forms.NumericUpDown num_NbTour;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.TextBox textBoxHauteur;
        private System.Windows.Forms.Label labelHauteur;
        private UC_SocleDepart uC_SocleDepart1;
        internal System.Windows.Forms.ComboBox comboBoxTypeGC;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.TextBox textBoxnbAcces;
        private UC_TableauConfigCirculaire uC_TableauConfigCirculaire1;
        internal System.Windows.Forms.ComboBox comboBoxChoixGC;
        private System.Windows.Forms.GroupBox JonctionsMontant;
        internal System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.GroupBox groupBox5;
        internal System.Windows.Forms.ComboBox comboBoxDiag;
        private System.Windows.Forms.Label label7;
    }
}
