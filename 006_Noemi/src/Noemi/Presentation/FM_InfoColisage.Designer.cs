namespace Noemi.Presentation
{
    partial class FM_InfoColisage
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoColisage));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.groupBoxColis = new System.Windows.Forms.GroupBox();
            this.dataGridViewColis = new System.Windows.Forms.DataGridView();
            this.Reference = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnDesignation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnSupplement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnMaxRepartie = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupBoxPiece = new System.Windows.Forms.GroupBox();
            this.dataGridViewPiece = new System.Windows.Forms.DataGridView();
            this.ColumnRefPieces = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnLibPieces = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnColis = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnNb = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.groupBoxColis.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewColis)).BeginInit();
            this.groupBoxPiece.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPiece)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.groupBoxColis);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.groupBoxPiece);
            // 
            // groupBoxColis
            // 
            resources.ApplyResources(this.groupBoxColis, "groupBoxColis");
            this.groupBoxColis.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxColis.Controls.Add(this.dataGridViewColis);
            this.groupBoxColis.Name = "groupBoxColis";
            this.groupBoxColis.TabStop = false;
            // 
            // dataGridViewColis
            // 
            this.dataGridViewColis.AllowUserToAddRows = false;
            this.dataGridViewColis.AllowUserToDeleteRows = false;
            this.dataGridViewColis.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dataGridViewColis, "dataGridViewColis");
            this.dataGridViewColis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewColis.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Reference,
            this.ColumnDesignation,
            this.ColumnSupplement,
            this.ColumnMaxRepartie});
            this.dataGridViewColis.Name = "dataGridViewColis";
            this.dataGridViewColis.ReadOnly = true;
            this.dataGridViewColis.RowHeadersVisible = false;
            this.dataGridViewColis.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // Reference
            // 
            this.Reference.Frozen = true;
            resources.ApplyResources(this.Reference, "Reference");
            this.Reference.Name = "Reference";
            this.Reference.ReadOnly = true;
            // 
            // ColumnDesignation
            // 
            this.ColumnDesignation.Frozen = true;
            resources.ApplyResources(this.ColumnDesignation, "ColumnDesignation");
            this.ColumnDesignation.Name = "ColumnDesignation";
            this.ColumnDesignation.ReadOnly = true;
            // 
            // ColumnSupplement
            // 
            resources.ApplyResources(this.ColumnSupplement, "ColumnSupplement");
            this.ColumnSupplement.Name = "ColumnSupplement";
            this.ColumnSupplement.ReadOnly = true;
            // 
            // ColumnMaxRepartie
            // 
            resources.ApplyResources(this.ColumnMaxRepartie, "ColumnMaxRepartie");
            this.ColumnMaxRepartie.Name = "ColumnMaxRepartie";
            this.ColumnMaxRepartie.ReadOnly = true;
            // 
            // groupBoxPiece
            // 
            resources.ApplyResources(this.groupBoxPiece, "groupBoxPiece");
            this.groupBoxPiece.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxPiece.Controls.Add(this.dataGridViewPiece);
            this.groupBoxPiece.Name = "groupBoxPiece";
            this.groupBoxPiece.TabStop = false;
            // 
            // dataGridViewPiece
            // 
            this.dataGridViewPiece.AllowUserToAddRows = false;
            this.dataGridViewPiece.AllowUserToDeleteRows = false;
            this.dataGridViewPiece.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dataGridViewPiece, "dataGridViewPiece");
            this.dataGridViewPiece.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewPiece.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColumnRefPieces,
            this.ColumnLibPieces,
            this.ColumnColis,
            this.ColumnNb});
            this.dataGridViewPiece.Name = "dataGridViewPiece";
            this.dataGridViewPiece.ReadOnly = true;
            this.dataGridViewPiece.RowHeadersVisible = false;
            this.dataGridViewPiece.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // ColumnRefPieces
            // 
            this.ColumnRefPieces.Frozen = true;
            resources.ApplyResources(this.ColumnRefPieces, "ColumnRefPieces");
            this.ColumnRefPieces.Name = "ColumnRefPieces";
            this.ColumnRefPieces.ReadOnly = true;
            // 
            // ColumnLibPieces
            // 
            this.ColumnLibPieces.Frozen = true;
            resources.ApplyResources(this.ColumnLibPieces, "ColumnLibPieces");
            this.ColumnLibPieces.Name = "ColumnLibPieces";
            this.ColumnLibPieces.ReadOnly = true;
            // 
            // ColumnColis
            // 
            resources.ApplyResources(this.ColumnColis, "ColumnColis");
            this.ColumnColis.Name = "ColumnColis";
            this.ColumnColis.ReadOnly = true;
            // 
            // ColumnNb
            // 
            resources.ApplyResources(this.ColumnNb, "ColumnNb");
            this.ColumnNb.Name = "ColumnNb";
            this.ColumnNb.ReadOnly = true;
            // 
            // FM_InfoColisage
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Name = "FM_InfoColisage";
            this.Load += new System.EventHandler(this.FM_InfoColisage_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.groupBoxColis.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewColis)).EndInit();
            this.groupBoxPiece.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPiece)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.DataGridView dataGridViewPiece;
        private System.Windows.Forms.DataGridView dataGridViewColis;
        private System.Windows.Forms.GroupBox groupBoxColis;
        private System.Windows.Forms.GroupBox groupBoxPiece;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.DataGridViewTextBoxColumn Reference;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnDesignation;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnSupplement;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnMaxRepartie;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnRefPieces;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnLibPieces;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnColis;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnNb;
    }
}
