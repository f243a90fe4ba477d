namespace Noemi.Presentation.Calcul
{
    partial class FM_PoutrelleUtilisateur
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

        #region Code généré par le Concepteur de composants

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_PoutrelleUtilisateur));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dgv_Pieces = new System.Windows.Forms.DataGridView();
            this.typePoutrelleBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.bt_AjouterPiece = new System.Windows.Forms.Button();
            this.bt_Modif = new System.Windows.Forms.Button();
            this.bt_Suppr = new System.Windows.Forms.Button();
            this.bt_Quitter = new System.Windows.Forms.Button();
            this.idDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nomDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.mrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strMrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.vrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strVrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strRrdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.eDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strEDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.icm4DataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strIcm4DataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.hauteurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strHauteurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.largeurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strLargeurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.poidsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.strPoidsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.eIDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.typePoutrelleBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // dgv_Pieces
            // 
            resources.ApplyResources(this.dgv_Pieces, "dgv_Pieces");
            this.dgv_Pieces.AllowUserToAddRows = false;
            this.dgv_Pieces.AllowUserToDeleteRows = false;
            this.dgv_Pieces.AutoGenerateColumns = false;
            this.dgv_Pieces.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgv_Pieces.BackgroundColor = System.Drawing.Color.AliceBlue;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(220)))), ((int)(((byte)(255)))));
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgv_Pieces.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgv_Pieces.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.idDataGridViewTextBoxColumn,
            this.nomDataGridViewTextBoxColumn,
            this.mrdDataGridViewTextBoxColumn,
            this.strMrdDataGridViewTextBoxColumn,
            this.vrdDataGridViewTextBoxColumn,
            this.strVrdDataGridViewTextBoxColumn,
            this.rrdDataGridViewTextBoxColumn,
            this.strRrdDataGridViewTextBoxColumn,
            this.eDataGridViewTextBoxColumn,
            this.strEDataGridViewTextBoxColumn,
            this.iDataGridViewTextBoxColumn,
            this.icm4DataGridViewTextBoxColumn,
            this.strIcm4DataGridViewTextBoxColumn,
            this.hauteurDataGridViewTextBoxColumn,
            this.strHauteurDataGridViewTextBoxColumn,
            this.largeurDataGridViewTextBoxColumn,
            this.strLargeurDataGridViewTextBoxColumn,
            this.poidsDataGridViewTextBoxColumn,
            this.strPoidsDataGridViewTextBoxColumn,
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn,
            this.eIDataGridViewTextBoxColumn});
            this.dgv_Pieces.DataSource = this.typePoutrelleBindingSource;
            this.dgv_Pieces.Name = "dgv_Pieces";
            this.dgv_Pieces.ReadOnly = true;
            this.dgv_Pieces.RowHeadersVisible = false;
            this.dgv_Pieces.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgv_Pieces.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellDoubleClick);
            // 
            // typePoutrelleBindingSource
            // 
            this.typePoutrelleBindingSource.DataSource = typeof(Noemi.Metier.Calcul.TypePoutrelle);
            // 
            // bt_AjouterPiece
            // 
            resources.ApplyResources(this.bt_AjouterPiece, "bt_AjouterPiece");
            this.bt_AjouterPiece.BackColor = System.Drawing.Color.White;
            this.bt_AjouterPiece.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_AjouterPiece.Name = "bt_AjouterPiece";
            this.bt_AjouterPiece.UseVisualStyleBackColor = false;
            this.bt_AjouterPiece.Click += new System.EventHandler(this.bt_AjouterPiece_Click);
            // 
            // bt_Modif
            // 
            resources.ApplyResources(this.bt_Modif, "bt_Modif");
            this.bt_Modif.BackColor = System.Drawing.Color.White;
            this.bt_Modif.Image = global::Noemi.Properties.Resources.modifStructure;
            this.bt_Modif.Name = "bt_Modif";
            this.bt_Modif.UseVisualStyleBackColor = false;
            this.bt_Modif.Click += new System.EventHandler(this.bt_Modif_Click);
            // 
            // bt_Suppr
            // 
            resources.ApplyResources(this.bt_Suppr, "bt_Suppr");
            this.bt_Suppr.BackColor = System.Drawing.Color.White;
            this.bt_Suppr.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Suppr.Name = "bt_Suppr";
            this.bt_Suppr.UseVisualStyleBackColor = false;
            this.bt_Suppr.Click += new System.EventHandler(this.bt_Suppr_Click);
            // 
            // bt_Quitter
            // 
            resources.ApplyResources(this.bt_Quitter, "bt_Quitter");
            this.bt_Quitter.BackColor = System.Drawing.Color.White;
            this.bt_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Quitter.Name = "bt_Quitter";
            this.bt_Quitter.UseVisualStyleBackColor = false;
            this.bt_Quitter.Click += new System.EventHandler(this.bt_Quitter_Click);
            // 
            // idDataGridViewTextBoxColumn
            // 
            this.idDataGridViewTextBoxColumn.DataPropertyName = "Id";
            resources.ApplyResources(this.idDataGridViewTextBoxColumn, "idDataGridViewTextBoxColumn");
            this.idDataGridViewTextBoxColumn.Name = "idDataGridViewTextBoxColumn";
            this.idDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // nomDataGridViewTextBoxColumn
            // 
            this.nomDataGridViewTextBoxColumn.DataPropertyName = "Nom";
            resources.ApplyResources(this.nomDataGridViewTextBoxColumn, "nomDataGridViewTextBoxColumn");
            this.nomDataGridViewTextBoxColumn.Name = "nomDataGridViewTextBoxColumn";
            this.nomDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // mrdDataGridViewTextBoxColumn
            // 
            this.mrdDataGridViewTextBoxColumn.DataPropertyName = "Mrd";
            resources.ApplyResources(this.mrdDataGridViewTextBoxColumn, "mrdDataGridViewTextBoxColumn");
            this.mrdDataGridViewTextBoxColumn.Name = "mrdDataGridViewTextBoxColumn";
            this.mrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strMrdDataGridViewTextBoxColumn
            // 
            this.strMrdDataGridViewTextBoxColumn.DataPropertyName = "StrMrd";
            resources.ApplyResources(this.strMrdDataGridViewTextBoxColumn, "strMrdDataGridViewTextBoxColumn");
            this.strMrdDataGridViewTextBoxColumn.Name = "strMrdDataGridViewTextBoxColumn";
            this.strMrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // vrdDataGridViewTextBoxColumn
            // 
            this.vrdDataGridViewTextBoxColumn.DataPropertyName = "Vrd";
            resources.ApplyResources(this.vrdDataGridViewTextBoxColumn, "vrdDataGridViewTextBoxColumn");
            this.vrdDataGridViewTextBoxColumn.Name = "vrdDataGridViewTextBoxColumn";
            this.vrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strVrdDataGridViewTextBoxColumn
            // 
            this.strVrdDataGridViewTextBoxColumn.DataPropertyName = "StrVrd";
            resources.ApplyResources(this.strVrdDataGridViewTextBoxColumn, "strVrdDataGridViewTextBoxColumn");
            this.strVrdDataGridViewTextBoxColumn.Name = "strVrdDataGridViewTextBoxColumn";
            this.strVrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // rrdDataGridViewTextBoxColumn
            // 
            this.rrdDataGridViewTextBoxColumn.DataPropertyName = "Rrd";
            resources.ApplyResources(this.rrdDataGridViewTextBoxColumn, "rrdDataGridViewTextBoxColumn");
            this.rrdDataGridViewTextBoxColumn.Name = "rrdDataGridViewTextBoxColumn";
            this.rrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strRrdDataGridViewTextBoxColumn
            // 
            this.strRrdDataGridViewTextBoxColumn.DataPropertyName = "StrRrd";
            resources.ApplyResources(this.strRrdDataGridViewTextBoxColumn, "strRrdDataGridViewTextBoxColumn");
            this.strRrdDataGridViewTextBoxColumn.Name = "strRrdDataGridViewTextBoxColumn";
            this.strRrdDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // eDataGridViewTextBoxColumn
            // 
            this.eDataGridViewTextBoxColumn.DataPropertyName = "E";
            resources.ApplyResources(this.eDataGridViewTextBoxColumn, "eDataGridViewTextBoxColumn");
            this.eDataGridViewTextBoxColumn.Name = "eDataGridViewTextBoxColumn";
            this.eDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strEDataGridViewTextBoxColumn
            // 
            this.strEDataGridViewTextBoxColumn.DataPropertyName = "StrE";
            resources.ApplyResources(this.strEDataGridViewTextBoxColumn, "strEDataGridViewTextBoxColumn");
            this.strEDataGridViewTextBoxColumn.Name = "strEDataGridViewTextBoxColumn";
            this.strEDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // iDataGridViewTextBoxColumn
            // 
            this.iDataGridViewTextBoxColumn.DataPropertyName = "I";
            resources.ApplyResources(this.iDataGridViewTextBoxColumn, "iDataGridViewTextBoxColumn");
            this.iDataGridViewTextBoxColumn.Name = "iDataGridViewTextBoxColumn";
            this.iDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // icm4DataGridViewTextBoxColumn
            // 
            this.icm4DataGridViewTextBoxColumn.DataPropertyName = "Icm4";
            resources.ApplyResources(this.icm4DataGridViewTextBoxColumn, "icm4DataGridViewTextBoxColumn");
            this.icm4DataGridViewTextBoxColumn.Name = "icm4DataGridViewTextBoxColumn";
            this.icm4DataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strIcm4DataGridViewTextBoxColumn
            // 
            this.strIcm4DataGridViewTextBoxColumn.DataPropertyName = "StrIcm4";
            resources.ApplyResources(this.strIcm4DataGridViewTextBoxColumn, "strIcm4DataGridViewTextBoxColumn");
            this.strIcm4DataGridViewTextBoxColumn.Name = "strIcm4DataGridViewTextBoxColumn";
            this.strIcm4DataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // hauteurDataGridViewTextBoxColumn
            // 
            this.hauteurDataGridViewTextBoxColumn.DataPropertyName = "Hauteur";
            resources.ApplyResources(this.hauteurDataGridViewTextBoxColumn, "hauteurDataGridViewTextBoxColumn");
            this.hauteurDataGridViewTextBoxColumn.Name = "hauteurDataGridViewTextBoxColumn";
            this.hauteurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strHauteurDataGridViewTextBoxColumn
            // 
            this.strHauteurDataGridViewTextBoxColumn.DataPropertyName = "StrHauteur";
            resources.ApplyResources(this.strHauteurDataGridViewTextBoxColumn, "strHauteurDataGridViewTextBoxColumn");
            this.strHauteurDataGridViewTextBoxColumn.Name = "strHauteurDataGridViewTextBoxColumn";
            this.strHauteurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // largeurDataGridViewTextBoxColumn
            // 
            this.largeurDataGridViewTextBoxColumn.DataPropertyName = "Largeur";
            resources.ApplyResources(this.largeurDataGridViewTextBoxColumn, "largeurDataGridViewTextBoxColumn");
            this.largeurDataGridViewTextBoxColumn.Name = "largeurDataGridViewTextBoxColumn";
            this.largeurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strLargeurDataGridViewTextBoxColumn
            // 
            this.strLargeurDataGridViewTextBoxColumn.DataPropertyName = "StrLargeur";
            resources.ApplyResources(this.strLargeurDataGridViewTextBoxColumn, "strLargeurDataGridViewTextBoxColumn");
            this.strLargeurDataGridViewTextBoxColumn.Name = "strLargeurDataGridViewTextBoxColumn";
            this.strLargeurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // poidsDataGridViewTextBoxColumn
            // 
            this.poidsDataGridViewTextBoxColumn.DataPropertyName = "Poids";
            resources.ApplyResources(this.poidsDataGridViewTextBoxColumn, "poidsDataGridViewTextBoxColumn");
            this.poidsDataGridViewTextBoxColumn.Name = "poidsDataGridViewTextBoxColumn";
            this.poidsDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // strPoidsDataGridViewTextBoxColumn
            // 
            this.strPoidsDataGridViewTextBoxColumn.DataPropertyName = "StrPoids";
            resources.ApplyResources(this.strPoidsDataGridViewTextBoxColumn, "strPoidsDataGridViewTextBoxColumn");
            this.strPoidsDataGridViewTextBoxColumn.Name = "strPoidsDataGridViewTextBoxColumn";
            this.strPoidsDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // isPoutrelleDoubleDataGridViewCheckBoxColumn
            // 
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn.DataPropertyName = "isPoutrelleDouble";
            resources.ApplyResources(this.isPoutrelleDoubleDataGridViewCheckBoxColumn, "isPoutrelleDoubleDataGridViewCheckBoxColumn");
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn.Name = "isPoutrelleDoubleDataGridViewCheckBoxColumn";
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn.ReadOnly = true;
            // 
            // eIDataGridViewTextBoxColumn
            // 
            this.eIDataGridViewTextBoxColumn.DataPropertyName = "EI";
            resources.ApplyResources(this.eIDataGridViewTextBoxColumn, "eIDataGridViewTextBoxColumn");
            this.eIDataGridViewTextBoxColumn.Name = "eIDataGridViewTextBoxColumn";
            this.eIDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // FM_PoutrelleUtilisateur
            // 
            this.AcceptButton = this.bt_Quitter;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Quitter;
            this.Controls.Add(this.bt_Quitter);
            this.Controls.Add(this.bt_Suppr);
            this.Controls.Add(this.bt_Modif);
            this.Controls.Add(this.bt_AjouterPiece);
            this.Controls.Add(this.dgv_Pieces);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_PoutrelleUtilisateur";
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.typePoutrelleBindingSource)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.DataGridView dgv_Pieces;
        private System.Windows.Forms.Button bt_AjouterPiece;
        private System.Windows.Forms.Button bt_Modif;
        private System.Windows.Forms.Button bt_Suppr;
        private System.Windows.Forms.Button bt_Quitter;
        private System.Windows.Forms.BindingSource typePoutrelleBindingSource;
        private System.Windows.Forms.DataGridViewTextBoxColumn idDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn nomDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn mrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strMrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn vrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strVrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn rrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strRrdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn eDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strEDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn iDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn icm4DataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strIcm4DataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn hauteurDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strHauteurDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn largeurDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strLargeurDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn poidsDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn strPoidsDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn isPoutrelleDoubleDataGridViewCheckBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn eIDataGridViewTextBoxColumn;
    }
}
