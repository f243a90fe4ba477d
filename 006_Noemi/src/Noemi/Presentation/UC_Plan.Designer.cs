namespace Noemi.Presentation
{
    public partial class UC_Plan
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.PictureBox pb_Plan;
        private System.Windows.Forms.Button bt_Plan;

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.pb_Plan = new System.Windows.Forms.PictureBox();
            this.bt_Plan = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Plan)).BeginInit();
            this.SuspendLayout();
            // 
            // pb_Plan
            // 
            this.pb_Plan.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_Plan.ImageLocation = "";
            this.pb_Plan.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.pb_Plan.Location = new System.Drawing.Point(3, 3);
            this.pb_Plan.Name = "pb_Plan";
            this.pb_Plan.Size = new System.Drawing.Size(120, 156);
            this.pb_Plan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pb_Plan.TabIndex = 6;
            this.pb_Plan.TabStop = false;
            this.pb_Plan.Click += new System.EventHandler(this.pb_Plan_Click);
            // 
            // bt_Plan
            // 
            this.bt_Plan.BackColor = System.Drawing.Color.White;
            this.bt_Plan.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.bt_Plan.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bt_Plan.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bt_Plan.Location = new System.Drawing.Point(3, 164);
            this.bt_Plan.Name = "bt_Plan";
            this.bt_Plan.Size = new System.Drawing.Size(120, 23);
            this.bt_Plan.TabIndex = 5;
            this.bt_Plan.Text = "Plan 2D / 3D";
            this.bt_Plan.UseVisualStyleBackColor = false;
            this.bt_Plan.Click += new System.EventHandler(this.bt_Plan_Click);
            // 
            // UC_Plan
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pb_Plan);
            this.Controls.Add(this.bt_Plan);
            this.Name = "UC_Plan";
            this.Size = new System.Drawing.Size(126, 190);
            ((System.ComponentModel.ISupportInitialize)(this.pb_Plan)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
