namespace Noemi.Presentation
{
    partial class FM_Mail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Mail));
            this.groupBoxDoc = new System.Windows.Forms.GroupBox();
            this.cb_Liste = new System.Windows.Forms.CheckBox();
            this.cb_Plan = new System.Windows.Forms.CheckBox();
            this.cb_FichierNoemi = new System.Windows.Forms.CheckBox();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.groupBoxDoc.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxDoc
            // 
            this.groupBoxDoc.Controls.Add(this.cb_Liste);
            this.groupBoxDoc.Controls.Add(this.cb_Plan);
            this.groupBoxDoc.Controls.Add(this.cb_FichierNoemi);
            resources.ApplyResources(this.groupBoxDoc, "groupBoxDoc");
            this.groupBoxDoc.Name = "groupBoxDoc";
            this.groupBoxDoc.TabStop = false;
            // 
            // cb_Liste
            // 
            resources.ApplyResources(this.cb_Liste, "cb_Liste");
            this.cb_Liste.Checked = true;
            this.cb_Liste.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cb_Liste.Name = "cb_Liste";
            this.cb_Liste.UseVisualStyleBackColor = true;
            // 
            // cb_Plan
            // 
            resources.ApplyResources(this.cb_Plan, "cb_Plan");
            this.cb_Plan.Checked = true;
            this.cb_Plan.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cb_Plan.Name = "cb_Plan";
            this.cb_Plan.UseVisualStyleBackColor = true;
            // 
            // cb_FichierNoemi
            // 
            resources.ApplyResources(this.cb_FichierNoemi, "cb_FichierNoemi");
            this.cb_FichierNoemi.Checked = true;
            this.cb_FichierNoemi.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cb_FichierNoemi.Name = "cb_FichierNoemi";
            this.cb_FichierNoemi.UseVisualStyleBackColor = true;
            // 
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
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
            // FM_Mail
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.groupBoxDoc);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FM_Mail";
            this.Load += new System.EventHandler(this.FM_Mail_Load);
            this.groupBoxDoc.ResumeLayout(false);
            this.groupBoxDoc.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBoxDoc;
        private System.Windows.Forms.CheckBox cb_Liste;
        private System.Windows.Forms.CheckBox cb_Plan;
        private System.Windows.Forms.CheckBox cb_FichierNoemi;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button BT_Valider;
    }
}
