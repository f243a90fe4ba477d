namespace Noemi.Presentation.Tec
{
    partial class UC_Verins
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Nettoyage des ressources utilisées.
        /// </summary>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Verins));
            this.rb_FourcheLargeur = new System.Windows.Forms.RadioButton();
            this.rb_FourcheLongueur = new System.Windows.Forms.RadioButton();
            this.labelSensFourche = new System.Windows.Forms.Label();
            this.panelFourche = new System.Windows.Forms.Panel();
            this.radioButtonSortiePied = new System.Windows.Forms.RadioButton();
            this.radioButtonSortieTete = new System.Windows.Forms.RadioButton();
            this.labelSortie = new System.Windows.Forms.Label();
            this.textBoxSortieTete = new System.Windows.Forms.TextBox();
            this.textBoxSortiePied = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.uC_TypeVerinsTete = new Noemi.Presentation.Tec.UC_TypeVerins();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.cb_niv50 = new System.Windows.Forms.CheckBox();
            this.uC_TypeVerinsPied = new Noemi.Presentation.Tec.UC_TypeVerins();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.radioButtonSortieAuto = new System.Windows.Forms.RadioButton();
            this.buttonRefresh = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // rb_FourcheLargeur
            // 
            resources.ApplyResources(this.rb_FourcheLargeur, "rb_FourcheLargeur");
            this.rb_FourcheLargeur.Name = "rb_FourcheLargeur";
            this.rb_FourcheLargeur.TabStop = true;
            this.rb_FourcheLargeur.UseVisualStyleBackColor = true;
            this.rb_FourcheLargeur.CheckedChanged += new System.EventHandler(this.rb_Fourche_CheckedChanged);
            // 
            // rb_FourcheLongueur
            // 
            resources.ApplyResources(this.rb_FourcheLongueur, "rb_FourcheLongueur");
            this.rb_FourcheLongueur.Name = "rb_FourcheLongueur";
            this.rb_FourcheLongueur.TabStop = true;
            this.rb_FourcheLongueur.UseVisualStyleBackColor = true;
            this.rb_FourcheLongueur.CheckedChanged += new System.EventHandler(this.rb_Fourche_CheckedChanged);
            // 
            // labelSensFourche
            // 
            resources.ApplyResources(this.labelSensFourche, "labelSensFourche");
            this.labelSensFourche.Name = "labelSensFourche";
            // 
            // panelFourche
            // 
            resources.ApplyResources(this.panelFourche, "panelFourche");
            this.panelFourche.BackColor = System.Drawing.Color.White;
            this.panelFourche.Cursor = System.Windows.Forms.Cursors.Hand;
            this.panelFourche.Name = "panelFourche";
            this.panelFourche.Click += new System.EventHandler(this.panelFourche_Click);
            this.panelFourche.Paint += new System.Windows.Forms.PaintEventHandler(this.panelFourche_Paint);
            // 
            // radioButtonSortiePied
            // 
            resources.ApplyResources(this.radioButtonSortiePied, "radioButtonSortiePied");
            this.radioButtonSortiePied.Name = "radioButtonSortiePied";
            this.radioButtonSortiePied.TabStop = true;
            this.radioButtonSortiePied.UseVisualStyleBackColor = true;
            this.radioButtonSortiePied.CheckedChanged += new System.EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // radioButtonSortieTete
            // 
            resources.ApplyResources(this.radioButtonSortieTete, "radioButtonSortieTete");
            this.radioButtonSortieTete.Name = "radioButtonSortieTete";
            this.radioButtonSortieTete.TabStop = true;
            this.radioButtonSortieTete.UseVisualStyleBackColor = true;
            this.radioButtonSortieTete.CheckedChanged += new System.EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // labelSortie
            // 
            resources.ApplyResources(this.labelSortie, "labelSortie");
            this.labelSortie.Name = "labelSortie";
            // 
            // textBoxSortieTete
            // 
            resources.ApplyResources(this.textBoxSortieTete, "textBoxSortieTete");
            this.textBoxSortieTete.Name = "textBoxSortieTete";
            // 
            // textBoxSortiePied
            // 
            resources.ApplyResources(this.textBoxSortiePied, "textBoxSortiePied");
            this.textBoxSortiePied.Name = "textBoxSortiePied";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.labelSensFourche);
            this.groupBox1.Controls.Add(this.rb_FourcheLongueur);
            this.groupBox1.Controls.Add(this.rb_FourcheLargeur);
            this.groupBox1.Controls.Add(this.panelFourche);
            this.groupBox1.Controls.Add(this.uC_TypeVerinsTete);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // uC_TypeVerinsTete
            // 
            resources.ApplyResources(this.uC_TypeVerinsTete, "uC_TypeVerinsTete");
            this.uC_TypeVerinsTete.IdTypeVerin = null;
            this.uC_TypeVerinsTete.Name = "uC_TypeVerinsTete";
            this.uC_TypeVerinsTete.Titre = "Titre";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.cb_niv50);
            this.groupBox2.Controls.Add(this.uC_TypeVerinsPied);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // cb_niv50
            // 
            resources.ApplyResources(this.cb_niv50, "cb_niv50");
            this.cb_niv50.Name = "cb_niv50";
            this.cb_niv50.UseVisualStyleBackColor = true;
            this.cb_niv50.CheckedChanged += new System.EventHandler(this.cb_niv50_CheckedChanged);
            // 
            // uC_TypeVerinsPied
            // 
            resources.ApplyResources(this.uC_TypeVerinsPied, "uC_TypeVerinsPied");
            this.uC_TypeVerinsPied.IdTypeVerin = null;
            this.uC_TypeVerinsPied.Name = "uC_TypeVerinsPied";
            this.uC_TypeVerinsPied.Titre = "Titre";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.radioButtonSortieAuto);
            this.groupBox3.Controls.Add(this.buttonRefresh);
            this.groupBox3.Controls.Add(this.labelSortie);
            this.groupBox3.Controls.Add(this.radioButtonSortieTete);
            this.groupBox3.Controls.Add(this.radioButtonSortiePied);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.textBoxSortieTete);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Controls.Add(this.textBoxSortiePied);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // radioButtonSortieAuto
            // 
            resources.ApplyResources(this.radioButtonSortieAuto, "radioButtonSortieAuto");
            this.radioButtonSortieAuto.Name = "radioButtonSortieAuto";
            this.radioButtonSortieAuto.TabStop = true;
            this.radioButtonSortieAuto.UseVisualStyleBackColor = true;
            this.radioButtonSortieAuto.CheckedChanged += new System.EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // buttonRefresh
            // 
            resources.ApplyResources(this.buttonRefresh, "buttonRefresh");
            this.buttonRefresh.BackColor = System.Drawing.Color.White;
            this.buttonRefresh.BackgroundImage = global::Noemi.Properties.Resources.actualiser;
            this.buttonRefresh.Name = "buttonRefresh";
            this.buttonRefresh.UseVisualStyleBackColor = false;
            this.buttonRefresh.Click += new System.EventHandler(this.buttonRefresh_Click);
            // 
            // UC_Verins
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "UC_Verins";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private UC_TypeVerins uC_TypeVerinsTete;
        private UC_TypeVerins uC_TypeVerinsPied;
        private System.Windows.Forms.RadioButton rb_FourcheLargeur;
        private System.Windows.Forms.RadioButton rb_FourcheLongueur;
        private System.Windows.Forms.Label labelSensFourche;
        private System.Windows.Forms.Panel panelFourche;

        private System.Windows.Forms.RadioButton radioButtonSortiePied;
        private System.Windows.Forms.RadioButton radioButtonSortieTete;
        private System.Windows.Forms.Label labelSortie;
        private System.Windows.Forms.TextBox textBoxSortieTete;
        private System.Windows.Forms.TextBox textBoxSortiePied;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Button buttonRefresh;
        private System.Windows.Forms.RadioButton radioButtonSortieAuto;
        private System.Windows.Forms.CheckBox cb_niv50;
    }
}
