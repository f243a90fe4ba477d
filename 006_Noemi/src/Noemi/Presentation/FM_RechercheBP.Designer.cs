namespace Noemi.Presentation
{
    partial class FM_RechercheBP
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_RechercheBP));
            this.labRechercheBP = new System.Windows.Forms.Label();
            this.groupInfosObligatoires = new System.Windows.Forms.GroupBox();
            this.dtp_DateLivraisonMax = new System.Windows.Forms.DateTimePicker();
            this.lb_datelivraisonmax = new System.Windows.Forms.Label();
            this.dtp_DateLivraisonMini = new System.Windows.Forms.DateTimePicker();
            this.lbDateLivraisonMini = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.libTie = new System.Windows.Forms.TextBox();
            this.lab_CodeClient = new System.Windows.Forms.Label();
            this.dt_DateCreation = new System.Windows.Forms.DateTimePicker();
            this.tbNumeroAffaire = new System.Windows.Forms.TextBox();
            this.labNumAffaire = new System.Windows.Forms.Label();
            this.buttonRechercher = new System.Windows.Forms.Button();
            this.labAdresse = new System.Windows.Forms.Label();
            this.tbAdresse = new System.Windows.Forms.TextBox();
            this.labNumDossier = new System.Windows.Forms.Label();
            this.tbNumeroDossier = new System.Windows.Forms.TextBox();
            this.labCodeClient = new System.Windows.Forms.Label();
            this.tbCodeClient = new System.Windows.Forms.TextBox();
            this.labDate = new System.Windows.Forms.Label();
            this.dataGridViewResultats = new System.Windows.Forms.DataGridView();
            this.NdeBP = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.NumAffaire = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.AdresseCPVille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Codeclient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Nomduclient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Codenature = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Datedecreation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cbAgence = new System.Windows.Forms.ComboBox();
            this.lagAgence = new System.Windows.Forms.Label();
            this.cbSociete = new System.Windows.Forms.ComboBox();
            this.labSociete = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.buttonSelectAffaire = new System.Windows.Forms.Button();
            this.groupInfosObligatoires.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).BeginInit();
            this.SuspendLayout();
            // 
            // labRechercheBP
            // 
            resources.ApplyResources(this.labRechercheBP, "labRechercheBP");
            this.labRechercheBP.Name = "labRechercheBP";
            // 
            // groupInfosObligatoires
            // 
            resources.ApplyResources(this.groupInfosObligatoires, "groupInfosObligatoires");
            this.groupInfosObligatoires.Controls.Add(this.dtp_DateLivraisonMax);
            this.groupInfosObligatoires.Controls.Add(this.lb_datelivraisonmax);
            this.groupInfosObligatoires.Controls.Add(this.dtp_DateLivraisonMini);
            this.groupInfosObligatoires.Controls.Add(this.lbDateLivraisonMini);
            this.groupInfosObligatoires.Controls.Add(this.label2);
            this.groupInfosObligatoires.Controls.Add(this.libTie);
            this.groupInfosObligatoires.Controls.Add(this.lab_CodeClient);
            this.groupInfosObligatoires.Controls.Add(this.dt_DateCreation);
            this.groupInfosObligatoires.Controls.Add(this.tbNumeroAffaire);
            this.groupInfosObligatoires.Controls.Add(this.labNumAffaire);
            this.groupInfosObligatoires.Controls.Add(this.buttonRechercher);
            this.groupInfosObligatoires.Controls.Add(this.labAdresse);
            this.groupInfosObligatoires.Controls.Add(this.tbAdresse);
            this.groupInfosObligatoires.Controls.Add(this.labNumDossier);
            this.groupInfosObligatoires.Controls.Add(this.tbNumeroDossier);
            this.groupInfosObligatoires.Controls.Add(this.labCodeClient);
            this.groupInfosObligatoires.Controls.Add(this.tbCodeClient);
            this.groupInfosObligatoires.Controls.Add(this.labDate);
            this.groupInfosObligatoires.Name = "groupInfosObligatoires";
            this.groupInfosObligatoires.TabStop = false;
            // 
            // dtp_DateLivraisonMax
            // 
            resources.ApplyResources(this.dtp_DateLivraisonMax, "dtp_DateLivraisonMax");
            this.dtp_DateLivraisonMax.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtp_DateLivraisonMax.Name = "dtp_DateLivraisonMax";
            this.dtp_DateLivraisonMax.Value = new System.DateTime(2024, 11, 8, 9, 21, 48, 0);
            // 
            // lb_datelivraisonmax
            // 
            resources.ApplyResources(this.lb_datelivraisonmax, "lb_datelivraisonmax");
            this.lb_datelivraisonmax.Name = "lb_datelivraisonmax";
            // 
            // dtp_DateLivraisonMini
            // 
            resources.ApplyResources(this.dtp_DateLivraisonMini, "dtp_DateLivraisonMini");
            this.dtp_DateLivraisonMini.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtp_DateLivraisonMini.Name = "dtp_DateLivraisonMini";
            this.dtp_DateLivraisonMini.Value = new System.DateTime(2024, 11, 8, 9, 21, 48, 0);
            // 
            // lbDateLivraisonMini
            // 
            resources.ApplyResources(this.lbDateLivraisonMini, "lbDateLivraisonMini");
            this.lbDateLivraisonMini.Name = "lbDateLivraisonMini";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // libTie
            // 
            resources.ApplyResources(this.libTie, "libTie");
            this.libTie.Name = "libTie";
            // 
            // lab_CodeClient
            // 
            resources.ApplyResources(this.lab_CodeClient, "lab_CodeClient");
            this.lab_CodeClient.Name = "lab_CodeClient";
            // 
            // dt_DateCreation
            // 
            resources.ApplyResources(this.dt_DateCreation, "dt_DateCreation");
            this.dt_DateCreation.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dt_DateCreation.Name = "dt_DateCreation";
            // 
            // tbNumeroAffaire
            // 
            resources.ApplyResources(this.tbNumeroAffaire, "tbNumeroAffaire");
            this.tbNumeroAffaire.Name = "tbNumeroAffaire";
            // 
            // labNumAffaire
            // 
            resources.ApplyResources(this.labNumAffaire, "labNumAffaire");
            this.labNumAffaire.Name = "labNumAffaire";
            // 
            // buttonRechercher
            // 
            resources.ApplyResources(this.buttonRechercher, "buttonRechercher");
            this.buttonRechercher.BackColor = System.Drawing.Color.White;
            this.buttonRechercher.Image = global::Noemi.Properties.Resources.loupe;
            this.buttonRechercher.Name = "buttonRechercher";
            this.buttonRechercher.UseVisualStyleBackColor = false;
            this.buttonRechercher.Click += new System.EventHandler(this.buttonRechercher_Click);
            // 
            // labAdresse
            // 
            resources.ApplyResources(this.labAdresse, "labAdresse");
            this.labAdresse.Name = "labAdresse";
            // 
            // tbAdresse
            // 
            resources.ApplyResources(this.tbAdresse, "tbAdresse");
            this.tbAdresse.Name = "tbAdresse";
            // 
            // labNumDossier
            // 
            resources.ApplyResources(this.labNumDossier, "labNumDossier");
            this.labNumDossier.Name = "labNumDossier";
            // 
            // tbNumeroDossier
            // 
            resources.ApplyResources(this.tbNumeroDossier, "tbNumeroDossier");
            this.tbNumeroDossier.Name = "tbNumeroDossier";
            // 
            // labCodeClient
            // 
            resources.ApplyResources(this.labCodeClient, "labCodeClient");
            this.labCodeClient.Name = "labCodeClient";
            // 
            // tbCodeClient
            // 
            resources.ApplyResources(this.tbCodeClient, "tbCodeClient");
            this.tbCodeClient.Name = "tbCodeClient";
            // 
            // labDate
            // 
            resources.ApplyResources(this.labDate, "labDate");
            this.labDate.Name = "labDate";
            // 
            // dataGridViewResultats
            // 
            resources.ApplyResources(this.dataGridViewResultats, "dataGridViewResultats");
            this.dataGridViewResultats.AllowUserToAddRows = false;
            this.dataGridViewResultats.AllowUserToDeleteRows = false;
            this.dataGridViewResultats.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewResultats.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewResultats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewResultats.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.NdeBP,
            this.NumAffaire,
            this.AdresseCPVille,
            this.Codeclient,
            this.Nomduclient,
            this.Codenature,
            this.Datedecreation});
            this.dataGridViewResultats.Name = "dataGridViewResultats";
            this.dataGridViewResultats.ReadOnly = true;
            this.dataGridViewResultats.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewResultats.DoubleClick += new System.EventHandler(this.dataGridViewResultats_DoubleClick);
            // 
            // NdeBP
            // 
            this.NdeBP.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.NdeBP, "NdeBP");
            this.NdeBP.Name = "NdeBP";
            this.NdeBP.ReadOnly = true;
            // 
            // NumAffaire
            // 
            this.NumAffaire.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.NumAffaire, "NumAffaire");
            this.NumAffaire.Name = "NumAffaire";
            this.NumAffaire.ReadOnly = true;
            // 
            // AdresseCPVille
            // 
            this.AdresseCPVille.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.AdresseCPVille, "AdresseCPVille");
            this.AdresseCPVille.Name = "AdresseCPVille";
            this.AdresseCPVille.ReadOnly = true;
            // 
            // Codeclient
            // 
            this.Codeclient.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Codeclient, "Codeclient");
            this.Codeclient.Name = "Codeclient";
            this.Codeclient.ReadOnly = true;
            // 
            // Nomduclient
            // 
            this.Nomduclient.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Nomduclient, "Nomduclient");
            this.Nomduclient.Name = "Nomduclient";
            this.Nomduclient.ReadOnly = true;
            // 
            // Codenature
            // 
            this.Codenature.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Codenature, "Codenature");
            this.Codenature.Name = "Codenature";
            this.Codenature.ReadOnly = true;
            // 
            // Datedecreation
            // 
            this.Datedecreation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Datedecreation, "Datedecreation");
            this.Datedecreation.Name = "Datedecreation";
            this.Datedecreation.ReadOnly = true;
            // 
            // cbAgence
            // 
            resources.ApplyResources(this.cbAgence, "cbAgence");
            this.cbAgence.BackColor = System.Drawing.Color.White;
            this.cbAgence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAgence.DropDownWidth = 250;
            this.cbAgence.FormattingEnabled = true;
            this.cbAgence.Name = "cbAgence";
            // 
            // lagAgence
            // 
            resources.ApplyResources(this.lagAgence, "lagAgence");
            this.lagAgence.Name = "lagAgence";
            // 
            // cbSociete
            // 
            resources.ApplyResources(this.cbSociete, "cbSociete");
            this.cbSociete.BackColor = System.Drawing.Color.White;
            this.cbSociete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbSociete.DropDownWidth = 250;
            this.cbSociete.FormattingEnabled = true;
            this.cbSociete.Name = "cbSociete";
            this.cbSociete.SelectedIndexChanged += new System.EventHandler(this.cbSociete_SelectedIndexChanged);
            // 
            // labSociete
            // 
            resources.ApplyResources(this.labSociete, "labSociete");
            this.labSociete.Name = "labSociete";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // buttonSelectAffaire
            // 
            resources.ApplyResources(this.buttonSelectAffaire, "buttonSelectAffaire");
            this.buttonSelectAffaire.BackColor = System.Drawing.Color.White;
            this.buttonSelectAffaire.Name = "buttonSelectAffaire";
            this.buttonSelectAffaire.UseVisualStyleBackColor = false;
            this.buttonSelectAffaire.Click += new System.EventHandler(this.buttonSelectAffaire_Click);
            // 
            // FM_RechercheBP
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.label1);
            this.Controls.Add(this.buttonSelectAffaire);
            this.Controls.Add(this.cbAgence);
            this.Controls.Add(this.lagAgence);
            this.Controls.Add(this.cbSociete);
            this.Controls.Add(this.labSociete);
            this.Controls.Add(this.dataGridViewResultats);
            this.Controls.Add(this.groupInfosObligatoires);
            this.Controls.Add(this.labRechercheBP);
            this.Name = "FM_RechercheBP";
            this.groupInfosObligatoires.ResumeLayout(false);
            this.groupInfosObligatoires.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label labRechercheBP;
        private System.Windows.Forms.GroupBox groupInfosObligatoires;
        private System.Windows.Forms.DateTimePicker dt_DateCreation;
        private System.Windows.Forms.TextBox tbNumeroAffaire;
        private System.Windows.Forms.Label labNumAffaire;
        private System.Windows.Forms.Button buttonRechercher;
        private System.Windows.Forms.Label labAdresse;
        private System.Windows.Forms.TextBox tbAdresse;
        private System.Windows.Forms.Label labCodeClient;
        private System.Windows.Forms.TextBox tbCodeClient;
        private System.Windows.Forms.Label labDate;
        public System.Windows.Forms.DataGridView dataGridViewResultats;
        private System.Windows.Forms.Label lab_CodeClient;
        private System.Windows.Forms.ComboBox cbAgence;
        private System.Windows.Forms.Label lagAgence;
        private System.Windows.Forms.ComboBox cbSociete;
        private System.Windows.Forms.Label labSociete;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button buttonSelectAffaire;
        private System.Windows.Forms.Label labNumDossier;
        private System.Windows.Forms.TextBox tbNumeroDossier;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox libTie;
        private System.Windows.Forms.DateTimePicker dtp_DateLivraisonMini;
        private System.Windows.Forms.Label lbDateLivraisonMini;
        private System.Windows.Forms.DateTimePicker dtp_DateLivraisonMax;
        private System.Windows.Forms.Label lb_datelivraisonmax;
        private System.Windows.Forms.DataGridViewTextBoxColumn NdeBP;
        private System.Windows.Forms.DataGridViewTextBoxColumn NumAffaire;
        private System.Windows.Forms.DataGridViewTextBoxColumn AdresseCPVille;
        private System.Windows.Forms.DataGridViewTextBoxColumn Codeclient;
        private System.Windows.Forms.DataGridViewTextBoxColumn Nomduclient;
        private System.Windows.Forms.DataGridViewTextBoxColumn Codenature;
        private System.Windows.Forms.DataGridViewTextBoxColumn Datedecreation;
    }
}
