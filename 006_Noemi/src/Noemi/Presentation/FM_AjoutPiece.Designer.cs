using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    partial class FM_AjoutPiece
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être détruites ; sinon, false.</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_AjoutPiece));
            this.labelRef = new System.Windows.Forms.Label();
            this.textBoxRef = new System.Windows.Forms.TextBox();
            this.textBoxDesignation = new System.Windows.Forms.TextBox();
            this.labelDesignation = new System.Windows.Forms.Label();
            this.textBoxPoids = new System.Windows.Forms.TextBox();
            this.labelPoids = new System.Windows.Forms.Label();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // labelRef
            // 
            resources.ApplyResources(this.labelRef, "labelRef");
            this.labelRef.BackColor = System.Drawing.Color.Transparent;
            this.labelRef.Name = "labelRef";
            // 
            // textBoxRef
            // 
            resources.ApplyResources(this.textBoxRef, "textBoxRef");
            this.textBoxRef.Name = "textBoxRef";
            // 
            // textBoxDesignation
            // 
            resources.ApplyResources(this.textBoxDesignation, "textBoxDesignation");
            this.textBoxDesignation.Name = "textBoxDesignation";
            // 
            // labelDesignation
            // 
            resources.ApplyResources(this.labelDesignation, "labelDesignation");
            this.labelDesignation.BackColor = System.Drawing.Color.Transparent;
            this.labelDesignation.Name = "labelDesignation";
            // 
            // textBoxPoids
            // 
            resources.ApplyResources(this.textBoxPoids, "textBoxPoids");
            this.textBoxPoids.Name = "textBoxPoids";
            this.textBoxPoids.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxPoids_KeyPress);
            // 
            // labelPoids
            // 
            resources.ApplyResources(this.labelPoids, "labelPoids");
            this.labelPoids.BackColor = System.Drawing.Color.Transparent;
            this.labelPoids.Name = "labelPoids";
            // 
            // bt_Annule
            // 
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            // 
            // bt_Ok
            // 
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // FM_AjoutPiece
            // 
            this.AcceptButton = this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.textBoxPoids);
            this.Controls.Add(this.labelPoids);
            this.Controls.Add(this.textBoxDesignation);
            this.Controls.Add(this.labelDesignation);
            this.Controls.Add(this.textBoxRef);
            this.Controls.Add(this.labelRef);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_AjoutPiece";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label labelRef;
        private System.Windows.Forms.TextBox textBoxRef;
        private System.Windows.Forms.TextBox textBoxDesignation;
        private System.Windows.Forms.Label labelDesignation;
        private System.Windows.Forms.TextBox textBoxPoids;
        private System.Windows.Forms.Label labelPoids;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button bt_Ok;
    }
}
