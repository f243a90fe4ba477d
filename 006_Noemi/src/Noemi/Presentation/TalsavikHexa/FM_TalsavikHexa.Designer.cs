namespace Noemi.Presentation.TalsavikHexa
{
    partial class FM_TalsavikHexa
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

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_TalsavikHexa));
            this.gb_Hauteurs = new System.Windows.Forms.GroupBox();
            this.lb_valNbAmarrages = new System.Windows.Forms.Label();
            this.lb_valNbKit = new System.Windows.Forms.Label();
            this.lb_Max = new System.Windows.Forms.Label();
            this.lb_Min = new System.Windows.Forms.Label();
            this.labelHtMax = new System.Windows.Forms.Label();
            this.labelHtMin = new System.Windows.Forms.Label();
            this.rb_2kit = new System.Windows.Forms.RadioButton();
            this.lb_nbAmarrage = new System.Windows.Forms.Label();
            this.lb_nbKit = new System.Windows.Forms.Label();
            this.rb_2kitPlus = new System.Windows.Forms.RadioButton();
            this.rb_1kit = new System.Windows.Forms.RadioButton();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.num_NbTour = new System.Windows.Forms.NumericUpDown();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.gb_Hauteurs.SuspendLayout();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).BeginInit();
            this.SuspendLayout();
            // 
            // gb_Hauteurs
            // 
            resources.ApplyResources(this.gb_Hauteurs, "gb_Hauteurs");
            this.gb_Hauteurs.BackColor = System.Drawing.Color.Transparent;
            this.gb_Hauteurs.Controls.Add(this.lb_valNbAmarrages);
            this.gb_Hauteurs.Controls.Add(this.lb_valNbKit);
            this.gb_Hauteurs.Controls.Add(this.lb_Max);
            this.gb_Hauteurs.Controls.Add(this.lb_Min);
            this.gb_Hauteurs.Controls.Add(this.labelHtMax);
            this.gb_Hauteurs.Controls.Add(this.labelHtMin);
            this.gb_Hauteurs.Controls.Add(this.rb_2kit);
            this.gb_Hauteurs.Controls.Add(this.lb_nbAmarrage);
            this.gb_Hauteurs.Controls.Add(this.lb_nbKit);
            this.gb_Hauteurs.Controls.Add(this.rb_2kitPlus);
            this.gb_Hauteurs.Controls.Add(this.rb_1kit);
            this.gb_Hauteurs.Name = "gb_Hauteurs";
            this.gb_Hauteurs.TabStop = false;
            // 
            // lb_valNbAmarrages
            // 
            resources.ApplyResources(this.lb_valNbAmarrages, "lb_valNbAmarrages");
            this.lb_valNbAmarrages.Name = "lb_valNbAmarrages";
            // 
            // lb_valNbKit
            // 
            resources.ApplyResources(this.lb_valNbKit, "lb_valNbKit");
            this.lb_valNbKit.Name = "lb_valNbKit";
            // 
            // lb_Max
            // 
            resources.ApplyResources(this.lb_Max, "lb_Max");
            this.lb_Max.Name = "lb_Max";
            // 
            // lb_Min
            // 
            resources.ApplyResources(this.lb_Min, "lb_Min");
            this.lb_Min.Name = "lb_Min";
            // 
            // labelHtMax
            // 
            resources.ApplyResources(this.labelHtMax, "labelHtMax");
            this.labelHtMax.Name = "labelHtMax";
            // 
            // labelHtMin
            // 
            resources.ApplyResources(this.labelHtMin, "labelHtMin");
            this.labelHtMin.Name = "labelHtMin";
            // 
            // rb_2kit
            // 
            resources.ApplyResources(this.rb_2kit, "rb_2kit");
            this.rb_2kit.BackColor = System.Drawing.Color.White;
            this.rb_2kit.Name = "rb_2kit";
            this.rb_2kit.TabStop = true;
            this.rb_2kit.UseVisualStyleBackColor = false;
            this.rb_2kit.CheckedChanged += new System.EventHandler(this.rb_petit_CheckedChanged);
            // 
            // lb_nbAmarrage
            // 
            resources.ApplyResources(this.lb_nbAmarrage, "lb_nbAmarrage");
            this.lb_nbAmarrage.Name = "lb_nbAmarrage";
            // 
            // lb_nbKit
            // 
            resources.ApplyResources(this.lb_nbKit, "lb_nbKit");
            this.lb_nbKit.Name = "lb_nbKit";
            // 
            // rb_2kitPlus
            // 
            resources.ApplyResources(this.rb_2kitPlus, "rb_2kitPlus");
            this.rb_2kitPlus.BackColor = System.Drawing.Color.White;
            this.rb_2kitPlus.Name = "rb_2kitPlus";
            this.rb_2kitPlus.TabStop = true;
            this.rb_2kitPlus.UseVisualStyleBackColor = false;
            // 
            // rb_1kit
            // 
            resources.ApplyResources(this.rb_1kit, "rb_1kit");
            this.rb_1kit.BackColor = System.Drawing.Color.White;
            this.rb_1kit.Name = "rb_1kit";
            this.rb_1kit.TabStop = true;
            this.rb_1kit.UseVisualStyleBackColor = false;
            this.rb_1kit.CheckedChanged += new System.EventHandler(this.rb_petit_CheckedChanged);
            // 
            // gb_Nombre
            // 
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.num_NbTour);
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            // 
            // num_NbTour
            // 
            this.num_NbTour.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.num_NbTour, "num_NbTour");
            this.num_NbTour.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.num_NbTour.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.num_NbTour.Name = "num_NbTour";
            this.num_NbTour.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // bt_Ok
            // 
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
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
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // FM_TalsavikHexa
            // 
            this.AcceptButton = this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.gb_Hauteurs);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_TalsavikHexa";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.gb_Hauteurs.ResumeLayout(false);
            this.gb_Hauteurs.PerformLayout();
            this.gb_Nombre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gb_Hauteurs;
        private System.Windows.Forms.GroupBox gb_Nombre;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.Button bt_Annule;
        internal System.Windows.Forms.NumericUpDown num_NbTour;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.RadioButton rb_2kitPlus;
        private System.Windows.Forms.RadioButton rb_1kit;
        private System.Windows.Forms.Label lb_nbAmarrage;
        private System.Windows.Forms.Label lb_nbKit;
        private System.Windows.Forms.RadioButton rb_2kit;
        private System.Windows.Forms.Label lb_Max;
        private System.Windows.Forms.Label lb_Min;
        private System.Windows.Forms.Label labelHtMax;
        private System.Windows.Forms.Label labelHtMin;
        private System.Windows.Forms.Label lb_valNbAmarrages;
        private System.Windows.Forms.Label lb_valNbKit;
    }
}
