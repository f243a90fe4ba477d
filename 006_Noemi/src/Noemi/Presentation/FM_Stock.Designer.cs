namespace Noemi.Presentation
{
    partial class FM_Stock
    {
        private System.ComponentModel.IContainer components;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Stock));
            this.cbSociete = new System.Windows.Forms.ComboBox();
            this.cbAgence = new System.Windows.Forms.ComboBox();
            this.labSociete = new System.Windows.Forms.Label();
            this.lagAgence = new System.Windows.Forms.Label();
            this.labMagasin = new System.Windows.Forms.Label();
            this.cbMagasin = new System.Windows.Forms.ComboBox();
            this.labelVert = new System.Windows.Forms.Label();
            this.labelOrange = new System.Windows.Forms.Label();
            this.labelRouge = new System.Windows.Forms.Label();
            this.groupBoxLegende = new System.Windows.Forms.GroupBox();
            this.labelPourcentageVert = new System.Windows.Forms.Label();
            this.labelPourcentageRouge = new System.Windows.Forms.Label();
            this.labelPourcentageOrange = new System.Windows.Forms.Label();
            this.labelTitreLegende = new System.Windows.Forms.Label();
            this.labelTitre = new System.Windows.Forms.Label();
            this.groupBoxInfos = new System.Windows.Forms.GroupBox();
            this.labelMagasinsSelectionnes = new System.Windows.Forms.Label();
            this.dataGridViewMagasinsSelectionnes = new System.Windows.Forms.DataGridView();
            this.Magasin = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.buttonSuppMagasin = new System.Windows.Forms.Button();
            this.buttonAjoutMagasin = new System.Windows.Forms.Button();
            this.radioButtonVente = new System.Windows.Forms.RadioButton();
            this.radioButtonLocation = new System.Windows.Forms.RadioButton();
            this.buttonRecherche = new System.Windows.Forms.Button();
            this.buttonExport = new System.Windows.Forms.Button();
            this.groupBoxFiltres = new System.Windows.Forms.GroupBox();
            this.dtp_DateStock = new System.Windows.Forms.DateTimePicker();
            this.lab_Datepicker = new System.Windows.Forms.Label();
            this.radioButtonLocChan = new System.Windows.Forms.RadioButton();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.dataGridViewResultats = new DoubleBufferedDataGridView();
            this.CodeArticle = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Libellé = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.NOEMI = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.QuantiteLocation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.QuantiteChantier = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.QuantiteVente = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupBoxLegende.SuspendLayout();
            this.groupBoxInfos.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewMagasinsSelectionnes)).BeginInit();
            this.groupBoxFiltres.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).BeginInit();
            this.SuspendLayout();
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
            // labSociete
            // 
            resources.ApplyResources(this.labSociete, "labSociete");
            this.labSociete.Name = "labSociete";
            // 
            // lagAgence
            // 
            resources.ApplyResources(this.lagAgence, "lagAgence");
            this.lagAgence.Name = "lagAgence";
            // 
            // labMagasin
            // 
            resources.ApplyResources(this.labMagasin, "labMagasin");
            this.labMagasin.Name = "labMagasin";
            // 
            // cbMagasin
            // 
            resources.ApplyResources(this.cbMagasin, "cbMagasin");
            this.cbMagasin.BackColor = System.Drawing.Color.White;
            this.cbMagasin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbMagasin.DropDownWidth = 250;
            this.cbMagasin.FormattingEnabled = true;
            this.cbMagasin.Name = "cbMagasin";
            this.cbMagasin.SelectedValueChanged += new System.EventHandler(this.cbMagasin_SelectedValueChanged);
            // 
            // labelVert
            // 
            this.labelVert.BackColor = System.Drawing.Color.LightGreen;
            resources.ApplyResources(this.labelVert, "labelVert");
            this.labelVert.Name = "labelVert";
            // 
            // labelOrange
            // 
            this.labelOrange.BackColor = System.Drawing.Color.Khaki;
            resources.ApplyResources(this.labelOrange, "labelOrange");
            this.labelOrange.Name = "labelOrange";
            // 
            // labelRouge
            // 
            this.labelRouge.BackColor = System.Drawing.Color.LightCoral;
            resources.ApplyResources(this.labelRouge, "labelRouge");
            this.labelRouge.Name = "labelRouge";
            // 
            // groupBoxLegende
            // 
            resources.ApplyResources(this.groupBoxLegende, "groupBoxLegende");
            this.groupBoxLegende.Controls.Add(this.labelPourcentageVert);
            this.groupBoxLegende.Controls.Add(this.labelVert);
            this.groupBoxLegende.Controls.Add(this.labelPourcentageRouge);
            this.groupBoxLegende.Controls.Add(this.labelPourcentageOrange);
            this.groupBoxLegende.Controls.Add(this.labelTitreLegende);
            this.groupBoxLegende.Controls.Add(this.labelRouge);
            this.groupBoxLegende.Controls.Add(this.labelOrange);
            this.groupBoxLegende.Name = "groupBoxLegende";
            this.groupBoxLegende.TabStop = false;
            // 
            // labelPourcentageVert
            // 
            resources.ApplyResources(this.labelPourcentageVert, "labelPourcentageVert");
            this.labelPourcentageVert.Name = "labelPourcentageVert";
            // 
            // labelPourcentageRouge
            // 
            resources.ApplyResources(this.labelPourcentageRouge, "labelPourcentageRouge");
            this.labelPourcentageRouge.Name = "labelPourcentageRouge";
            // 
            // labelPourcentageOrange
            // 
            resources.ApplyResources(this.labelPourcentageOrange, "labelPourcentageOrange");
            this.labelPourcentageOrange.Name = "labelPourcentageOrange";
            // 
            // labelTitreLegende
            // 
            resources.ApplyResources(this.labelTitreLegende, "labelTitreLegende");
            this.labelTitreLegende.Name = "labelTitreLegende";
            // 
            // labelTitre
            // 
            resources.ApplyResources(this.labelTitre, "labelTitre");
            this.labelTitre.Name = "labelTitre";
            // 
            // groupBoxInfos
            // 
            resources.ApplyResources(this.groupBoxInfos, "groupBoxInfos");
            this.groupBoxInfos.Controls.Add(this.labelMagasinsSelectionnes);
            this.groupBoxInfos.Controls.Add(this.dataGridViewMagasinsSelectionnes);
            this.groupBoxInfos.Controls.Add(this.buttonSuppMagasin);
            this.groupBoxInfos.Controls.Add(this.cbAgence);
            this.groupBoxInfos.Controls.Add(this.lagAgence);
            this.groupBoxInfos.Controls.Add(this.cbSociete);
            this.groupBoxInfos.Controls.Add(this.labSociete);
            this.groupBoxInfos.Controls.Add(this.buttonAjoutMagasin);
            this.groupBoxInfos.Controls.Add(this.cbMagasin);
            this.groupBoxInfos.Controls.Add(this.labMagasin);
            this.groupBoxInfos.Name = "groupBoxInfos";
            this.groupBoxInfos.TabStop = false;
            // 
            // labelMagasinsSelectionnes
            // 
            resources.ApplyResources(this.labelMagasinsSelectionnes, "labelMagasinsSelectionnes");
            this.labelMagasinsSelectionnes.Name = "labelMagasinsSelectionnes";
            // 
            // dataGridViewMagasinsSelectionnes
            // 
            this.dataGridViewMagasinsSelectionnes.AllowUserToAddRows = false;
            this.dataGridViewMagasinsSelectionnes.AllowUserToDeleteRows = false;
            this.dataGridViewMagasinsSelectionnes.AllowUserToResizeColumns = false;
            this.dataGridViewMagasinsSelectionnes.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dataGridViewMagasinsSelectionnes, "dataGridViewMagasinsSelectionnes");
            this.dataGridViewMagasinsSelectionnes.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewMagasinsSelectionnes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewMagasinsSelectionnes.ColumnHeadersVisible = false;
            this.dataGridViewMagasinsSelectionnes.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Magasin});
            this.dataGridViewMagasinsSelectionnes.GridColor = System.Drawing.Color.White;
            this.dataGridViewMagasinsSelectionnes.MultiSelect = false;
            this.dataGridViewMagasinsSelectionnes.Name = "dataGridViewMagasinsSelectionnes";
            this.dataGridViewMagasinsSelectionnes.ReadOnly = true;
            this.dataGridViewMagasinsSelectionnes.RowHeadersVisible = false;
            this.dataGridViewMagasinsSelectionnes.RowTemplate.Height = 33;
            this.dataGridViewMagasinsSelectionnes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // Magasin
            // 
            this.Magasin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            resources.ApplyResources(this.Magasin, "Magasin");
            this.Magasin.Name = "Magasin";
            this.Magasin.ReadOnly = true;
            this.Magasin.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // buttonSuppMagasin
            // 
            this.buttonSuppMagasin.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonSuppMagasin, "buttonSuppMagasin");
            this.buttonSuppMagasin.Image = global::Noemi.Properties.Resources.moins;
            this.buttonSuppMagasin.Name = "buttonSuppMagasin";
            this.buttonSuppMagasin.UseVisualStyleBackColor = false;
            this.buttonSuppMagasin.Click += new System.EventHandler(this.buttonSuppMagasin_Click);
            // 
            // buttonAjoutMagasin
            // 
            this.buttonAjoutMagasin.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonAjoutMagasin, "buttonAjoutMagasin");
            this.buttonAjoutMagasin.Image = global::Noemi.Properties.Resources.plus;
            this.buttonAjoutMagasin.Name = "buttonAjoutMagasin";
            this.buttonAjoutMagasin.UseVisualStyleBackColor = false;
            this.buttonAjoutMagasin.Click += new System.EventHandler(this.buttonAjoutMagasin_Click);
            // 
            // radioButtonVente
            // 
            resources.ApplyResources(this.radioButtonVente, "radioButtonVente");
            this.radioButtonVente.Name = "radioButtonVente";
            this.radioButtonVente.TabStop = true;
            this.radioButtonVente.UseVisualStyleBackColor = true;
            this.radioButtonVente.Click += new System.EventHandler(this.radioButtonVente_Click);
            // 
            // radioButtonLocation
            // 
            resources.ApplyResources(this.radioButtonLocation, "radioButtonLocation");
            this.radioButtonLocation.Name = "radioButtonLocation";
            this.radioButtonLocation.TabStop = true;
            this.radioButtonLocation.UseVisualStyleBackColor = true;
            this.radioButtonLocation.Click += new System.EventHandler(this.radioButtonLocation_Click);
            // 
            // buttonRecherche
            // 
            resources.ApplyResources(this.buttonRecherche, "buttonRecherche");
            this.buttonRecherche.BackColor = System.Drawing.Color.White;
            this.buttonRecherche.Image = global::Noemi.Properties.Resources.loupe;
            this.buttonRecherche.Name = "buttonRecherche";
            this.buttonRecherche.TabStop = false;
            this.buttonRecherche.UseVisualStyleBackColor = false;
            this.buttonRecherche.Click += new System.EventHandler(this.buttonRecherche_Click);
            // 
            // buttonExport
            // 
            resources.ApplyResources(this.buttonExport, "buttonExport");
            this.buttonExport.BackColor = System.Drawing.Color.White;
            this.buttonExport.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.buttonExport.Name = "buttonExport";
            this.buttonExport.TabStop = false;
            this.buttonExport.UseVisualStyleBackColor = false;
            this.buttonExport.Click += new System.EventHandler(this.buttonExport_Click);
            // 
            // groupBoxFiltres
            // 
            resources.ApplyResources(this.groupBoxFiltres, "groupBoxFiltres");
            this.groupBoxFiltres.Controls.Add(this.dtp_DateStock);
            this.groupBoxFiltres.Controls.Add(this.lab_Datepicker);
            this.groupBoxFiltres.Controls.Add(this.radioButtonLocChan);
            this.groupBoxFiltres.Controls.Add(this.radioButtonLocation);
            this.groupBoxFiltres.Controls.Add(this.radioButtonVente);
            this.groupBoxFiltres.Name = "groupBoxFiltres";
            this.groupBoxFiltres.TabStop = false;
            // 
            // dtp_DateStock
            // 
            resources.ApplyResources(this.dtp_DateStock, "dtp_DateStock");
            this.dtp_DateStock.MaxDate = new System.DateTime(2024, 11, 5, 0, 0, 0, 0);
            this.dtp_DateStock.Name = "dtp_DateStock";
            this.dtp_DateStock.Value = new System.DateTime(2024, 11, 5, 0, 0, 0, 0);
            this.dtp_DateStock.ValueChanged += new System.EventHandler(this.dtp_DateStock_ValueChanged);
            // 
            // lab_Datepicker
            // 
            resources.ApplyResources(this.lab_Datepicker, "lab_Datepicker");
            this.lab_Datepicker.Name = "lab_Datepicker";
            // 
            // radioButtonLocChan
            // 
            resources.ApplyResources(this.radioButtonLocChan, "radioButtonLocChan");
            this.radioButtonLocChan.Name = "radioButtonLocChan";
            this.radioButtonLocChan.TabStop = true;
            this.radioButtonLocChan.UseVisualStyleBackColor = true;
            this.radioButtonLocChan.Click += new System.EventHandler(this.radioButtonLocChan_Click);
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
            // dataGridViewResultats
            // 
            this.dataGridViewResultats.AllowUserToAddRows = false;
            this.dataGridViewResultats.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dataGridViewResultats, "dataGridViewResultats");
            this.dataGridViewResultats.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewResultats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewResultats.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.CodeArticle,
            this.Libellé,
            this.NOEMI,
            this.QuantiteLocation,
            this.QuantiteChantier,
            this.QuantiteVente});
            this.dataGridViewResultats.Name = "dataGridViewResultats";
            this.dataGridViewResultats.ReadOnly = true;
            // 
            // CodeArticle
            // 
            this.CodeArticle.Frozen = true;
            resources.ApplyResources(this.CodeArticle, "CodeArticle");
            this.CodeArticle.Name = "CodeArticle";
            this.CodeArticle.ReadOnly = true;
            // 
            // Libellé
            // 
            this.Libellé.Frozen = true;
            resources.ApplyResources(this.Libellé, "Libellé");
            this.Libellé.Name = "Libellé";
            this.Libellé.ReadOnly = true;
            // 
            // NOEMI
            // 
            this.NOEMI.Frozen = true;
            resources.ApplyResources(this.NOEMI, "NOEMI");
            this.NOEMI.Name = "NOEMI";
            this.NOEMI.ReadOnly = true;
            // 
            // QuantiteLocation
            // 
            resources.ApplyResources(this.QuantiteLocation, "QuantiteLocation");
            this.QuantiteLocation.Name = "QuantiteLocation";
            this.QuantiteLocation.ReadOnly = true;
            // 
            // QuantiteChantier
            // 
            resources.ApplyResources(this.QuantiteChantier, "QuantiteChantier");
            this.QuantiteChantier.Name = "QuantiteChantier";
            this.QuantiteChantier.ReadOnly = true;
            // 
            // QuantiteVente
            // 
            resources.ApplyResources(this.QuantiteVente, "QuantiteVente");
            this.QuantiteVente.Name = "QuantiteVente";
            this.QuantiteVente.ReadOnly = true;
            // 
            // FM_Stock
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.dataGridViewResultats);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.groupBoxFiltres);
            this.Controls.Add(this.buttonExport);
            this.Controls.Add(this.groupBoxInfos);
            this.Controls.Add(this.labelTitre);
            this.Controls.Add(this.groupBoxLegende);
            this.Controls.Add(this.buttonRecherche);
            this.Name = "FM_Stock";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.groupBoxLegende.ResumeLayout(false);
            this.groupBoxLegende.PerformLayout();
            this.groupBoxInfos.ResumeLayout(false);
            this.groupBoxInfos.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewMagasinsSelectionnes)).EndInit();
            this.groupBoxFiltres.ResumeLayout(false);
            this.groupBoxFiltres.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewResultats)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.ComboBox cbSociete;
        private System.Windows.Forms.ComboBox cbAgence;
        private System.Windows.Forms.Label labSociete;
        private System.Windows.Forms.Label lagAgence;
        private System.Windows.Forms.Label labMagasin;
        private System.Windows.Forms.ComboBox cbMagasin;
        private System.Windows.Forms.Label labelVert;
        private System.Windows.Forms.Label labelOrange;
        private System.Windows.Forms.Label labelRouge;
        private System.Windows.Forms.GroupBox groupBoxLegende;
        private System.Windows.Forms.Label labelTitreLegende;
        private System.Windows.Forms.Label labelPourcentageRouge;
        private System.Windows.Forms.Label labelPourcentageOrange;
        private System.Windows.Forms.Label labelPourcentageVert;
        private System.Windows.Forms.Label labelTitre;
        private System.Windows.Forms.GroupBox groupBoxInfos;
        private System.Windows.Forms.RadioButton radioButtonVente;
        private System.Windows.Forms.RadioButton radioButtonLocation;
        private System.Windows.Forms.Button buttonRecherche;
        private System.Windows.Forms.Button buttonExport;
        private System.Windows.Forms.Button buttonAjoutMagasin;
        private System.Windows.Forms.Button buttonSuppMagasin;
        private System.Windows.Forms.DataGridView dataGridViewMagasinsSelectionnes;
        private System.Windows.Forms.DataGridViewTextBoxColumn Magasin;
        private System.Windows.Forms.Label labelMagasinsSelectionnes;
        private System.Windows.Forms.GroupBox groupBoxFiltres;
        private System.Windows.Forms.Button bt_Annuler;
        private System.Windows.Forms.RadioButton radioButtonLocChan;
        private DoubleBufferedDataGridView dataGridViewResultats;
        private System.Windows.Forms.DataGridViewTextBoxColumn CodeArticle;
        private System.Windows.Forms.DataGridViewTextBoxColumn Libellé;
        private System.Windows.Forms.DataGridViewTextBoxColumn NOEMI;
        private System.Windows.Forms.DataGridViewTextBoxColumn QuantiteLocation;
        private System.Windows.Forms.DataGridViewTextBoxColumn QuantiteChantier;
        private System.Windows.Forms.DataGridViewTextBoxColumn QuantiteVente;
        private System.Windows.Forms.Label lab_Datepicker;
        private System.Windows.Forms.DateTimePicker dtp_DateStock;
    }
}
