using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using Noemi.Utilitaires;
namespace Noemi.Presentation.Circulaire
{
    partial class UC_TableauConfigCirculaire
    {
        #region Composants générés par l'éditeur

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_TableauConfigCirculaire));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dataGridViewInfoConfig = new System.Windows.Forms.DataGridView();
            this.infoConfigMailleBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.NomMaille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nbMailleCelluleDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nbMailleVariopanDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.distanceMontantFacadeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.longueurFMInterieurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.longueurFMExterieurDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewInfoConfig)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.infoConfigMailleBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewInfoConfig
            // 
            resources.ApplyResources(this.dataGridViewInfoConfig, "dataGridViewInfoConfig");
            this.dataGridViewInfoConfig.AutoGenerateColumns = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewInfoConfig.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewInfoConfig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewInfoConfig.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.NomMaille,
            this.nbMailleCelluleDataGridViewTextBoxColumn,
            this.nbMailleVariopanDataGridViewTextBoxColumn,
            this.distanceMontantFacadeDataGridViewTextBoxColumn,
            this.longueurFMInterieurDataGridViewTextBoxColumn,
            this.longueurFMExterieurDataGridViewTextBoxColumn});
            this.dataGridViewInfoConfig.DataSource = this.infoConfigMailleBindingSource;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewInfoConfig.DefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridViewInfoConfig.Name = "dataGridViewInfoConfig";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewInfoConfig.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridViewInfoConfig.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewInfoConfig.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewInfoConfig_CellContentClick);
            this.dataGridViewInfoConfig.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewInfoConfig_CellContentClick);
            // 
            // infoConfigMailleBindingSource
            // 
            this.infoConfigMailleBindingSource.DataSource = typeof(Noemi.Metier.Circulaire.InfoConfigMaille);
            // 
            // NomMaille
            // 
            this.NomMaille.DataPropertyName = "NomMaille";
            dataGridViewCellStyle4.Format = "N2";
            dataGridViewCellStyle4.NullValue = null;
            this.NomMaille.DefaultCellStyle = dataGridViewCellStyle4;
            resources.ApplyResources(this.NomMaille, "NomMaille");
            this.NomMaille.Name = "NomMaille";
            this.NomMaille.ReadOnly = true;
            // 
            // nbMailleCelluleDataGridViewTextBoxColumn
            // 
            this.nbMailleCelluleDataGridViewTextBoxColumn.DataPropertyName = "NbMailleCellule";
            dataGridViewCellStyle5.Format = "N0";
            dataGridViewCellStyle5.NullValue = null;
            this.nbMailleCelluleDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle5;
            resources.ApplyResources(this.nbMailleCelluleDataGridViewTextBoxColumn, "nbMailleCelluleDataGridViewTextBoxColumn");
            this.nbMailleCelluleDataGridViewTextBoxColumn.Name = "nbMailleCelluleDataGridViewTextBoxColumn";
            this.nbMailleCelluleDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // nbMailleVariopanDataGridViewTextBoxColumn
            // 
            this.nbMailleVariopanDataGridViewTextBoxColumn.DataPropertyName = "NbMailleVariopan";
            dataGridViewCellStyle6.Format = "N0";
            dataGridViewCellStyle6.NullValue = null;
            this.nbMailleVariopanDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle6;
            resources.ApplyResources(this.nbMailleVariopanDataGridViewTextBoxColumn, "nbMailleVariopanDataGridViewTextBoxColumn");
            this.nbMailleVariopanDataGridViewTextBoxColumn.Name = "nbMailleVariopanDataGridViewTextBoxColumn";
            this.nbMailleVariopanDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // distanceMontantFacadeDataGridViewTextBoxColumn
            // 
            this.distanceMontantFacadeDataGridViewTextBoxColumn.DataPropertyName = "affichageMontantFacade";
            dataGridViewCellStyle7.Format = "N1";
            dataGridViewCellStyle7.NullValue = null;
            this.distanceMontantFacadeDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle7;
            resources.ApplyResources(this.distanceMontantFacadeDataGridViewTextBoxColumn, "distanceMontantFacadeDataGridViewTextBoxColumn");
            this.distanceMontantFacadeDataGridViewTextBoxColumn.Name = "distanceMontantFacadeDataGridViewTextBoxColumn";
            this.distanceMontantFacadeDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // longueurFMInterieurDataGridViewTextBoxColumn
            // 
            this.longueurFMInterieurDataGridViewTextBoxColumn.DataPropertyName = "LongueurFMInterieur";
            dataGridViewCellStyle8.Format = "N2";
            dataGridViewCellStyle8.NullValue = null;
            this.longueurFMInterieurDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle8;
            resources.ApplyResources(this.longueurFMInterieurDataGridViewTextBoxColumn, "longueurFMInterieurDataGridViewTextBoxColumn");
            this.longueurFMInterieurDataGridViewTextBoxColumn.Name = "longueurFMInterieurDataGridViewTextBoxColumn";
            this.longueurFMInterieurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // longueurFMExterieurDataGridViewTextBoxColumn
            // 
            this.longueurFMExterieurDataGridViewTextBoxColumn.DataPropertyName = "LongueurFMExterieur";
            dataGridViewCellStyle9.Format = "N2";
            dataGridViewCellStyle9.NullValue = null;
            this.longueurFMExterieurDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle9;
            resources.ApplyResources(this.longueurFMExterieurDataGridViewTextBoxColumn, "longueurFMExterieurDataGridViewTextBoxColumn");
            this.longueurFMExterieurDataGridViewTextBoxColumn.Name = "longueurFMExterieurDataGridViewTextBoxColumn";
            this.longueurFMExterieurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // UC_TableauConfigCirculaire
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.dataGridViewInfoConfig);
            this.Name = "UC_TableauConfigCirculaire";
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewInfoConfig)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.infoConfigMailleBindingSource)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.DataGridView dataGridViewInfoConfig;        
        private System.Windows.Forms.BindingSource infoConfigMailleBindingSource;
        private System.Windows.Forms.DataGridViewTextBoxColumn NomMaille;
        private System.Windows.Forms.DataGridViewTextBoxColumn nbMailleCelluleDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn nbMailleVariopanDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn distanceMontantFacadeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn longueurFMInterieurDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn longueurFMExterieurDataGridViewTextBoxColumn;
        #endregion
        
    }
}
