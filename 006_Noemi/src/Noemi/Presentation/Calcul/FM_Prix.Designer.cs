namespace Noemi.Presentation.Calcul
{
    partial class FM_Prix
    {
        /// <summary>
        /// Designer variable used to keep track of non-visual components.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Prix));
            this.uC_RatioPrix1 = new Presentation.Calcul.UC_RatioPrix();
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.buttonReset = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // uC_RatioPrix1
            // 
            resources.ApplyResources(this.uC_RatioPrix1, "uC_RatioPrix1");
            this.uC_RatioPrix1.Name = "uC_RatioPrix1";
            // 
            // BT_Annuler
            // 
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.BackColor = System.Drawing.Color.White;
            this.BT_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new System.EventHandler(this.BT_Annuler_Click);
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_16;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // buttonReset
            // 
            resources.ApplyResources(this.buttonReset, "buttonReset");
            this.buttonReset.BackColor = System.Drawing.Color.White;
            this.buttonReset.Name = "buttonReset";
            this.buttonReset.UseVisualStyleBackColor = false;
            this.buttonReset.Click += new System.EventHandler(this.buttonReset_Click);
            // 
            // FM_Prix
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BT_Annuler;
            this.Controls.Add(this.buttonReset);
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.uC_RatioPrix1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Prix";
            this.ResumeLayout(false);

        }

        #endregion
        private UC_RatioPrix uC_RatioPrix1;
        private System.Windows.Forms.Button BT_Annuler;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.Button buttonReset;
    }
}
