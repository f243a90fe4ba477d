namespace Noemi.Presentation.Calcul
{
    partial class FM_PoutrelleParam
    {
        private System.ComponentModel.IContainer components = null;
        private UC_Poutrelle_Param uC_Poutrelle_Param1;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.DataGridView dataGridViewDimensions;
        private System.Windows.Forms.Button bt_Ajouter;
        private System.Windows.Forms.Button bt_Suppr;
        private System.Windows.Forms.Label labelDimension;
        private System.Windows.Forms.NumericUpDown numericUpDownDimension;
        private System.Windows.Forms.GroupBox groupBoxDimension;
        private System.Windows.Forms.Label labelNom;
        private System.Windows.Forms.TextBox textBoxReference;
        private System.Windows.Forms.TextBox textBoxNom;
        private System.Windows.Forms.Label labelReference;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_PoutrelleParam));
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.dataGridViewDimensions = new System.Windows.Forms.DataGridView();
            this.bt_Ajouter = new System.Windows.Forms.Button();
            this.bt_Suppr = new System.Windows.Forms.Button();
            this.labelDimension = new System.Windows.Forms.Label();
            this.numericUpDownDimension = new System.Windows.Forms.NumericUpDown();
            this.groupBoxDimension = new System.Windows.Forms.GroupBox();
            this.textBoxReference = new System.Windows.Forms.TextBox();
            this.textBoxNom = new System.Windows.Forms.TextBox();
            this.labelReference = new System.Windows.Forms.Label();
            this.labelNom = new System.Windows.Forms.Label();
            this.uC_Poutrelle_Param1 = new UC_Poutrelle_Param();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDimensions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDimension)).BeginInit();
            this.groupBoxDimension.SuspendLayout();
            this.SuspendLayout();
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = System.Drawing.Color.White;
            this.bt_Valider.Image = Noemi.Properties.Resources.ok_32;
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // dataGridViewDimensions
            // 
            this.dataGridViewDimensions.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewDimensions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridViewDimensions, "dataGridViewDimensions");
            this.dataGridViewDimensions.MultiSelect = false;
            this.dataGridViewDimensions.Name = "dataGridViewDimensions";
            this.dataGridViewDimensions.RowTemplate.Height = 33;
            this.dataGridViewDimensions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // bt_Ajouter
            // 
            resources.ApplyResources(this.bt_Ajouter, "bt_Ajouter");
            this.bt_Ajouter.BackColor = System.Drawing.Color.White;
            this.bt_Ajouter.Image = Noemi.Properties.Resources.plus;
            this.bt_Ajouter.Name = "bt_Ajouter";
            this.bt_Ajouter.UseVisualStyleBackColor = false;
            this.bt_Ajouter.Click += new System.EventHandler(this.bt_Ajouter_Click);
            // 
            // bt_Suppr
            // 
            resources.ApplyResources(this.bt_Suppr, "bt_Suppr");
            this.bt_Suppr.BackColor = System.Drawing.Color.White;
            this.bt_Suppr.Image = Noemi.Properties.Resources.moins;
            this.bt_Suppr.Name = "bt_Suppr";
            this.bt_Suppr.UseVisualStyleBackColor = false;
            this.bt_Suppr.Click += new System.EventHandler(this.bt_Suppr_Click);
            // 
            // labelDimension
            // 
            resources.ApplyResources(this.labelDimension, "labelDimension");
            this.labelDimension.Name = "labelDimension";
            // 
            // numericUpDownDimension
            // 
            this.numericUpDownDimension.DecimalPlaces = 3;
            resources.ApplyResources(this.numericUpDownDimension, "numericUpDownDimension");
            this.numericUpDownDimension.Maximum = new decimal(new int[] { 6, 0, 0, 0 });
            this.numericUpDownDimension.Minimum = new decimal(new int[] { 12, 0, 0, 65536 });
            this.numericUpDownDimension.Name = "numericUpDownDimension";
            this.numericUpDownDimension.Value = new decimal(new int[] { 12, 0, 0, 65536 });
            // 
            // groupBoxDimension
            // 
            this.groupBoxDimension.Controls.Add(this.textBoxReference);
            this.groupBoxDimension.Controls.Add(this.bt_Suppr);
            this.groupBoxDimension.Controls.Add(this.textBoxNom);
            this.groupBoxDimension.Controls.Add(this.bt_Ajouter);
            this.groupBoxDimension.Controls.Add(this.labelReference);
            this.groupBoxDimension.Controls.Add(this.labelNom);
            this.groupBoxDimension.Controls.Add(this.numericUpDownDimension);
            this.groupBoxDimension.Controls.Add(this.labelDimension);
            this.groupBoxDimension.Controls.Add(this.dataGridViewDimensions);
            resources.ApplyResources(this.groupBoxDimension, "groupBoxDimension");
            this.groupBoxDimension.Name = "groupBoxDimension";
            this.groupBoxDimension.TabStop = false;
            // 
            // textBoxReference
            // 
            resources.ApplyResources(this.textBoxReference, "textBoxReference");
            this.textBoxReference.Name = "textBoxReference";
            // 
            // textBoxNom
            // 
            resources.ApplyResources(this.textBoxNom, "textBoxNom");
            this.textBoxNom.Name = "textBoxNom";
            // 
            // labelReference
            // 
            resources.ApplyResources(this.labelReference, "labelReference");
            this.labelReference.Name = "labelReference";
            // 
            // labelNom
            // 
            resources.ApplyResources(this.labelNom, "labelNom");
            this.labelNom.Name = "labelNom";
            // 
            // uC_Poutrelle_Param1
            // 
            resources.ApplyResources(this.uC_Poutrelle_Param1, "uC_Poutrelle_Param1");
            this.uC_Poutrelle_Param1.Name = "uC_Poutrelle_Param1";
            // 
            // FM_PoutrelleParam
            // 
            this.AcceptButton = this.bt_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.Controls.Add(this.groupBoxDimension);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.uC_Poutrelle_Param1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_PoutrelleParam";
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDimensions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDimension)).EndInit();
            this.groupBoxDimension.ResumeLayout(false);
            this.groupBoxDimension.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
