namespace Noemi.Presentation
{
    partial class FM_RechercheAffaire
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

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_RechercheAffaire));
            this.labRechercheAffaire = new System.Windows.Forms.Label();
            this.labNumAffaire = new System.Windows.Forms.Label();
            this.labAdresse = new System.Windows.Forms.Label();
            this.labNumDossier = new System.Windows.Forms.Label();
            this.labCodeClient = new System.Windows.Forms.Label();
            this.labDate = new System.Windows.Forms.Label();
            this.buttonRechercher = new System.Windows.Forms.Button();
            this.tbCodeClient = new System.Windows.Forms.TextBox();
            this.tbNumeroDossier = new System.Windows.Forms.TextBox();
            this.tbAdresse = new System.Windows.Forms.TextBox();
            this.tbNumeroAffaire = new System.Windows.Forms.TextBox();
            this.dataGridViewResultats = new System.Windows.Forms.DataGridView();
            this.Ndaffaire = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Chantier = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.AdresseCPVille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Codeclient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Nomduclient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Codenature = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Nature = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Datedecreation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupInfosObligatoires = new System.Windows.Forms.GroupBox();
            this.dt_DateCreation = new System.Windows.Forms.DateTimePicker();
            this.buttonSelectAffaire = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.cbAgence = new System.Windows.Forms.ComboBox();
            this.labSociete = new System.Windows.Forms.Label();
            this.cbSociete = new System.Windows.Forms.ComboBox();
            this.lagAgence = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).BeginInit();
            this.groupInfosObligatoires.SuspendLayout();
            this.SuspendLayout();
            // 
            // labRechercheAffaire
            // 
            resources.ApplyResources(this.labRechercheAffaire, "labRechercheAffaire");
            this.labRechercheAffaire.Name = "labRechercheAffaire";
            // 
            // labNumAffaire
            // 
            resources.ApplyResources(this.labNumAffaire, "labNumAffaire");
            this.labNumAffaire.Name = "labNumAffaire";
            // 
            // labAdresse
            // 
            resources.ApplyResources(this.labAdresse, "labAdresse");
            this.labAdresse.Name = "labAdresse";
            // 
            // labNumDossier
            // 
            resources.ApplyResources(this.labNumDossier, "labNumDossier");
            this.labNumDossier.Name = "labNumDossier";
            // 
            // labCodeClient
            // 
            resources.ApplyResources(this.labCodeClient, "labCodeClient");
            this.labCodeClient.Name = "labCodeClient";
            // 
            // labDate
            // 
            resources.ApplyResources(this.labDate, "labDate");
            this.labDate.Name = "labDate";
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
            // tbCodeClient
            // 
            resources.ApplyResources(this.tbCodeClient, "tbCodeClient");
            this.tbCodeClient.Name = "tbCodeClient";

            // 
            // tbNumeroDossier
            // 
            resources.ApplyResources(this.tbNumeroDossier, "tbNumeroDossier");
            this.tbNumeroDossier.Name = "tbNumeroDossier";
            
            // 
            // tbAdresse
            // 
            resources.ApplyResources(this.tbAdresse, "tbAdresse");
            this.tbAdresse.Name = "tbAdresse";
            
            // 
            // tbNumeroAffaire
            // 
            resources.ApplyResources(this.tbNumeroAffaire, "tbNumeroAffaire");
            this.tbNumeroAffaire.Name = "tbNumeroAffaire";
            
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
            this.Ndaffaire,
            this.Chantier,
            this.AdresseCPVille,
            this.Codeclient,
            this.Nomduclient,
            this.Codenature,
            this.Nature,
            this.Datedecreation});
            
            this.dataGridViewResultats.Name = "dataGridViewResultats";
            this.dataGridViewResultats.ReadOnly = true;
            this.dataGridViewResultats.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewResultats.Click += new System.EventHandler(this.dataGridViewResultats_Click);
            this.dataGridViewResultats.DoubleClick += new System.EventHandler(this.dataGridViewResultats_DoubleClick);
            // 
            // Ndaffaire
            // 
            this.Ndaffaire.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Ndaffaire, "Ndaffaire");
            this.Ndaffaire.Name = "Ndaffaire";
            this.Ndaffaire.ReadOnly = true;
            // 
            // Chantier
            // 
            this.Chantier.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Chantier, "Chantier");
            this.Chantier.Name = "Chantier";
            this.Chantier.ReadOnly = true;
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
            // Nature
            // 
            resources.ApplyResources(this.Nature, "Nature");
            this.Nature.Name = "Nature";
            this.Nature.ReadOnly = true;
            // 
            // Datedecreation
            // 
            this.Datedecreation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.Datedecreation, "Datedecreation");
            this.Datedecreation.Name = "Datedecreation";
            this.Datedecreation.ReadOnly = true;
            // 
            // groupInfosObligatoires
            // 
            resources.ApplyResources(this.groupInfosObligatoires, "groupInfosObligatoires");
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
            // dt_DateCreation
            // 
            resources.ApplyResources(this.dt_DateCreation, "dt_DateCreation");
            this.dt_DateCreation.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dt_DateCreation.Name = "dt_DateCreation";
            // 
            // buttonSelectAffaire
            // 
            resources.ApplyResources(this.buttonSelectAffaire, "buttonSelectAffaire");
            this.buttonSelectAffaire.BackColor = System.Drawing.Color.White;
            this.buttonSelectAffaire.Name = "buttonSelectAffaire";
            this.buttonSelectAffaire.UseVisualStyleBackColor = false;
            this.buttonSelectAffaire.Click += new System.EventHandler(this.buttonSelectAffaire_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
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
            // labSociete
            // 
            resources.ApplyResources(this.labSociete, "labSociete");
            this.labSociete.Name = "labSociete";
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
            // lagAgence
            // 
            resources.ApplyResources(this.lagAgence, "lagAgence");
            this.lagAgence.Name = "lagAgence";
            // 
            // FM_RechercheAffaire
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cbAgence);
            this.Controls.Add(this.lagAgence);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.cbSociete);
            this.Controls.Add(this.buttonSelectAffaire);
            this.Controls.Add(this.labSociete);
            this.Controls.Add(this.groupInfosObligatoires);
            this.Controls.Add(this.dataGridViewResultats);
            this.Controls.Add(this.labRechercheAffaire);
            this.Name = "FM_RechercheAffaire";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FM_RechercheAffaire_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).EndInit();
            this.groupInfosObligatoires.ResumeLayout(false);
            this.groupInfosObligatoires.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label labRechercheAffaire;
        private System.Windows.Forms.Label labNumAffaire;
        private System.Windows.Forms.Label labAdresse;
        private System.Windows.Forms.Label labNumDossier;
        private System.Windows.Forms.Label labCodeClient;
        private System.Windows.Forms.Label labDate;
        private System.Windows.Forms.Button buttonRechercher;
        private System.Windows.Forms.TextBox tbCodeClient;
        private System.Windows.Forms.TextBox tbNumeroDossier;
        private System.Windows.Forms.TextBox tbAdresse;
        private System.Windows.Forms.TextBox tbNumeroAffaire;
        private System.Windows.Forms.GroupBox groupInfosObligatoires;
        private System.Windows.Forms.Button buttonSelectAffaire;
        public System.Windows.Forms.DataGridView dataGridViewResultats;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DateTimePicker dt_DateCreation;
        private System.Windows.Forms.ComboBox cbAgence;
        private System.Windows.Forms.Label labSociete;
        private System.Windows.Forms.ComboBox cbSociete;
        private System.Windows.Forms.Label lagAgence;
        private System.Windows.Forms.DataGridViewTextBoxColumn Ndaffaire;
        private System.Windows.Forms.DataGridViewTextBoxColumn Chantier;
        private System.Windows.Forms.DataGridViewTextBoxColumn AdresseCPVille;
        private System.Windows.Forms.DataGridViewTextBoxColumn Codeclient;
        private System.Windows.Forms.DataGridViewTextBoxColumn Nomduclient;
        private System.Windows.Forms.DataGridViewTextBoxColumn Codenature;
        private System.Windows.Forms.DataGridViewTextBoxColumn Nature;
        private System.Windows.Forms.DataGridViewTextBoxColumn Datedecreation;
    }
}
