namespace Noemi.Presentation
{
    partial class ESC_TypeEscalier
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button BT_CrabAlu;
        private System.Windows.Forms.Button BT_CrabAcier;
        private System.Windows.Forms.Button BT_EscalAcier;
        private System.Windows.Forms.Label lb_choixEscalier;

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
            this.BT_CrabAlu = new System.Windows.Forms.Button();
            this.BT_CrabAcier = new System.Windows.Forms.Button();
            this.BT_EscalAcier = new System.Windows.Forms.Button();
            this.lb_choixEscalier = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // BT_CrabAlu
            // 
            this.BT_CrabAlu.BackColor = System.Drawing.Color.White;
            this.BT_CrabAlu.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BT_CrabAlu.Location = new System.Drawing.Point(32, 40);
            this.BT_CrabAlu.Name = "BT_CrabAlu";
            this.BT_CrabAlu.Size = new System.Drawing.Size(121, 23);
            this.BT_CrabAlu.TabIndex = 0;
            this.BT_CrabAlu.Text = "CRABESCAL Alu";
            this.BT_CrabAlu.UseVisualStyleBackColor = false;
            this.BT_CrabAlu.Click += new System.EventHandler(this.BT_CrabAlu_Click);
            // 
            // BT_CrabAcier
            // 
            this.BT_CrabAcier.BackColor = System.Drawing.Color.White;
            this.BT_CrabAcier.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BT_CrabAcier.Location = new System.Drawing.Point(32, 79);
            this.BT_CrabAcier.Name = "BT_CrabAcier";
            this.BT_CrabAcier.Size = new System.Drawing.Size(121, 23);
            this.BT_CrabAcier.TabIndex = 1;
            this.BT_CrabAcier.Text = "CRABESCAL Acier";
            this.BT_CrabAcier.UseVisualStyleBackColor = false;
            this.BT_CrabAcier.Click += new System.EventHandler(this.BT_CrabAcier_Click);
            // 
            // BT_EscalAcier
            // 
            this.BT_EscalAcier.BackColor = System.Drawing.Color.White;
            this.BT_EscalAcier.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BT_EscalAcier.Location = new System.Drawing.Point(32, 118);
            this.BT_EscalAcier.Name = "BT_EscalAcier";
            this.BT_EscalAcier.Size = new System.Drawing.Size(121, 23);
            this.BT_EscalAcier.TabIndex = 2;
            this.BT_EscalAcier.Text = "Escalier Acier";
            this.BT_EscalAcier.UseVisualStyleBackColor = false;
            this.BT_EscalAcier.Click += new System.EventHandler(this.BT_EscalAcier_Click);
            // 
            // lb_choixEscalier
            // 
            this.lb_choixEscalier.AutoSize = true;
            this.lb_choixEscalier.BackColor = System.Drawing.Color.Transparent;
            this.lb_choixEscalier.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lb_choixEscalier.Location = new System.Drawing.Point(12, 9);
            this.lb_choixEscalier.Name = "lb_choixEscalier";
            this.lb_choixEscalier.Size = new System.Drawing.Size(153, 13);
            this.lb_choixEscalier.TabIndex = 3;
            this.lb_choixEscalier.Text = "Choisir le type d\'escalier :";
            // 
            // ESC_TypeEscalier
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(178, 162);
            this.Controls.Add(this.lb_choixEscalier);
            this.Controls.Add(this.BT_EscalAcier);
            this.Controls.Add(this.BT_CrabAcier);
            this.Controls.Add(this.BT_CrabAlu);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ESC_TypeEscalier";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Choix Escalier";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
