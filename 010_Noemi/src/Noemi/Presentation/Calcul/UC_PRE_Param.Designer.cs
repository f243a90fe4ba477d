namespace Noemi.Presentation.Calcul
{
    partial class UC_PRE_Param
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_PRE_Param));
            this.groupBoxPoutrelles = new System.Windows.Forms.GroupBox();
            this.textBoxFleche = new TextBoxNum();
            this.labelFleche = new System.Windows.Forms.Label();
            this.buttonPoutrelleUtilisateur = new System.Windows.Forms.Button();
            this.pb_infoPoutrelles = new System.Windows.Forms.PictureBox();
            this.comboBoxNbAppPrimaires = new System.Windows.Forms.ComboBox();
            this.comboBoxPPrimaires = new System.Windows.Forms.ComboBox();
            this.labelPPrimaires = new System.Windows.Forms.Label();
            this.labelHauteurDalle = new System.Windows.Forms.Label();
            this.labelUniteHauteurDalle = new System.Windows.Forms.Label();
            this.comboBoxTypeTour = new System.Windows.Forms.ComboBox();
            this.labelTypeTour = new System.Windows.Forms.Label();
            this.groupBoxDimCoffrage = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this.buttonReverseDim = new System.Windows.Forms.Button();
            this.textBoxLongueur = new TextBoxNum();
            this.labelLongueur = new System.Windows.Forms.Label();
            this.labelUniteLongueur = new System.Windows.Forms.Label();
            this.labelUniteLargeur = new System.Windows.Forms.Label();
            this.labelLargeur = new System.Windows.Forms.Label();
            this.textBoxLargeur = new TextBoxNum();
            this.groupBoxCharge = new System.Windows.Forms.GroupBox();
            this.checkBoxChargeUser = new System.Windows.Forms.CheckBox();
            this.labelUniteChargeAuto = new System.Windows.Forms.Label();
            this.labelChargeAuto = new System.Windows.Forms.Label();
            this.pb_infoBeton = new System.Windows.Forms.PictureBox();
            this.textBoxChargeAuto = new TextBoxNum();
            this.textEpDalle = new TextBoxNum();
            this.labelEpDalle = new System.Windows.Forms.Label();
            this.labelUniteEpDalle = new System.Windows.Forms.Label();
            this.labelUniteChargeBetonnage = new System.Windows.Forms.Label();
            this.labelUniteChargeUser = new System.Windows.Forms.Label();
            this.labelChargeBetonnage = new System.Windows.Forms.Label();
            this.textBoxChargeBetonnage = new TextBoxNum();
            this.textBoxChargeUser = new TextBoxNum();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.timerHauteur = new System.Windows.Forms.Timer(this.components);
            this.timerLongueur = new System.Windows.Forms.Timer(this.components);
            this.timerLargeur = new System.Windows.Forms.Timer(this.components);
            this.timerEpDalle = new System.Windows.Forms.Timer(this.components);
            this.timerChargeExec = new System.Windows.Forms.Timer(this.components);
            this.timerFleche = new System.Windows.Forms.Timer(this.components);
            this.buttonVerins = new System.Windows.Forms.Button();
            this.lb_AffichNbNiv = new System.Windows.Forms.Label();
            this.lb_nbNiv = new System.Windows.Forms.Label();
            this.toolTipMinMax = new System.Windows.Forms.ToolTip(this.components);
            this.groupBoxPre = new System.Windows.Forms.GroupBox();
            this.textBoxEspMax = new TextBoxNum();
            this.labelEspMax = new System.Windows.Forms.Label();
            this.labelUniteEspMax = new System.Windows.Forms.Label();
            this.checkBoxMiniTour = new System.Windows.Forms.CheckBox();
            this.textBoxHauteurDalle = new TextBoxNum();
            this.timerEspMax = new System.Windows.Forms.Timer(this.components);
            this.timerChargeUser = new System.Windows.Forms.Timer(this.components);
            this.groupBoxPoutrelles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoPoutrelles)).BeginInit();
            this.groupBoxDimCoffrage.SuspendLayout();
            this.groupBoxCharge.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoBeton)).BeginInit();
            this.groupBoxPre.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxPoutrelles
            // 
            resources.ApplyResources(this.groupBoxPoutrelles, "groupBoxPoutrelles");
            this.groupBoxPoutrelles.Controls.Add(this.textBoxFleche);
            this.groupBoxPoutrelles.Controls.Add(this.labelFleche);
            this.groupBoxPoutrelles.Controls.Add(this.buttonPoutrelleUtilisateur);
            this.groupBoxPoutrelles.Controls.Add(this.pb_infoPoutrelles);
            this.groupBoxPoutrelles.Controls.Add(this.comboBoxNbAppPrimaires);
            this.groupBoxPoutrelles.Controls.Add(this.comboBoxPPrimaires);
            this.groupBoxPoutrelles.Controls.Add(this.labelPPrimaires);
            this.groupBoxPoutrelles.Name = "groupBoxPoutrelles";
            this.groupBoxPoutrelles.TabStop = false;
            // 
            // textBoxFleche
            // 
            resources.ApplyResources(this.textBoxFleche, "textBoxFleche");
            this.textBoxFleche.Name = "textBoxFleche";
            this.textBoxFleche.TextChanged += new System.EventHandler(this.textBoxFleche_TextChanged);
            // 
            // labelFleche
            // 
            resources.ApplyResources(this.labelFleche, "labelFleche");
            this.labelFleche.Name = "labelFleche";
            // 
            // buttonPoutrelleUtilisateur
            // 
            resources.ApplyResources(this.buttonPoutrelleUtilisateur, "buttonPoutrelleUtilisateur");
            this.buttonPoutrelleUtilisateur.Name = "buttonPoutrelleUtilisateur";
            this.buttonPoutrelleUtilisateur.UseVisualStyleBackColor = true;
            this.buttonPoutrelleUtilisateur.Click += new System.EventHandler(this.buttonPoutrelleUtilisateur_Click);
            // 
            // pb_infoPoutrelles
            // 
            this.pb_infoPoutrelles.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infoPoutrelles.Image = global::Noemi.Properties.Resources.info_32;
            resources.ApplyResources(this.pb_infoPoutrelles, "pb_infoPoutrelles");
            this.pb_infoPoutrelles.Name = "pb_infoPoutrelles";
            this.pb_infoPoutrelles.TabStop = false;
            this.pb_infoPoutrelles.Click += new System.EventHandler(this.pb_infoPoutrelles_Click);
            // 
            // comboBoxNbAppPrimaires
            // 
            resources.ApplyResources(this.comboBoxNbAppPrimaires, "comboBoxNbAppPrimaires");
            this.comboBoxNbAppPrimaires.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxNbAppPrimaires.FormattingEnabled = true;
            this.comboBoxNbAppPrimaires.Name = "comboBoxNbAppPrimaires";
            this.comboBoxNbAppPrimaires.SelectedIndexChanged += new System.EventHandler(this.comboBoxNbAppPrimaires_SelectedIndexChanged);
            // 
            // comboBoxPPrimaires
            // 
            this.comboBoxPPrimaires.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.comboBoxPPrimaires, "comboBoxPPrimaires");
            this.comboBoxPPrimaires.FormattingEnabled = true;
            this.comboBoxPPrimaires.Name = "comboBoxPPrimaires";
            this.comboBoxPPrimaires.SelectedIndexChanged += new System.EventHandler(this.comboBoxPPrimaires_SelectedIndexChanged);
            // 
            // labelPPrimaires
            // 
            resources.ApplyResources(this.labelPPrimaires, "labelPPrimaires");
            this.labelPPrimaires.Name = "labelPPrimaires";
            // 
            // labelHauteurDalle
            // 
            resources.ApplyResources(this.labelHauteurDalle, "labelHauteurDalle");
            this.labelHauteurDalle.Name = "labelHauteurDalle";
            // 
            // labelUniteHauteurDalle
            // 
            resources.ApplyResources(this.labelUniteHauteurDalle, "labelUniteHauteurDalle");
            this.labelUniteHauteurDalle.Name = "labelUniteHauteurDalle";
            // 
            // comboBoxTypeTour
            // 
            resources.ApplyResources(this.comboBoxTypeTour, "comboBoxTypeTour");
            this.comboBoxTypeTour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxTypeTour.FormattingEnabled = true;
            this.comboBoxTypeTour.Name = "comboBoxTypeTour";
            this.comboBoxTypeTour.SelectedIndexChanged += new System.EventHandler(this.comboBoxTypeTour_SelectedIndexChanged);
            // 
            // labelTypeTour
            // 
            resources.ApplyResources(this.labelTypeTour, "labelTypeTour");
            this.labelTypeTour.Name = "labelTypeTour";
            // 
            // groupBoxDimCoffrage
            // 
            resources.ApplyResources(this.groupBoxDimCoffrage, "groupBoxDimCoffrage");
            this.groupBoxDimCoffrage.Controls.Add(this.label3);
            this.groupBoxDimCoffrage.Controls.Add(this.buttonReverseDim);
            this.groupBoxDimCoffrage.Controls.Add(this.textBoxLongueur);
            this.groupBoxDimCoffrage.Controls.Add(this.labelLongueur);
            this.groupBoxDimCoffrage.Controls.Add(this.labelUniteLongueur);
            this.groupBoxDimCoffrage.Controls.Add(this.labelUniteLargeur);
            this.groupBoxDimCoffrage.Controls.Add(this.labelLargeur);
            this.groupBoxDimCoffrage.Controls.Add(this.textBoxLargeur);
            this.groupBoxDimCoffrage.Name = "groupBoxDimCoffrage";
            this.groupBoxDimCoffrage.TabStop = false;
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // buttonReverseDim
            // 
            resources.ApplyResources(this.buttonReverseDim, "buttonReverseDim");
            this.buttonReverseDim.BackColor = System.Drawing.Color.White;
            this.buttonReverseDim.BackgroundImage = global::Noemi.Properties.Resources.echange_32;
            this.buttonReverseDim.Name = "buttonReverseDim";
            this.buttonReverseDim.UseVisualStyleBackColor = false;
            this.buttonReverseDim.Click += new System.EventHandler(this.buttonReverseDim_Click);
            // 
            // textBoxLongueur
            // 
            resources.ApplyResources(this.textBoxLongueur, "textBoxLongueur");
            this.textBoxLongueur.Name = "textBoxLongueur";
            this.textBoxLongueur.TextChanged += new System.EventHandler(this.textBoxLongueur_TextChanged);
            // 
            // labelLongueur
            // 
            resources.ApplyResources(this.labelLongueur, "labelLongueur");
            this.labelLongueur.Name = "labelLongueur";
            // 
            // labelUniteLongueur
            // 
            resources.ApplyResources(this.labelUniteLongueur, "labelUniteLongueur");
            this.labelUniteLongueur.Name = "labelUniteLongueur";
            // 
            // labelUniteLargeur
            // 
            resources.ApplyResources(this.labelUniteLargeur, "labelUniteLargeur");
            this.labelUniteLargeur.Name = "labelUniteLargeur";
            // 
            // labelLargeur
            // 
            resources.ApplyResources(this.labelLargeur, "labelLargeur");
            this.labelLargeur.Name = "labelLargeur";
            // 
            // textBoxLargeur
            // 
            resources.ApplyResources(this.textBoxLargeur, "textBoxLargeur");
            this.textBoxLargeur.Name = "textBoxLargeur";
            this.textBoxLargeur.TextChanged += new System.EventHandler(this.textBoxLargeur_TextChanged);
            // 
            // groupBoxCharge
            // 
            resources.ApplyResources(this.groupBoxCharge, "groupBoxCharge");
            this.groupBoxCharge.Controls.Add(this.checkBoxChargeUser);
            this.groupBoxCharge.Controls.Add(this.labelUniteChargeAuto);
            this.groupBoxCharge.Controls.Add(this.labelChargeAuto);
            this.groupBoxCharge.Controls.Add(this.pb_infoBeton);
            this.groupBoxCharge.Controls.Add(this.textBoxChargeAuto);
            this.groupBoxCharge.Controls.Add(this.textEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelUniteEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelUniteChargeBetonnage);
            this.groupBoxCharge.Controls.Add(this.labelUniteChargeUser);
            this.groupBoxCharge.Controls.Add(this.labelChargeBetonnage);
            this.groupBoxCharge.Controls.Add(this.textBoxChargeBetonnage);
            this.groupBoxCharge.Controls.Add(this.textBoxChargeUser);
            this.groupBoxCharge.Controls.Add(this.label2);
            this.groupBoxCharge.Name = "groupBoxCharge";
            this.groupBoxCharge.TabStop = false;
            // 
            // checkBoxChargeUser
            // 
            resources.ApplyResources(this.checkBoxChargeUser, "checkBoxChargeUser");
            this.checkBoxChargeUser.Name = "checkBoxChargeUser";
            this.checkBoxChargeUser.UseVisualStyleBackColor = true;
            this.checkBoxChargeUser.CheckedChanged += new System.EventHandler(this.checkBoxChargeUser_CheckedChanged);
            // 
            // labelUniteChargeAuto
            // 
            resources.ApplyResources(this.labelUniteChargeAuto, "labelUniteChargeAuto");
            this.labelUniteChargeAuto.Name = "labelUniteChargeAuto";
            // 
            // labelChargeAuto
            // 
            resources.ApplyResources(this.labelChargeAuto, "labelChargeAuto");
            this.labelChargeAuto.Name = "labelChargeAuto";
            // 
            // pb_infoBeton
            // 
            resources.ApplyResources(this.pb_infoBeton, "pb_infoBeton");
            this.pb_infoBeton.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infoBeton.Image = global::Noemi.Properties.Resources.info_32;
            this.pb_infoBeton.Name = "pb_infoBeton";
            this.pb_infoBeton.TabStop = false;
            this.pb_infoBeton.Click += new System.EventHandler(this.pb_infoBeton_Click);
            // 
            // textBoxChargeAuto
            // 
            resources.ApplyResources(this.textBoxChargeAuto, "textBoxChargeAuto");
            this.textBoxChargeAuto.Name = "textBoxChargeAuto";
            // 
            // textEpDalle
            // 
            resources.ApplyResources(this.textEpDalle, "textEpDalle");
            this.textEpDalle.Name = "textEpDalle";
            this.textEpDalle.TextChanged += new System.EventHandler(this.textEpDalle_TextChanged);
            // 
            // labelEpDalle
            // 
            resources.ApplyResources(this.labelEpDalle, "labelEpDalle");
            this.labelEpDalle.Name = "labelEpDalle";
            // 
            // labelUniteEpDalle
            // 
            resources.ApplyResources(this.labelUniteEpDalle, "labelUniteEpDalle");
            this.labelUniteEpDalle.Name = "labelUniteEpDalle";
            // 
            // labelUniteChargeBetonnage
            // 
            resources.ApplyResources(this.labelUniteChargeBetonnage, "labelUniteChargeBetonnage");
            this.labelUniteChargeBetonnage.Name = "labelUniteChargeBetonnage";
            // 
            // labelUniteChargeUser
            // 
            resources.ApplyResources(this.labelUniteChargeUser, "labelUniteChargeUser");
            this.labelUniteChargeUser.Name = "labelUniteChargeUser";
            // 
            // labelChargeBetonnage
            // 
            resources.ApplyResources(this.labelChargeBetonnage, "labelChargeBetonnage");
            this.labelChargeBetonnage.Name = "labelChargeBetonnage";
            // 
            // textBoxChargeBetonnage
            // 
            resources.ApplyResources(this.textBoxChargeBetonnage, "textBoxChargeBetonnage");
            this.textBoxChargeBetonnage.Name = "textBoxChargeBetonnage";
            this.textBoxChargeBetonnage.TextChanged += new System.EventHandler(this.textBoxChargeBetonnage_TextChanged);
            // 
            // textBoxChargeUser
            // 
            resources.ApplyResources(this.textBoxChargeUser, "textBoxChargeUser");
            this.textBoxChargeUser.Name = "textBoxChargeUser";
            this.textBoxChargeUser.TextChanged += new System.EventHandler(this.textBoxChargeUser_TextChanged);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Name = "label1";
            // 
            // timerHauteur
            // 
            this.timerHauteur.Interval = 500;
            this.timerHauteur.Tick += new System.EventHandler(this.timerHauteur_Tick);
            // 
            // timerLongueur
            // 
            this.timerLongueur.Interval = 500;
            this.timerLongueur.Tick += new System.EventHandler(this.timerLongueur_Tick);
            // 
            // timerLargeur
            // 
            this.timerLargeur.Interval = 500;
            this.timerLargeur.Tick += new System.EventHandler(this.timerLargeur_Tick);
            // 
            // timerEpDalle
            // 
            this.timerEpDalle.Interval = 500;
            this.timerEpDalle.Tick += new System.EventHandler(this.timerEpDalle_Tick);
            // 
            // timerChargeExec
            // 
            this.timerChargeExec.Interval = 500;
            this.timerChargeExec.Tick += new System.EventHandler(this.timerChargeExec_Tick);
            // 
            // timerFleche
            // 
            this.timerFleche.Interval = 500;
            this.timerFleche.Tick += new System.EventHandler(this.timerFleche_Tick);
            // 
            // buttonVerins
            // 
            resources.ApplyResources(this.buttonVerins, "buttonVerins");
            this.buttonVerins.Name = "buttonVerins";
            this.buttonVerins.UseVisualStyleBackColor = true;
            this.buttonVerins.Click += new System.EventHandler(this.buttonVerins_Click);
            // 
            // lb_AffichNbNiv
            // 
            this.lb_AffichNbNiv.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lb_AffichNbNiv, "lb_AffichNbNiv");
            this.lb_AffichNbNiv.Name = "lb_AffichNbNiv";
            // 
            // lb_nbNiv
            // 
            resources.ApplyResources(this.lb_nbNiv, "lb_nbNiv");
            this.lb_nbNiv.Name = "lb_nbNiv";
            // 
            // groupBoxPre
            // 
            resources.ApplyResources(this.groupBoxPre, "groupBoxPre");
            this.groupBoxPre.Controls.Add(this.textBoxEspMax);
            this.groupBoxPre.Controls.Add(this.labelEspMax);
            this.groupBoxPre.Controls.Add(this.labelUniteEspMax);
            this.groupBoxPre.Name = "groupBoxPre";
            this.groupBoxPre.TabStop = false;
            // 
            // textBoxEspMax
            // 
            resources.ApplyResources(this.textBoxEspMax, "textBoxEspMax");
            this.textBoxEspMax.Name = "textBoxEspMax";
            this.textBoxEspMax.TextChanged += new System.EventHandler(this.textBoxEspMax_TextChanged);
            // 
            // labelEspMax
            // 
            resources.ApplyResources(this.labelEspMax, "labelEspMax");
            this.labelEspMax.Name = "labelEspMax";
            // 
            // labelUniteEspMax
            // 
            resources.ApplyResources(this.labelUniteEspMax, "labelUniteEspMax");
            this.labelUniteEspMax.Name = "labelUniteEspMax";
            // 
            // checkBoxMiniTour
            // 
            resources.ApplyResources(this.checkBoxMiniTour, "checkBoxMiniTour");
            this.checkBoxMiniTour.Name = "checkBoxMiniTour";
            this.checkBoxMiniTour.UseVisualStyleBackColor = true;
            this.checkBoxMiniTour.Click += new System.EventHandler(this.checkBoxMiniTour_Click);
            // 
            // textBoxHauteurDalle
            // 
            resources.ApplyResources(this.textBoxHauteurDalle, "textBoxHauteurDalle");
            this.textBoxHauteurDalle.Name = "textBoxHauteurDalle";
            this.textBoxHauteurDalle.TextChanged += new System.EventHandler(this.textBoxHauteurDalle_TextChanged);
            // 
            // timerEspMax
            // 
            this.timerEspMax.Interval = 500;
            this.timerEspMax.Tick += new System.EventHandler(this.timerEspMax_Tick);
            // 
            // timerChargeUser
            // 
            this.timerChargeUser.Interval = 500;
            this.timerChargeUser.Tick += new System.EventHandler(this.timerChargeUser_Tick);
            // 
            // UC_PRE_Param
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.checkBoxMiniTour);
            this.Controls.Add(this.groupBoxPre);
            this.Controls.Add(this.lb_AffichNbNiv);
            this.Controls.Add(this.lb_nbNiv);
            this.Controls.Add(this.buttonVerins);
            this.Controls.Add(this.textBoxHauteurDalle);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.groupBoxPoutrelles);
            this.Controls.Add(this.labelHauteurDalle);
            this.Controls.Add(this.labelUniteHauteurDalle);
            this.Controls.Add(this.comboBoxTypeTour);
            this.Controls.Add(this.labelTypeTour);
            this.Controls.Add(this.groupBoxDimCoffrage);
            this.Controls.Add(this.groupBoxCharge);
            this.Name = "UC_PRE_Param";
            this.groupBoxPoutrelles.ResumeLayout(false);
            this.groupBoxPoutrelles.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoPoutrelles)).EndInit();
            this.groupBoxDimCoffrage.ResumeLayout(false);
            this.groupBoxDimCoffrage.PerformLayout();
            this.groupBoxCharge.ResumeLayout(false);
            this.groupBoxCharge.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoBeton)).EndInit();
            this.groupBoxPre.ResumeLayout(false);
            this.groupBoxPre.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.GroupBox groupBoxPoutrelles;
        private System.Windows.Forms.ComboBox comboBoxPPrimaires;
        private System.Windows.Forms.Label labelPPrimaires;
        private System.Windows.Forms.Label labelHauteurDalle;
        private System.Windows.Forms.Label labelUniteHauteurDalle;
        private System.Windows.Forms.ComboBox comboBoxTypeTour;
        private System.Windows.Forms.Label labelTypeTour;
        private System.Windows.Forms.GroupBox groupBoxDimCoffrage;
        private TextBoxNum textBoxLongueur;
        private System.Windows.Forms.Label labelLongueur;
        private System.Windows.Forms.Label labelUniteLongueur;
        private System.Windows.Forms.Label labelUniteLargeur;
        private System.Windows.Forms.Label labelLargeur;
        private TextBoxNum textBoxLargeur;
        private System.Windows.Forms.GroupBox groupBoxCharge;
        private TextBoxNum textEpDalle;
        private System.Windows.Forms.Label labelEpDalle;
        private System.Windows.Forms.Label labelUniteEpDalle;
        private System.Windows.Forms.Label labelUniteChargeBetonnage;
        private System.Windows.Forms.Label labelChargeBetonnage;
        private TextBoxNum textBoxChargeBetonnage;
        private System.Windows.Forms.ComboBox comboBoxNbAppPrimaires;
        private System.Windows.Forms.Button buttonReverseDim;
        private System.Windows.Forms.PictureBox pb_infoPoutrelles;
        private System.Windows.Forms.Label label1;
        private TextBoxNum textBoxHauteurDalle;
        private System.Windows.Forms.Timer timerHauteur;
        private System.Windows.Forms.Timer timerLongueur;
        private System.Windows.Forms.Timer timerLargeur;
        private System.Windows.Forms.Timer timerEpDalle;
        private System.Windows.Forms.Timer timerChargeExec;
        private System.Windows.Forms.Button buttonPoutrelleUtilisateur;
        private System.Windows.Forms.PictureBox pb_infoBeton;
        private TextBoxNum textBoxFleche;
        private System.Windows.Forms.Label labelFleche;
        private System.Windows.Forms.Timer timerFleche;
        private System.Windows.Forms.Button buttonVerins;
        private System.Windows.Forms.Label lb_AffichNbNiv;
        private System.Windows.Forms.Label lb_nbNiv;
        private System.Windows.Forms.ToolTip toolTipMinMax;
        private System.Windows.Forms.GroupBox groupBoxPre;
        private System.Windows.Forms.Label labelUniteChargeAuto;
        private System.Windows.Forms.Label labelChargeAuto;
        private TextBoxNum textBoxChargeAuto;
        private TextBoxNum textBoxEspMax;
        private System.Windows.Forms.Label labelEspMax;
        private System.Windows.Forms.Label labelUniteEspMax;
        private System.Windows.Forms.Label labelUniteChargeUser;
        private TextBoxNum textBoxChargeUser;
        private System.Windows.Forms.Timer timerEspMax;
        private System.Windows.Forms.Timer timerChargeUser;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.CheckBox checkBoxChargeUser;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox checkBoxMiniTour;
    }
}
