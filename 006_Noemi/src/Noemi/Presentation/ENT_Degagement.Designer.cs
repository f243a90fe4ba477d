namespace Noemi.Presentation
{
    partial class ENT_Degagement
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Code généré par le Concepteur de composants

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_Degagement));
            this.gb_Franchissement = new System.Windows.Forms.GroupBox();
            this.cb_Poutre600 = new System.Windows.Forms.CheckBox();
            this.cb_Poutre500 = new System.Windows.Forms.CheckBox();
            this.cb_Poutre400 = new System.Windows.Forms.CheckBox();
            this.cb_MailleDiago = new System.Windows.Forms.CheckBox();
            this.cbb_Maille2 = new System.Windows.Forms.ComboBox();
            this.cbb_Maille1 = new System.Windows.Forms.ComboBox();
            this.lbl_Maille2 = new System.Windows.Forms.Label();
            this.lbl_Maille1 = new System.Windows.Forms.Label();
            this.gb_Emplacement = new System.Windows.Forms.GroupBox();
            this.cbb_Emplacement = new System.Windows.Forms.ComboBox();
            this.lbl_Maille = new System.Windows.Forms.Label();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.gb_HauteurDeg = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cbb_Hauteur = new System.Windows.Forms.ComboBox();
            this.gb_Franchissement.SuspendLayout();
            this.gb_Emplacement.SuspendLayout();
            this.gb_HauteurDeg.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb_Franchissement
            // 
            this.gb_Franchissement.BackColor = System.Drawing.Color.Transparent;
            this.gb_Franchissement.Controls.Add(this.cb_Poutre600);
            this.gb_Franchissement.Controls.Add(this.cb_Poutre500);
            this.gb_Franchissement.Controls.Add(this.cb_Poutre400);
            this.gb_Franchissement.Controls.Add(this.cb_MailleDiago);
            this.gb_Franchissement.Controls.Add(this.cbb_Maille2);
            this.gb_Franchissement.Controls.Add(this.cbb_Maille1);
            this.gb_Franchissement.Controls.Add(this.lbl_Maille2);
            this.gb_Franchissement.Controls.Add(this.lbl_Maille1);
            resources.ApplyResources(this.gb_Franchissement, "gb_Franchissement");
            this.gb_Franchissement.Name = "gb_Franchissement";
            this.gb_Franchissement.TabStop = false;
            // 
            // cb_Poutre600
            // 
            resources.ApplyResources(this.cb_Poutre600, "cb_Poutre600");
            this.cb_Poutre600.Name = "cb_Poutre600";
            this.cb_Poutre600.UseVisualStyleBackColor = true;
            this.cb_Poutre600.CheckedChanged += new System.EventHandler(this.cbTypeFranchissement_CheckedChanged);
            // 
            // cb_Poutre500
            // 
            resources.ApplyResources(this.cb_Poutre500, "cb_Poutre500");
            this.cb_Poutre500.Name = "cb_Poutre500";
            this.cb_Poutre500.UseVisualStyleBackColor = true;
            this.cb_Poutre500.CheckedChanged += new System.EventHandler(this.cbTypeFranchissement_CheckedChanged);
            // 
            // cb_Poutre400
            // 
            resources.ApplyResources(this.cb_Poutre400, "cb_Poutre400");
            this.cb_Poutre400.Name = "cb_Poutre400";
            this.cb_Poutre400.UseVisualStyleBackColor = true;
            this.cb_Poutre400.CheckedChanged += new System.EventHandler(this.cbTypeFranchissement_CheckedChanged);
            // 
            // cb_MailleDiago
            // 
            resources.ApplyResources(this.cb_MailleDiago, "cb_MailleDiago");
            this.cb_MailleDiago.Name = "cb_MailleDiago";
            this.cb_MailleDiago.UseVisualStyleBackColor = true;
            this.cb_MailleDiago.CheckedChanged += new System.EventHandler(this.cbTypeFranchissement_CheckedChanged);
            // 
            // cbb_Maille2
            // 
            this.cbb_Maille2.BackColor = System.Drawing.Color.White;
            this.cbb_Maille2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Maille2, "cbb_Maille2");
            this.cbb_Maille2.FormattingEnabled = true;
            this.cbb_Maille2.Name = "cbb_Maille2";
            this.cbb_Maille2.SelectedIndexChanged += new System.EventHandler(this.cbb_Maille2_SelectedIndexChanged);
            // 
            // cbb_Maille1
            // 
            this.cbb_Maille1.BackColor = System.Drawing.Color.White;
            this.cbb_Maille1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Maille1, "cbb_Maille1");
            this.cbb_Maille1.FormattingEnabled = true;
            this.cbb_Maille1.Name = "cbb_Maille1";
            this.cbb_Maille1.SelectedIndexChanged += new System.EventHandler(this.cbb_Maille1_SelectedIndexChanged);
            // 
            // lbl_Maille2
            // 
            resources.ApplyResources(this.lbl_Maille2, "lbl_Maille2");
            this.lbl_Maille2.Name = "lbl_Maille2";
            // 
            // lbl_Maille1
            // 
            resources.ApplyResources(this.lbl_Maille1, "lbl_Maille1");
            this.lbl_Maille1.Name = "lbl_Maille1";
            // 
            // gb_Emplacement
            // 
            this.gb_Emplacement.BackColor = System.Drawing.Color.Transparent;
            this.gb_Emplacement.Controls.Add(this.cbb_Emplacement);
            this.gb_Emplacement.Controls.Add(this.lbl_Maille);
            resources.ApplyResources(this.gb_Emplacement, "gb_Emplacement");
            this.gb_Emplacement.Name = "gb_Emplacement";
            this.gb_Emplacement.TabStop = false;
            // 
            // cbb_Emplacement
            // 
            this.cbb_Emplacement.BackColor = System.Drawing.Color.White;
            this.cbb_Emplacement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Emplacement, "cbb_Emplacement");
            this.cbb_Emplacement.FormattingEnabled = true;
            this.cbb_Emplacement.Name = "cbb_Emplacement";
            // 
            // lbl_Maille
            // 
            resources.ApplyResources(this.lbl_Maille, "lbl_Maille");
            this.lbl_Maille.Name = "lbl_Maille";
            // 
            // BT_Valider
            // 
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_ValiderD_Click);
            // 
            // BT_Annuler
            // 
            this.BT_Annuler.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new System.EventHandler(this.BT_Annuler_Click);
            // 
            // gb_HauteurDeg
            // 
            this.gb_HauteurDeg.BackColor = System.Drawing.Color.Transparent;
            this.gb_HauteurDeg.Controls.Add(this.label1);
            this.gb_HauteurDeg.Controls.Add(this.cbb_Hauteur);
            resources.ApplyResources(this.gb_HauteurDeg, "gb_HauteurDeg");
            this.gb_HauteurDeg.Name = "gb_HauteurDeg";
            this.gb_HauteurDeg.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // cbb_Hauteur
            // 
            this.cbb_Hauteur.BackColor = System.Drawing.Color.White;
            this.cbb_Hauteur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Hauteur, "cbb_Hauteur");
            this.cbb_Hauteur.FormattingEnabled = true;
            this.cbb_Hauteur.Name = "cbb_Hauteur";
            // 
            // ENT_Degagement
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gb_HauteurDeg);
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.gb_Emplacement);
            this.Controls.Add(this.gb_Franchissement);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ENT_Degagement";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.Degagement_Load);
            this.gb_Franchissement.ResumeLayout(false);
            this.gb_Franchissement.PerformLayout();
            this.gb_Emplacement.ResumeLayout(false);
            this.gb_Emplacement.PerformLayout();
            this.gb_HauteurDeg.ResumeLayout(false);
            this.gb_HauteurDeg.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gb_Franchissement;
        private System.Windows.Forms.GroupBox gb_Emplacement;
        private System.Windows.Forms.ComboBox cbb_Maille2;
        private System.Windows.Forms.ComboBox cbb_Maille1;
        private System.Windows.Forms.Label lbl_Maille2;
        private System.Windows.Forms.Label lbl_Maille1;
        private System.Windows.Forms.ComboBox cbb_Emplacement;
        private System.Windows.Forms.Label lbl_Maille;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.Button BT_Annuler;
        private System.Windows.Forms.GroupBox gb_HauteurDeg;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cbb_Hauteur;
        private System.Windows.Forms.CheckBox cb_Poutre600;
        private System.Windows.Forms.CheckBox cb_Poutre500;
        private System.Windows.Forms.CheckBox cb_Poutre400;
        private System.Windows.Forms.CheckBox cb_MailleDiago;
    }
}
