namespace Noemi.Presentation
{
    partial class ESC_CrabAlu
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.GroupBox gb_Hauteur;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cbb_Hauteur;
        private System.Windows.Forms.GroupBox gb_EtageBase;
        private System.Windows.Forms.ComboBox cbb_EtageBase;
        private System.Windows.Forms.GroupBox gb_TypeMoises;
        private System.Windows.Forms.ComboBox cbb_TypeMoises;
        private System.Windows.Forms.GroupBox gb_Goupilles;
        private System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.GroupBox gb_MontantEmbase;
        private System.Windows.Forms.ComboBox cbb_MontantEmbase;
        private System.Windows.Forms.GroupBox gb_GCPalier;
        private System.Windows.Forms.CheckBox cb_GCPalier;
        private System.Windows.Forms.GroupBox gb_Amarrage;
        private System.Windows.Forms.ComboBox cbb_Amarrage;
        private System.Windows.Forms.GroupBox gb_Nombre;
        private System.Windows.Forms.ComboBox cbb_Nombre;
        private System.Windows.Forms.GroupBox gb_MontageSecu;
        private System.Windows.Forms.CheckBox checkBox1;
        private System.Windows.Forms.Button button1;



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
            this.gb_Hauteur = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cbb_Hauteur = new System.Windows.Forms.ComboBox();
            this.gb_EtageBase = new System.Windows.Forms.GroupBox();
            this.cbb_EtageBase = new System.Windows.Forms.ComboBox();
            this.gb_TypeMoises = new System.Windows.Forms.GroupBox();
            this.cbb_TypeMoises = new System.Windows.Forms.ComboBox();
            this.gb_Goupilles = new System.Windows.Forms.GroupBox();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.gb_MontantEmbase = new System.Windows.Forms.GroupBox();
            this.cbb_MontantEmbase = new System.Windows.Forms.ComboBox();
            this.gb_GCPalier = new System.Windows.Forms.GroupBox();
            this.cb_GCPalier = new System.Windows.Forms.CheckBox();
            this.gb_Amarrage = new System.Windows.Forms.GroupBox();
            this.cbb_Amarrage = new System.Windows.Forms.ComboBox();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.cbb_Nombre = new System.Windows.Forms.ComboBox();
            this.gb_MontageSecu = new System.Windows.Forms.GroupBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.button1 = new System.Windows.Forms.Button();
            this.gb_Hauteur.SuspendLayout();
            this.gb_EtageBase.SuspendLayout();
            this.gb_TypeMoises.SuspendLayout();
            this.gb_Goupilles.SuspendLayout();
            this.gb_MontantEmbase.SuspendLayout();
            this.gb_GCPalier.SuspendLayout();
            this.gb_Amarrage.SuspendLayout();
            this.gb_Nombre.SuspendLayout();
            this.gb_MontageSecu.SuspendLayout();
            this.SuspendLayout();
            // gb_Hauteur
            this.gb_Hauteur.BackColor = System.Drawing.Color.Transparent;
            this.gb_Hauteur.Controls.Add(this.label1);
            this.gb_Hauteur.Controls.Add(this.cbb_Hauteur);
            this.gb_Hauteur.Location = new System.Drawing.Point(15, 24);
            this.gb_Hauteur.Name = "gb_Hauteur";
            this.gb_Hauteur.Size = new System.Drawing.Size(157, 62);
            this.gb_Hauteur.TabIndex = 0;
            this.gb_Hauteur.TabStop = false;
            this.gb_Hauteur.Text = "Hauteur de l\'escalier";
            // label1
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(122, 31);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(15, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "m";
            // cbb_Hauteur
            this.cbb_Hauteur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Hauteur.FormattingEnabled = true;
            this.cbb_Hauteur.Location = new System.Drawing.Point(33, 28);
            this.cbb_Hauteur.Name = "cbb_Hauteur";
            this.cbb_Hauteur.Size = new System.Drawing.Size(76, 21);
            this.cbb_Hauteur.TabIndex = 1;
            // gb_EtageBase
            this.gb_EtageBase.BackColor = System.Drawing.Color.Transparent;
            this.gb_EtageBase.Controls.Add(this.cbb_EtageBase);
            this.gb_EtageBase.Location = new System.Drawing.Point(193, 24);
            this.gb_EtageBase.Name = "gb_EtageBase";
            this.gb_EtageBase.Size = new System.Drawing.Size(104, 62);
            this.gb_EtageBase.TabIndex = 1;
            this.gb_EtageBase.TabStop = false;
            this.gb_EtageBase.Text = "Etage de base";
            // cbb_EtageBase
            this.cbb_EtageBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_EtageBase.FormattingEnabled = true;
            this.cbb_EtageBase.Location = new System.Drawing.Point(20, 28);
            this.cbb_EtageBase.Name = "cbb_EtageBase";
            this.cbb_EtageBase.Size = new System.Drawing.Size(79, 21);
            this.cbb_EtageBase.TabIndex = 0;
            // gb_TypeMoises
            this.gb_TypeMoises.BackColor = System.Drawing.Color.Transparent;
            this.gb_TypeMoises.Controls.Add(this.cbb_TypeMoises);
            this.gb_TypeMoises.Location = new System.Drawing.Point(15, 103);
            this.gb_TypeMoises.Name = "gb_TypeMoises";
            this.gb_TypeMoises.Size = new System.Drawing.Size(157, 62);
            this.gb_TypeMoises.TabIndex = 2;
            this.gb_TypeMoises.TabStop = false;
            this.gb_TypeMoises.Text = "Type de moises";
            // cbb_TypeMoises
            this.cbb_TypeMoises.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_TypeMoises.FormattingEnabled = true;
            this.cbb_TypeMoises.Location = new System.Drawing.Point(16, 26);
            this.cbb_TypeMoises.Name = "cbb_TypeMoises";
            this.cbb_TypeMoises.Size = new System.Drawing.Size(121, 21);
            this.cbb_TypeMoises.TabIndex = 0;
            // gb_Goupilles
            this.gb_Goupilles.BackColor = System.Drawing.Color.Transparent;
            this.gb_Goupilles.Controls.Add(this.cbb_Goupilles);
            this.gb_Goupilles.Location = new System.Drawing.Point(193, 103);
            this.gb_Goupilles.Name = "gb_Goupilles";
            this.gb_Goupilles.Size = new System.Drawing.Size(104, 62);
            this.gb_Goupilles.TabIndex = 3;
            this.gb_Goupilles.TabStop = false;
            this.gb_Goupilles.Text = "Goupilles";
            // cbb_Goupilles
            this.cbb_Goupilles.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Location = new System.Drawing.Point(20, 26);
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            this.cbb_Goupilles.Size = new System.Drawing.Size(79, 21);
            this.cbb_Goupilles.TabIndex = 0;
            // gb_MontantEmbase
            this.gb_MontantEmbase.BackColor = System.Drawing.Color.Transparent;
            this.gb_MontantEmbase.Controls.Add(this.cbb_MontantEmbase);
            this.gb_MontantEmbase.Location = new System.Drawing.Point(15, 188);
            this.gb_MontantEmbase.Name = "gb_MontantEmbase";
            this.gb_MontantEmbase.Size = new System.Drawing.Size(157, 62);
            this.gb_MontantEmbase.TabIndex = 4;
            this.gb_MontantEmbase.TabStop = false;
            this.gb_MontantEmbase.Text = "Montant Embase";
            // cbb_MontantEmbase
            this.cbb_MontantEmbase.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_MontantEmbase.FormattingEnabled = true;
            this.cbb_MontantEmbase.Location = new System.Drawing.Point(16, 22);
            this.cbb_MontantEmbase.Name = "cbb_MontantEmbase";
            this.cbb_MontantEmbase.Size = new System.Drawing.Size(121, 21);
            this.cbb_MontantEmbase.TabIndex = 0;
            // gb_GCPalier
            this.gb_GCPalier.BackColor = System.Drawing.Color.Transparent;
            this.gb_GCPalier.Controls.Add(this.cb_GCPalier);
            this.gb_GCPalier.Location = new System.Drawing.Point(193, 188);
            this.gb_GCPalier.Name = "gb_GCPalier";
            this.gb_GCPalier.Size = new System.Drawing.Size(104, 62);
            this.gb_GCPalier.TabIndex = 5;
            this.gb_GCPalier.TabStop = false;
            this.gb_GCPalier.Text = "GC Palier";
            // cb_GCPalier
            this.cb_GCPalier.AutoSize = true;
            this.cb_GCPalier.Checked = true;
            this.cb_GCPalier.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cb_GCPalier.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cb_GCPalier.Location = new System.Drawing.Point(6, 22);
            this.cb_GCPalier.Name = "cb_GCPalier";
            this.cb_GCPalier.Size = new System.Drawing.Size(82, 17);
            this.cb_GCPalier.TabIndex = 0;
            this.cb_GCPalier.Text = "GC à 1 m 50";
            this.cb_GCPalier.UseVisualStyleBackColor = true;
            // gb_Amarrage
            this.gb_Amarrage.BackColor = System.Drawing.Color.Transparent;
            this.gb_Amarrage.Controls.Add(this.cbb_Amarrage);
            this.gb_Amarrage.Location = new System.Drawing.Point(15, 261);
            this.gb_Amarrage.Name = "gb_Amarrage";
            this.gb_Amarrage.Size = new System.Drawing.Size(157, 62);
            this.gb_Amarrage.TabIndex = 6;
            this.gb_Amarrage.TabStop = false;
            this.gb_Amarrage.Text = "Amarrage";
            // cbb_Amarrage
            this.cbb_Amarrage.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Amarrage.FormattingEnabled = true;
            this.cbb_Amarrage.Location = new System.Drawing.Point(16, 23);
            this.cbb_Amarrage.Name = "cbb_Amarrage";
            this.cbb_Amarrage.Size = new System.Drawing.Size(121, 21);
            this.cbb_Amarrage.TabIndex = 0;
            // gb_Nombre
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.cbb_Nombre);
            this.gb_Nombre.Location = new System.Drawing.Point(193, 261);
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.Size = new System.Drawing.Size(104, 62);
            this.gb_Nombre.TabIndex = 7;
            this.gb_Nombre.TabStop = false;
            this.gb_Nombre.Text = "Nombre";
            // cbb_Nombre
            this.cbb_Nombre.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Nombre.FormattingEnabled = true;
            this.cbb_Nombre.Location = new System.Drawing.Point(19, 23);
            this.cbb_Nombre.Name = "cbb_Nombre";
            this.cbb_Nombre.Size = new System.Drawing.Size(80, 21);
            this.cbb_Nombre.TabIndex = 0;
            // gb_MontageSecu
            this.gb_MontageSecu.BackColor = System.Drawing.Color.Transparent;
            this.gb_MontageSecu.Controls.Add(this.checkBox1);
            this.gb_MontageSecu.Location = new System.Drawing.Point(15, 329);
            this.gb_MontageSecu.Name = "gb_MontageSecu";
            this.gb_MontageSecu.Size = new System.Drawing.Size(157, 62);
            this.gb_MontageSecu.TabIndex = 8;
            this.gb_MontageSecu.TabStop = false;
            this.gb_MontageSecu.Text = "Sécurité";
            // checkBox1
            this.checkBox1.AutoSize = true;
            this.checkBox1.Checked = true;
            this.checkBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.checkBox1.Location = new System.Drawing.Point(15, 25);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(120, 17);
            this.checkBox1.TabIndex = 0;
            this.checkBox1.Text = "Montage en sécurité";
            this.checkBox1.UseVisualStyleBackColor = true;
            // button1
            this.button1.BackColor = System.Drawing.Color.White;
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button1.Location = new System.Drawing.Point(199, 346);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(79, 30);
            this.button1.TabIndex = 9;
            this.button1.Text = "OK";
            this.button1.UseVisualStyleBackColor = false;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // ESC_CrabAlu
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(312, 401);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.gb_MontageSecu);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.gb_Amarrage);
            this.Controls.Add(this.gb_GCPalier);
            this.Controls.Add(this.gb_MontantEmbase);
            this.Controls.Add(this.gb_Goupilles);
            this.Controls.Add(this.gb_TypeMoises);
            this.Controls.Add(this.gb_EtageBase);
            this.Controls.Add(this.gb_Hauteur);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ESC_CrabAlu";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CRABESCAL Alu Automatique";
            this.gb_Hauteur.ResumeLayout(false);
            this.gb_Hauteur.PerformLayout();
            this.gb_EtageBase.ResumeLayout(false);
            this.gb_TypeMoises.ResumeLayout(false);
            this.gb_Goupilles.ResumeLayout(false);
            this.gb_MontantEmbase.ResumeLayout(false);
            this.gb_GCPalier.ResumeLayout(false);
            this.gb_GCPalier.PerformLayout();
            this.gb_Amarrage.ResumeLayout(false);
            this.gb_Nombre.ResumeLayout(false);
            this.gb_MontageSecu.ResumeLayout(false);
            this.gb_MontageSecu.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

    }
}
