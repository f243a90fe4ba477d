namespace Noemi.Presentation
{
    partial class FM_RotationStock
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
            if( disposing && (components != null) ) {
                components.Dispose();
            }
            base.Dispose( disposing );
        }
        
        #region Code généré par le Concepteur Windows Form
        
        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_RotationStock));
            this.groupBoxFiltres = new System.Windows.Forms.GroupBox();
            this.rbTaux = new System.Windows.Forms.RadioButton();
            this.rbStock = new System.Windows.Forms.RadioButton();
            this.groupBoxInfos = new System.Windows.Forms.GroupBox();
            this.labelAgencesSelectionnees = new System.Windows.Forms.Label();
            this.dataGridViewAgencesSelectionnees = new System.Windows.Forms.DataGridView();
            this.Magasin = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.buttonSuppAgence = new System.Windows.Forms.Button();
            this.buttonAjoutAgence = new System.Windows.Forms.Button();
            this.cbAgence = new System.Windows.Forms.ComboBox();
            this.lagAgence = new System.Windows.Forms.Label();
            this.cbSociete = new System.Windows.Forms.ComboBox();
            this.labSociete = new System.Windows.Forms.Label();
            this.buttonRecherche = new System.Windows.Forms.Button();
            this.labelTitre = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.labelPourcentageRouge = new System.Windows.Forms.Label();
            this.labelRouge = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lab_datepicker = new System.Windows.Forms.Label();
            this.dtp_DateStock = new System.Windows.Forms.DateTimePicker();
            this.checkBoxStockVente = new System.Windows.Forms.CheckBox();
            this.checkBoxTousMagasins = new System.Windows.Forms.CheckBox();
            this.checkBoxRepa = new System.Windows.Forms.CheckBox();
            this.checkBoxHs = new System.Windows.Forms.CheckBox();
            this.dgvRotation = new Noemi.Presentation.DoubleBufferedDataGridView();
            this.groupBoxFiltres.SuspendLayout();
            this.groupBoxInfos.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewAgencesSelectionnees)).BeginInit();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvRotation)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBoxFiltres
            // 
            resources.ApplyResources(this.groupBoxFiltres, "groupBoxFiltres");
            this.groupBoxFiltres.Controls.Add(this.rbTaux);
            this.groupBoxFiltres.Controls.Add(this.rbStock);
            this.groupBoxFiltres.Name = "groupBoxFiltres";
            this.groupBoxFiltres.TabStop = false;
            // 
            // rbTaux
            // 
            resources.ApplyResources(this.rbTaux, "rbTaux");
            this.rbTaux.Name = "rbTaux";
            this.rbTaux.TabStop = true;
            this.rbTaux.UseVisualStyleBackColor = true;
            this.rbTaux.CheckedChanged += new System.EventHandler(this.rbTaux_CheckedChanged);
            // 
            // rbStock
            // 
            resources.ApplyResources(this.rbStock, "rbStock");
            this.rbStock.Name = "rbStock";
            this.rbStock.TabStop = true;
            this.rbStock.UseVisualStyleBackColor = true;
            this.rbStock.CheckedChanged += new System.EventHandler(this.rbStock_CheckedChanged);
            // 
            // groupBoxInfos
            // 
            resources.ApplyResources(this.groupBoxInfos, "groupBoxInfos");
            this.groupBoxInfos.Controls.Add(this.labelAgencesSelectionnees);
            this.groupBoxInfos.Controls.Add(this.dataGridViewAgencesSelectionnees);
            this.groupBoxInfos.Controls.Add(this.buttonSuppAgence);
            this.groupBoxInfos.Controls.Add(this.buttonAjoutAgence);
            this.groupBoxInfos.Controls.Add(this.cbAgence);
            this.groupBoxInfos.Controls.Add(this.lagAgence);
            this.groupBoxInfos.Controls.Add(this.cbSociete);
            this.groupBoxInfos.Controls.Add(this.labSociete);
            this.groupBoxInfos.Name = "groupBoxInfos";
            this.groupBoxInfos.TabStop = false;
            // 
            // labelAgencesSelectionnees
            // 
            resources.ApplyResources(this.labelAgencesSelectionnees, "labelAgencesSelectionnees");
            this.labelAgencesSelectionnees.Name = "labelAgencesSelectionnees";
            // 
            // dataGridViewAgencesSelectionnees
            // 
            this.dataGridViewAgencesSelectionnees.AllowUserToAddRows = false;
            this.dataGridViewAgencesSelectionnees.AllowUserToDeleteRows = false;
            this.dataGridViewAgencesSelectionnees.AllowUserToResizeColumns = false;
            this.dataGridViewAgencesSelectionnees.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dataGridViewAgencesSelectionnees, "dataGridViewAgencesSelectionnees");
            this.dataGridViewAgencesSelectionnees.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewAgencesSelectionnees.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewAgencesSelectionnees.ColumnHeadersVisible = false;
            this.dataGridViewAgencesSelectionnees.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Magasin});
            this.dataGridViewAgencesSelectionnees.GridColor = System.Drawing.Color.White;
            this.dataGridViewAgencesSelectionnees.MultiSelect = false;
            this.dataGridViewAgencesSelectionnees.Name = "dataGridViewAgencesSelectionnees";
            this.dataGridViewAgencesSelectionnees.ReadOnly = true;
            this.dataGridViewAgencesSelectionnees.RowHeadersVisible = false;
            this.dataGridViewAgencesSelectionnees.RowTemplate.Height = 33;
            this.dataGridViewAgencesSelectionnees.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // Magasin
            // 
            this.Magasin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            resources.ApplyResources(this.Magasin, "Magasin");
            this.Magasin.Name = "Magasin";
            this.Magasin.ReadOnly = true;
            this.Magasin.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // buttonSuppAgence
            // 
            this.buttonSuppAgence.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonSuppAgence, "buttonSuppAgence");
            this.buttonSuppAgence.Image = global::Noemi.Properties.Resources.moins;
            this.buttonSuppAgence.Name = "buttonSuppAgence";
            this.buttonSuppAgence.UseVisualStyleBackColor = false;
            this.buttonSuppAgence.Click += new System.EventHandler(this.buttonSuppAgence_Click);
            // 
            // buttonAjoutAgence
            // 
            this.buttonAjoutAgence.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonAjoutAgence, "buttonAjoutAgence");
            this.buttonAjoutAgence.Image = global::Noemi.Properties.Resources.plus;
            this.buttonAjoutAgence.Name = "buttonAjoutAgence";
            this.buttonAjoutAgence.UseVisualStyleBackColor = false;
            this.buttonAjoutAgence.Click += new System.EventHandler(this.buttonAjoutAgence_Click);
            // 
            // cbAgence
            // 
            resources.ApplyResources(this.cbAgence, "cbAgence");
            this.cbAgence.BackColor = System.Drawing.Color.White;
            this.cbAgence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAgence.DropDownWidth = 250;
            this.cbAgence.FormattingEnabled = true;
            this.cbAgence.Name = "cbAgence";
            this.cbAgence.SelectedValueChanged += new System.EventHandler(this.cbAgence_SelectedValueChanged);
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
            this.cbSociete.SelectedValueChanged += new System.EventHandler(this.cbSociete_SelectedValueChanged);
            // 
            // labSociete
            // 
            resources.ApplyResources(this.labSociete, "labSociete");
            this.labSociete.Name = "labSociete";
            // 
            // buttonRecherche
            // 
            resources.ApplyResources(this.buttonRecherche, "buttonRecherche");
            this.buttonRecherche.BackColor = System.Drawing.Color.White;
            this.buttonRecherche.Image = global::Noemi.Properties.Resources.loupe;
            this.buttonRecherche.Name = "buttonRecherche";
            this.buttonRecherche.UseVisualStyleBackColor = false;
            this.buttonRecherche.Click += new System.EventHandler(this.buttonRecherche_Click);
            // 
            // labelTitre
            // 
            resources.ApplyResources(this.labelTitre, "labelTitre");
            this.labelTitre.Name = "labelTitre";
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // labelPourcentageRouge
            // 
            resources.ApplyResources(this.labelPourcentageRouge, "labelPourcentageRouge");
            this.labelPourcentageRouge.Name = "labelPourcentageRouge";
            // 
            // labelRouge
            // 
            resources.ApplyResources(this.labelRouge, "labelRouge");
            this.labelRouge.BackColor = System.Drawing.Color.LightCoral;
            this.labelRouge.Name = "labelRouge";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.lab_datepicker);
            this.groupBox1.Controls.Add(this.dtp_DateStock);
            this.groupBox1.Controls.Add(this.checkBoxStockVente);
            this.groupBox1.Controls.Add(this.checkBoxTousMagasins);
            this.groupBox1.Controls.Add(this.checkBoxRepa);
            this.groupBox1.Controls.Add(this.checkBoxHs);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // lab_datepicker
            // 
            resources.ApplyResources(this.lab_datepicker, "lab_datepicker");
            this.lab_datepicker.Name = "lab_datepicker";
            // 
            // dtp_DateStock
            // 
            resources.ApplyResources(this.dtp_DateStock, "dtp_DateStock");
            this.dtp_DateStock.MaxDate = new System.DateTime(2024, 11, 5, 0, 0, 0, 0);
            this.dtp_DateStock.Name = "dtp_DateStock";
            this.dtp_DateStock.Value = new System.DateTime(2024, 11, 5, 0, 0, 0, 0);
            this.dtp_DateStock.ValueChanged += new System.EventHandler(this.dtp_DateStock_ValueChanged);
            // 
            // checkBoxStockVente
            // 
            resources.ApplyResources(this.checkBoxStockVente, "checkBoxStockVente");
            this.checkBoxStockVente.Name = "checkBoxStockVente";
            this.checkBoxStockVente.UseVisualStyleBackColor = true;
            this.checkBoxStockVente.CheckedChanged += new System.EventHandler(this.checkBoxStockVente_CheckedChanged);
            // 
            // checkBoxTousMagasins
            // 
            resources.ApplyResources(this.checkBoxTousMagasins, "checkBoxTousMagasins");
            this.checkBoxTousMagasins.Name = "checkBoxTousMagasins";
            this.checkBoxTousMagasins.UseVisualStyleBackColor = true;
            this.checkBoxTousMagasins.CheckedChanged += new System.EventHandler(this.checkBoxTousMagasins_CheckedChanged);
            // 
            // checkBoxRepa
            // 
            resources.ApplyResources(this.checkBoxRepa, "checkBoxRepa");
            this.checkBoxRepa.Name = "checkBoxRepa";
            this.checkBoxRepa.UseVisualStyleBackColor = true;
            this.checkBoxRepa.CheckedChanged += new System.EventHandler(this.checkBoxRepa_CheckedChanged);
            // 
            // checkBoxHs
            // 
            resources.ApplyResources(this.checkBoxHs, "checkBoxHs");
            this.checkBoxHs.Name = "checkBoxHs";
            this.checkBoxHs.UseVisualStyleBackColor = true;
            this.checkBoxHs.CheckedChanged += new System.EventHandler(this.checkBoxHs_CheckedChanged);
            // 
            // dgvRotation
            // 
            this.dgvRotation.AllowUserToAddRows = false;
            resources.ApplyResources(this.dgvRotation, "dgvRotation");
            this.dgvRotation.BackgroundColor = System.Drawing.Color.White;
            this.dgvRotation.Name = "dgvRotation";
            this.dgvRotation.Resize += new System.EventHandler(this.dgvRotation_Resize);
            // 
            // FM_RotationStock
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.labelPourcentageRouge);
            this.Controls.Add(this.labelRouge);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.labelTitre);
            this.Controls.Add(this.buttonRecherche);
            this.Controls.Add(this.groupBoxInfos);
            this.Controls.Add(this.groupBoxFiltres);
            this.Controls.Add(this.dgvRotation);
            this.Name = "FM_RotationStock";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.groupBoxFiltres.ResumeLayout(false);
            this.groupBoxFiltres.PerformLayout();
            this.groupBoxInfos.ResumeLayout(false);
            this.groupBoxInfos.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewAgencesSelectionnees)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvRotation)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        private System.Windows.Forms.GroupBox groupBoxFiltres;
        private System.Windows.Forms.RadioButton rbTaux;
        private System.Windows.Forms.RadioButton rbStock;
        private System.Windows.Forms.GroupBox groupBoxInfos;
        private System.Windows.Forms.Label labelAgencesSelectionnees;
        private System.Windows.Forms.DataGridView dataGridViewAgencesSelectionnees;
        private System.Windows.Forms.DataGridViewTextBoxColumn Magasin;
        private System.Windows.Forms.Button buttonSuppAgence;
        private System.Windows.Forms.Button buttonAjoutAgence;
        private System.Windows.Forms.ComboBox cbAgence;
        private System.Windows.Forms.Label lagAgence;
        private System.Windows.Forms.ComboBox cbSociete;
        private System.Windows.Forms.Label labSociete;
        private System.Windows.Forms.Button buttonRecherche;
        private System.Windows.Forms.Label labelTitre;
        private System.Windows.Forms.Button bt_Annuler;
        private System.Windows.Forms.Label labelPourcentageRouge;
        private System.Windows.Forms.Label labelRouge;
        private DoubleBufferedDataGridView dgvRotation;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.CheckBox checkBoxTousMagasins;
        private System.Windows.Forms.CheckBox checkBoxRepa;
        private System.Windows.Forms.CheckBox checkBoxHs;
        private System.Windows.Forms.CheckBox checkBoxStockVente;
        private System.Windows.Forms.DateTimePicker dtp_DateStock;
        private System.Windows.Forms.Label lab_datepicker;
    }
}
