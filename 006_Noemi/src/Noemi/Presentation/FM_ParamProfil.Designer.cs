namespace Noemi.Presentation
{
    partial class FM_ParamProfil
    {
        /// <summary>
        /// Required designer variable.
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ParamProfil));
            this.BT_Valider = new System.Windows.Forms.Button();
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.textBoxNom = new System.Windows.Forms.TextBox();
            this.labelNom = new System.Windows.Forms.Label();
            this.button_supr = new System.Windows.Forms.Button();
            this.buttonAjouter = new System.Windows.Forms.Button();
            this.buttonRetirer = new System.Windows.Forms.Button();
            this.textBoxRecherche = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dataGridViewPieceNoemi = new System.Windows.Forms.DataGridView();
            this.dataGridViewPieceUser = new System.Windows.Forms.DataGridView();
            this.buttonUp = new System.Windows.Forms.Button();
            this.buttonDown = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.checkBoxTri = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPieceNoemi)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPieceUser)).BeginInit();
            this.SuspendLayout();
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
            // textBoxNom
            // 
            this.textBoxNom.AcceptsTab = true;
            resources.ApplyResources(this.textBoxNom, "textBoxNom");
            this.textBoxNom.Name = "textBoxNom";
            // 
            // labelNom
            // 
            resources.ApplyResources(this.labelNom, "labelNom");
            this.labelNom.Name = "labelNom";
            // 
            // button_supr
            // 
            resources.ApplyResources(this.button_supr, "button_supr");
            this.button_supr.BackColor = System.Drawing.Color.White;
            this.button_supr.Image = global::Noemi.Properties.Resources.moins;
            this.button_supr.Name = "button_supr";
            this.button_supr.UseVisualStyleBackColor = false;
            this.button_supr.Click += new System.EventHandler(this.button_supr_Click);
            // 
            // buttonAjouter
            // 
            resources.ApplyResources(this.buttonAjouter, "buttonAjouter");
            this.buttonAjouter.Image = global::Noemi.Properties.Resources.go_next_32;
            this.buttonAjouter.Name = "buttonAjouter";
            this.buttonAjouter.UseVisualStyleBackColor = true;
            this.buttonAjouter.Click += new System.EventHandler(this.buttonAjouter_Click);
            // 
            // buttonRetirer
            // 
            resources.ApplyResources(this.buttonRetirer, "buttonRetirer");
            this.buttonRetirer.Image = global::Noemi.Properties.Resources.go_previous_32;
            this.buttonRetirer.Name = "buttonRetirer";
            this.buttonRetirer.UseVisualStyleBackColor = true;
            this.buttonRetirer.Click += new System.EventHandler(this.buttonRetirer_Click);
            // 
            // textBoxRecherche
            // 
            this.textBoxRecherche.AcceptsTab = true;
            resources.ApplyResources(this.textBoxRecherche, "textBoxRecherche");
            this.textBoxRecherche.Name = "textBoxRecherche";
            this.textBoxRecherche.TextChanged += new System.EventHandler(this.textBoxRecherche_TextChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // dataGridViewPieceNoemi
            // 
            this.dataGridViewPieceNoemi.AllowDrop = true;
            this.dataGridViewPieceNoemi.AllowUserToAddRows = false;
            this.dataGridViewPieceNoemi.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dataGridViewPieceNoemi, "dataGridViewPieceNoemi");
            this.dataGridViewPieceNoemi.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewPieceNoemi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewPieceNoemi.Name = "dataGridViewPieceNoemi";
            this.dataGridViewPieceNoemi.RowHeadersVisible = false;
            this.dataGridViewPieceNoemi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // dataGridViewPieceUser
            // 
            this.dataGridViewPieceUser.AllowDrop = true;
            this.dataGridViewPieceUser.AllowUserToAddRows = false;
            this.dataGridViewPieceUser.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dataGridViewPieceUser, "dataGridViewPieceUser");
            this.dataGridViewPieceUser.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewPieceUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewPieceUser.Name = "dataGridViewPieceUser";
            this.dataGridViewPieceUser.RowHeadersVisible = false;
            this.dataGridViewPieceUser.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // buttonUp
            // 
            resources.ApplyResources(this.buttonUp, "buttonUp");
            this.buttonUp.Image = global::Noemi.Properties.Resources.go_up_32;
            this.buttonUp.Name = "buttonUp";
            this.buttonUp.UseVisualStyleBackColor = true;
            this.buttonUp.Click += new System.EventHandler(this.buttonUp_Click);
            // 
            // buttonDown
            // 
            resources.ApplyResources(this.buttonDown, "buttonDown");
            this.buttonDown.Image = global::Noemi.Properties.Resources.go_down_32;
            this.buttonDown.Name = "buttonDown";
            this.buttonDown.UseVisualStyleBackColor = true;
            this.buttonDown.Click += new System.EventHandler(this.buttonDown_Click);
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
            // checkBoxTri
            // 
            resources.ApplyResources(this.checkBoxTri, "checkBoxTri");
            this.checkBoxTri.Name = "checkBoxTri";
            this.checkBoxTri.UseVisualStyleBackColor = true;
            // 
            // FM_ParamProfil
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BT_Annuler;
            this.Controls.Add(this.checkBoxTri);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.buttonDown);
            this.Controls.Add(this.buttonUp);
            this.Controls.Add(this.dataGridViewPieceUser);
            this.Controls.Add(this.dataGridViewPieceNoemi);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.textBoxRecherche);
            this.Controls.Add(this.buttonRetirer);
            this.Controls.Add(this.buttonAjouter);
            this.Controls.Add(this.button_supr);
            this.Controls.Add(this.textBoxNom);
            this.Controls.Add(this.labelNom);
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Valider);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ParamProfil";
            this.ShowInTaskbar = false;
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPieceNoemi)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewPieceUser)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.Button BT_Annuler;
        private System.Windows.Forms.TextBox textBoxNom;
        private System.Windows.Forms.Label labelNom;
        private System.Windows.Forms.Button button_supr;
        private System.Windows.Forms.Button buttonAjouter;
        private System.Windows.Forms.Button buttonRetirer;
        private System.Windows.Forms.TextBox textBoxRecherche;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DataGridView dataGridViewPieceNoemi;
        private System.Windows.Forms.DataGridView dataGridViewPieceUser;
        private System.Windows.Forms.Button buttonUp;
        private System.Windows.Forms.Button buttonDown;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox checkBoxTri;
    }
}
