using System.Drawing;

namespace Noemi.Presentation.Calcul
{
    partial class UC_CEP_Param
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

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_CEP_Param));
            this.groupBoxPoutrelles = new System.Windows.Forms.GroupBox();
            this.textBoxFleche = new Noemi.Presentation.TextBoxNum();
            this.labelFleche = new System.Windows.Forms.Label();
            this.buttonPoutrelleUtilisateur = new System.Windows.Forms.Button();
            this.pb_infoPoutrelles = new System.Windows.Forms.PictureBox();
            this.comboBoxNbAppPrimaires = new System.Windows.Forms.ComboBox();
            this.comboBoxNbAppSecondaires = new System.Windows.Forms.ComboBox();
            this.comboBoxPPrimaires = new System.Windows.Forms.ComboBox();
            this.comboBoxPSecondaires = new System.Windows.Forms.ComboBox();
            this.labelPSecondaires = new System.Windows.Forms.Label();
            this.labelPPrimaires = new System.Windows.Forms.Label();
            this.labelHauteurDalle = new System.Windows.Forms.Label();
            this.labelUniteHauteurDalle = new System.Windows.Forms.Label();
            this.groupBoxCP = new System.Windows.Forms.GroupBox();
            this.pictureBoxCP = new System.Windows.Forms.PictureBox();
            this.labelValCPEpaisseur = new System.Windows.Forms.Label();
            this.pb_infoCP = new System.Windows.Forms.PictureBox();
            this.checkBoxAutoEntraxe = new System.Windows.Forms.CheckBox();
            this.labelUniteEntraxe = new System.Windows.Forms.Label();
            this.labelCPEpaisseur = new System.Windows.Forms.Label();
            this.labelEntraxe = new System.Windows.Forms.Label();
            this.labelUniteCPEpaisseur = new System.Windows.Forms.Label();
            this.textBoxEntraxe = new Noemi.Presentation.TextBoxNum();
            this.comboBoxTypeTour = new System.Windows.Forms.ComboBox();
            this.labelTypeTour = new System.Windows.Forms.Label();
            this.groupBoxDimCoffrage = new System.Windows.Forms.GroupBox();
            this.buttonReverseDim = new System.Windows.Forms.Button();
            this.textBoxLongueur = new Noemi.Presentation.TextBoxNum();
            this.labelLongueur = new System.Windows.Forms.Label();
            this.labelUniteLongueur = new System.Windows.Forms.Label();
            this.labelUniteLargeur = new System.Windows.Forms.Label();
            this.labelLargeur = new System.Windows.Forms.Label();
            this.textBoxLargeur = new Noemi.Presentation.TextBoxNum();
            this.groupBoxCharge = new System.Windows.Forms.GroupBox();
            this.pb_infoBeton = new System.Windows.Forms.PictureBox();
            this.checkBoxAutoPoidsCoff = new System.Windows.Forms.CheckBox();
            this.labelUnitePoidsCoffrage = new System.Windows.Forms.Label();
            this.labelPoidsCoffrage = new System.Windows.Forms.Label();
            this.textBoxPoidsCoffrage = new System.Windows.Forms.TextBox();
            this.textEpDalle = new Noemi.Presentation.TextBoxNum();
            this.labelEpDalle = new System.Windows.Forms.Label();
            this.labelUniteEpDalle = new System.Windows.Forms.Label();
            this.labelUniteChargeBetonnage = new System.Windows.Forms.Label();
            this.labelChargeBetonnage = new System.Windows.Forms.Label();
            this.textBoxChargeBetonnage = new Noemi.Presentation.TextBoxNum();
            this.label1 = new System.Windows.Forms.Label();
            this.textBoxHauteurDalle = new Noemi.Presentation.TextBoxNum();
            this.timerHauteur = new System.Windows.Forms.Timer(this.components);
            this.timerLongueur = new System.Windows.Forms.Timer(this.components);
            this.timerLargeur = new System.Windows.Forms.Timer(this.components);
            this.timerEntraxe = new System.Windows.Forms.Timer(this.components);
            this.timerEpDalle = new System.Windows.Forms.Timer(this.components);
            this.timerChargeExec = new System.Windows.Forms.Timer(this.components);
            this.timerFleche = new System.Windows.Forms.Timer(this.components);
            this.buttonVerins = new System.Windows.Forms.Button();
            this.lb_AffichNbNiv = new System.Windows.Forms.Label();
            this.lb_nbNiv = new System.Windows.Forms.Label();
            this.toolTipMinMax = new System.Windows.Forms.ToolTip(this.components);
            this.checkBoxMiniTour = new System.Windows.Forms.CheckBox();
            this.groupBoxPoutrelles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoPoutrelles)).BeginInit();
            this.groupBoxCP.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCP)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoCP)).BeginInit();
            this.groupBoxDimCoffrage.SuspendLayout();
            this.groupBoxCharge.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoBeton)).BeginInit();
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
            this.groupBoxPoutrelles.Controls.Add(this.comboBoxNbAppSecondaires);
            this.groupBoxPoutrelles.Controls.Add(this.comboBoxPPrimaires);
            this.groupBoxPoutrelles.Controls.Add(this.comboBoxPSecondaires);
            this.groupBoxPoutrelles.Controls.Add(this.labelPSecondaires);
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
            // comboBoxNbAppSecondaires
            // 
            resources.ApplyResources(this.comboBoxNbAppSecondaires, "comboBoxNbAppSecondaires");
            this.comboBoxNbAppSecondaires.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxNbAppSecondaires.FormattingEnabled = true;
            this.comboBoxNbAppSecondaires.Name = "comboBoxNbAppSecondaires";
            this.comboBoxNbAppSecondaires.SelectedIndexChanged += new System.EventHandler(this.comboBoxNbAppSecondaires_SelectedIndexChanged);
            // 
            // comboBoxPPrimaires
            // 
            this.comboBoxPPrimaires.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.comboBoxPPrimaires, "comboBoxPPrimaires");
            this.comboBoxPPrimaires.FormattingEnabled = true;
            this.comboBoxPPrimaires.Name = "comboBoxPPrimaires";
            this.comboBoxPPrimaires.SelectedIndexChanged += new System.EventHandler(this.comboBoxPPrimaires_SelectedIndexChanged);
            // 
            // comboBoxPSecondaires
            // 
            resources.ApplyResources(this.comboBoxPSecondaires, "comboBoxPSecondaires");
            this.comboBoxPSecondaires.FormattingEnabled = true;
            this.comboBoxPSecondaires.Name = "comboBoxPSecondaires";
            this.comboBoxPSecondaires.SelectedIndexChanged += new System.EventHandler(this.comboBoxPSecondaires_SelectedIndexChanged);
            // 
            // labelPSecondaires
            // 
            resources.ApplyResources(this.labelPSecondaires, "labelPSecondaires");
            this.labelPSecondaires.Name = "labelPSecondaires";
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
            // groupBoxCP
            // 
            resources.ApplyResources(this.groupBoxCP, "groupBoxCP");
            this.groupBoxCP.Controls.Add(this.pictureBoxCP);
            this.groupBoxCP.Controls.Add(this.labelValCPEpaisseur);
            this.groupBoxCP.Controls.Add(this.pb_infoCP);
            this.groupBoxCP.Controls.Add(this.checkBoxAutoEntraxe);
            this.groupBoxCP.Controls.Add(this.labelUniteEntraxe);
            this.groupBoxCP.Controls.Add(this.labelCPEpaisseur);
            this.groupBoxCP.Controls.Add(this.labelEntraxe);
            this.groupBoxCP.Controls.Add(this.labelUniteCPEpaisseur);
            this.groupBoxCP.Controls.Add(this.textBoxEntraxe);
            this.groupBoxCP.Name = "groupBoxCP";
            this.groupBoxCP.TabStop = false;
            // 
            // pictureBoxCP
            // 
            resources.ApplyResources(this.pictureBoxCP, "pictureBoxCP");
            this.pictureBoxCP.Cursor = System.Windows.Forms.Cursors.Help;
            this.pictureBoxCP.Image = global::Noemi.Properties.Resources.info_32;
            this.pictureBoxCP.Name = "pictureBoxCP";
            this.pictureBoxCP.TabStop = false;
            this.pictureBoxCP.Click += new System.EventHandler(this.pictureBoxCP_Click);
            // 
            // labelValCPEpaisseur
            // 
            this.labelValCPEpaisseur.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.labelValCPEpaisseur, "labelValCPEpaisseur");
            this.labelValCPEpaisseur.Name = "labelValCPEpaisseur";
            // 
            // pb_infoCP
            // 
            this.pb_infoCP.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infoCP.Image = global::Noemi.Properties.Resources.info_32;
            resources.ApplyResources(this.pb_infoCP, "pb_infoCP");
            this.pb_infoCP.Name = "pb_infoCP";
            this.pb_infoCP.TabStop = false;
            this.pb_infoCP.Click += new System.EventHandler(this.pb_infoEntraxe_Click);
            // 
            // checkBoxAutoEntraxe
            // 
            resources.ApplyResources(this.checkBoxAutoEntraxe, "checkBoxAutoEntraxe");
            this.checkBoxAutoEntraxe.Checked = true;
            this.checkBoxAutoEntraxe.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxAutoEntraxe.Name = "checkBoxAutoEntraxe";
            this.checkBoxAutoEntraxe.UseVisualStyleBackColor = true;
            this.checkBoxAutoEntraxe.CheckedChanged += new System.EventHandler(this.checkBoxAutoEntraxe_CheckedChanged);
            // 
            // labelUniteEntraxe
            // 
            resources.ApplyResources(this.labelUniteEntraxe, "labelUniteEntraxe");
            this.labelUniteEntraxe.Name = "labelUniteEntraxe";
            // 
            // labelCPEpaisseur
            // 
            resources.ApplyResources(this.labelCPEpaisseur, "labelCPEpaisseur");
            this.labelCPEpaisseur.Name = "labelCPEpaisseur";
            // 
            // labelEntraxe
            // 
            resources.ApplyResources(this.labelEntraxe, "labelEntraxe");
            this.labelEntraxe.Name = "labelEntraxe";
            // 
            // labelUniteCPEpaisseur
            // 
            resources.ApplyResources(this.labelUniteCPEpaisseur, "labelUniteCPEpaisseur");
            this.labelUniteCPEpaisseur.Name = "labelUniteCPEpaisseur";
            // 
            // textBoxEntraxe
            // 
            resources.ApplyResources(this.textBoxEntraxe, "textBoxEntraxe");
            this.textBoxEntraxe.Name = "textBoxEntraxe";
            this.textBoxEntraxe.TextChanged += new System.EventHandler(this.textBoxEntraxe_TextChanged);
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
            this.groupBoxCharge.Controls.Add(this.pb_infoBeton);
            this.groupBoxCharge.Controls.Add(this.checkBoxAutoPoidsCoff);
            this.groupBoxCharge.Controls.Add(this.labelUnitePoidsCoffrage);
            this.groupBoxCharge.Controls.Add(this.labelPoidsCoffrage);
            this.groupBoxCharge.Controls.Add(this.textBoxPoidsCoffrage);
            this.groupBoxCharge.Controls.Add(this.textEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelUniteEpDalle);
            this.groupBoxCharge.Controls.Add(this.labelUniteChargeBetonnage);
            this.groupBoxCharge.Controls.Add(this.labelChargeBetonnage);
            this.groupBoxCharge.Controls.Add(this.textBoxChargeBetonnage);
            this.groupBoxCharge.Name = "groupBoxCharge";
            this.groupBoxCharge.TabStop = false;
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
            // checkBoxAutoPoidsCoff
            // 
            resources.ApplyResources(this.checkBoxAutoPoidsCoff, "checkBoxAutoPoidsCoff");
            this.checkBoxAutoPoidsCoff.Checked = true;
            this.checkBoxAutoPoidsCoff.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxAutoPoidsCoff.Name = "checkBoxAutoPoidsCoff";
            this.checkBoxAutoPoidsCoff.UseVisualStyleBackColor = true;
            this.checkBoxAutoPoidsCoff.CheckedChanged += new System.EventHandler(this.checkBoxAutoPoidsCoff_CheckedChanged);
            // 
            // labelUnitePoidsCoffrage
            // 
            resources.ApplyResources(this.labelUnitePoidsCoffrage, "labelUnitePoidsCoffrage");
            this.labelUnitePoidsCoffrage.Name = "labelUnitePoidsCoffrage";
            // 
            // labelPoidsCoffrage
            // 
            resources.ApplyResources(this.labelPoidsCoffrage, "labelPoidsCoffrage");
            this.labelPoidsCoffrage.Name = "labelPoidsCoffrage";
            // 
            // textBoxPoidsCoffrage
            // 
            resources.ApplyResources(this.textBoxPoidsCoffrage, "textBoxPoidsCoffrage");
            this.textBoxPoidsCoffrage.Name = "textBoxPoidsCoffrage";
            this.textBoxPoidsCoffrage.TextChanged += new System.EventHandler(this.textBoxPoidsCoffrage_TextChanged);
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
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Name = "label1";
            // 
            // textBoxHauteurDalle
            // 
            resources.ApplyResources(this.textBoxHauteurDalle, "textBoxHauteurDalle");
            this.textBoxHauteurDalle.Name = "textBoxHauteurDalle";
            this.textBoxHauteurDalle.TextChanged += new System.EventHandler(this.textBoxHauteurDalle_TextChanged);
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
            // timerEntraxe
            // 
            this.timerEntraxe.Interval = 500;
            this.timerEntraxe.Tick += new System.EventHandler(this.timerEntraxe_Tick);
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
            // checkBoxMiniTour
            // 
            resources.ApplyResources(this.checkBoxMiniTour, "checkBoxMiniTour");
            this.checkBoxMiniTour.Name = "checkBoxMiniTour";
            this.checkBoxMiniTour.UseVisualStyleBackColor = true;
            this.checkBoxMiniTour.Click += new System.EventHandler(this.checkBoxMiniTour_Click);
            // 
            // UC_CEP_Param
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.checkBoxMiniTour);
            this.Controls.Add(this.lb_AffichNbNiv);
            this.Controls.Add(this.lb_nbNiv);
            this.Controls.Add(this.buttonVerins);
            this.Controls.Add(this.textBoxHauteurDalle);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.groupBoxPoutrelles);
            this.Controls.Add(this.labelHauteurDalle);
            this.Controls.Add(this.labelUniteHauteurDalle);
            this.Controls.Add(this.groupBoxCP);
            this.Controls.Add(this.comboBoxTypeTour);
            this.Controls.Add(this.labelTypeTour);
            this.Controls.Add(this.groupBoxDimCoffrage);
            this.Controls.Add(this.groupBoxCharge);
            this.Name = "UC_CEP_Param";
            this.groupBoxPoutrelles.ResumeLayout(false);
            this.groupBoxPoutrelles.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoPoutrelles)).EndInit();
            this.groupBoxCP.ResumeLayout(false);
            this.groupBoxCP.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCP)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoCP)).EndInit();
            this.groupBoxDimCoffrage.ResumeLayout(false);
            this.groupBoxDimCoffrage.PerformLayout();
            this.groupBoxCharge.ResumeLayout(false);
            this.groupBoxCharge.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoBeton)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.GroupBox groupBoxPoutrelles;
        private System.Windows.Forms.ComboBox comboBoxPPrimaires;
        private System.Windows.Forms.ComboBox comboBoxPSecondaires;
        private System.Windows.Forms.Label labelPSecondaires;
        private System.Windows.Forms.Label labelPPrimaires;
        private System.Windows.Forms.Label labelHauteurDalle;
        private System.Windows.Forms.Label labelUniteHauteurDalle;
        private System.Windows.Forms.GroupBox groupBoxCP;
        private System.Windows.Forms.Label labelCPEpaisseur;
        private System.Windows.Forms.Label labelUniteCPEpaisseur;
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
        private System.Windows.Forms.ComboBox comboBoxNbAppSecondaires;
        private System.Windows.Forms.Button buttonReverseDim;
        private System.Windows.Forms.CheckBox checkBoxAutoPoidsCoff;
        private System.Windows.Forms.Label labelUnitePoidsCoffrage;
        private System.Windows.Forms.Label labelPoidsCoffrage;
        private System.Windows.Forms.TextBox textBoxPoidsCoffrage;
        private System.Windows.Forms.PictureBox pb_infoPoutrelles;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.PictureBox pb_infoCP;
        private TextBoxNum textBoxHauteurDalle;
        private System.Windows.Forms.Timer timerHauteur;
        private System.Windows.Forms.Label labelUniteEntraxe;
        private System.Windows.Forms.Label labelEntraxe;
        private TextBoxNum textBoxEntraxe;
        private System.Windows.Forms.CheckBox checkBoxAutoEntraxe;
        protected Metier.Calcul.GestionPoutrelle bibPoutrelleSecondaire { get; set; }
        protected Metier.Calcul.GestionPoutrelle bibPoutrellePrimaire { get; set; }
        protected Metier.Calcul.BibTour bibTour { get; set; }
        private Noemi.Presentation.TaldaNor.InfoHauteur iHauteur;
        private System.Windows.Forms.Timer timerLongueur;
        private System.Windows.Forms.Timer timerLargeur;
        private System.Windows.Forms.Timer timerEntraxe;
        private System.Windows.Forms.Timer timerEpDalle;
        private System.Windows.Forms.Timer timerChargeExec;
        protected Metier.Calcul.CEP _cep;
        private System.Windows.Forms.Button buttonPoutrelleUtilisateur;
        private System.Windows.Forms.PictureBox pb_infoBeton;
        private TextBoxNum textBoxFleche;
        private System.Windows.Forms.Label labelFleche;
        private System.Windows.Forms.Timer timerFleche;
        public UC_Planchers uC_Planchers1;
        private System.Windows.Forms.Button buttonVerins;
        private System.Windows.Forms.Label lb_AffichNbNiv;
        private System.Windows.Forms.Label lb_nbNiv;
        private System.Windows.Forms.ToolTip toolTipMinMax;
        private System.Windows.Forms.CheckBox checkBoxMiniTour;
        public Metier.om_TaldaNorCalcul omTaldaNor;
        private System.Windows.Forms.Label labelValCPEpaisseur;
        private System.Windows.Forms.PictureBox pictureBoxCP;
    }
}
