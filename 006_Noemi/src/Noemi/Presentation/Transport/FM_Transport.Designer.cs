namespace Noemi.Presentation.Transport
{
    partial class FM_Transport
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
            this.dgv_Pieces = new System.Windows.Forms.DataGridView();
            this.ColumnReference = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnDesignation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lb_Espacement = new System.Windows.Forms.Label();
            this.nud_Espacement = new System.Windows.Forms.NumericUpDown();
            this.lb_Ml = new System.Windows.Forms.Label();
            this.lb_ValMl = new System.Windows.Forms.Label();
            this.bt_Fermer = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nud_Espacement)).BeginInit();
            this.SuspendLayout();
            // 
            // dgv_Pieces
            // 
            this.dgv_Pieces.AllowUserToAddRows = false;
            this.dgv_Pieces.AllowUserToDeleteRows = false;
            this.dgv_Pieces.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dgv_Pieces.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgv_Pieces.BackgroundColor = System.Drawing.Color.AliceBlue;
            this.dgv_Pieces.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColumnReference,
            this.ColumnDesignation});
            this.dgv_Pieces.Location = new System.Drawing.Point(12, 12);
            this.dgv_Pieces.Name = "dgv_Pieces";
            this.dgv_Pieces.ReadOnly = true;
            this.dgv_Pieces.RowHeadersVisible = false;
            this.dgv_Pieces.Size = new System.Drawing.Size(360, 180);
            this.dgv_Pieces.TabIndex = 0;
            // 
            // ColumnReference
            // 
            this.ColumnReference.FillWeight = 35F;
            this.ColumnReference.HeaderText = "Référence";
            this.ColumnReference.Name = "ColumnReference";
            this.ColumnReference.ReadOnly = true;
            // 
            // ColumnDesignation
            // 
            this.ColumnDesignation.FillWeight = 65F;
            this.ColumnDesignation.HeaderText = "Désignation";
            this.ColumnDesignation.Name = "ColumnDesignation";
            this.ColumnDesignation.ReadOnly = true;
            // 
            // lb_Espacement
            // 
            this.lb_Espacement.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lb_Espacement.AutoSize = true;
            this.lb_Espacement.Location = new System.Drawing.Point(12, 206);
            this.lb_Espacement.Name = "lb_Espacement";
            this.lb_Espacement.Size = new System.Drawing.Size(110, 13);
            this.lb_Espacement.TabIndex = 1;
            this.lb_Espacement.Text = "Espacement (cm) :";
            // 
            // nud_Espacement
            // 
            this.nud_Espacement.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.nud_Espacement.Location = new System.Drawing.Point(140, 204);
            this.nud_Espacement.Maximum = new decimal(new int[] { 500, 0, 0, 0 });
            this.nud_Espacement.Name = "nud_Espacement";
            this.nud_Espacement.Size = new System.Drawing.Size(70, 20);
            this.nud_Espacement.TabIndex = 2;
            this.nud_Espacement.ValueChanged += new System.EventHandler(this.nud_Espacement_ValueChanged);
            // 
            // lb_Ml
            // 
            this.lb_Ml.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lb_Ml.AutoSize = true;
            this.lb_Ml.Location = new System.Drawing.Point(12, 236);
            this.lb_Ml.Name = "lb_Ml";
            this.lb_Ml.Size = new System.Drawing.Size(110, 13);
            this.lb_Ml.TabIndex = 3;
            this.lb_Ml.Text = "Longueur camion :";
            // 
            // lb_ValMl
            // 
            this.lb_ValMl.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lb_ValMl.AutoSize = true;
            this.lb_ValMl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lb_ValMl.Location = new System.Drawing.Point(140, 236);
            this.lb_ValMl.Name = "lb_ValMl";
            this.lb_ValMl.Size = new System.Drawing.Size(0, 13);
            this.lb_ValMl.TabIndex = 4;
            // 
            // bt_Fermer
            // 
            this.bt_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.bt_Fermer.Location = new System.Drawing.Point(297, 231);
            this.bt_Fermer.Name = "bt_Fermer";
            this.bt_Fermer.Size = new System.Drawing.Size(75, 23);
            this.bt_Fermer.TabIndex = 5;
            this.bt_Fermer.Text = "Fermer";
            this.bt_Fermer.UseVisualStyleBackColor = true;
            this.bt_Fermer.Click += new System.EventHandler(this.bt_Fermer_Click);
            // 
            // FM_Transport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(384, 266);
            this.Controls.Add(this.bt_Fermer);
            this.Controls.Add(this.lb_ValMl);
            this.Controls.Add(this.lb_Ml);
            this.Controls.Add(this.nud_Espacement);
            this.Controls.Add(this.lb_Espacement);
            this.Controls.Add(this.dgv_Pieces);
            this.Name = "FM_Transport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Transport";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FM_Transport_FormClosing);
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nud_Espacement)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.DataGridView dgv_Pieces;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnReference;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnDesignation;
        private System.Windows.Forms.Label lb_Espacement;
        private System.Windows.Forms.NumericUpDown nud_Espacement;
        private System.Windows.Forms.Label lb_Ml;
        private System.Windows.Forms.Label lb_ValMl;
        private System.Windows.Forms.Button bt_Fermer;
    }
}
