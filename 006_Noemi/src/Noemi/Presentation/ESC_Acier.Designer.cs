namespace Noemi.Presentation
{
    partial class ESC_Acier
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cb_Hauteur = new System.Windows.Forms.CheckBox();
            this.button1 = new System.Windows.Forms.Button();
            this.cbb_Hauteur = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.cbb_typeMoises = new System.Windows.Forms.ComboBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.cbb_MontantEmbase = new System.Windows.Forms.ComboBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.cbb_Amarrage = new System.Windows.Forms.ComboBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.cb_GCPalier = new System.Windows.Forms.CheckBox();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.cbb_Largeur = new System.Windows.Forms.ComboBox();
            this.groupBox8 = new System.Windows.Forms.GroupBox();
            this.cbb_EtageBase = new System.Windows.Forms.ComboBox();
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.groupBox10 = new System.Windows.Forms.GroupBox();
            this.cbb_Nombre = new System.Windows.Forms.ComboBox();
            this.BT_EscalAcier = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox7.SuspendLayout();
            this.groupBox8.SuspendLayout();
            this.groupBox9.SuspendLayout();
            this.groupBox10.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.cb_Hauteur);
            this.groupBox1.Controls.Add(this.button1);
            this.groupBox1.Controls.Add(this.cbb_Hauteur);
            this.groupBox1.Location = new System.Drawing.Point(19, 14);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(253, 97);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Hauteur";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(103, 32);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(15, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "m";
            // 
            // cb_Hauteur
            // 
            this.cb_Hauteur.AutoSize = true;
            this.cb_Hauteur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cb_Hauteur.Location = new System.Drawing.Point(33, 69);
            this.cb_Hauteur.Name = "cb_Hauteur";
            this.cb_Hauteur.Size = new System.Drawing.Size(175, 17);
            this.cb_Hauteur.TabIndex = 2;
            this.cb_Hauteur.Text = "Limon 4 marches au sol (1.00 m)";
            this.cb_Hauteur.UseVisualStyleBackColor = true;
            // 
            // button1
            // 
            this.button1.BackColor = System.Drawing.Color.White;
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button1.Location = new System.Drawing.Point(127, 23);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(120, 30);
            this.button1.TabIndex = 1;
            this.button1.Text = "Ajouter niveau interm.";
            this.button1.UseVisualStyleBackColor = false;
            // 
            // cbb_Hauteur
            // 
            this.cbb_Hauteur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Hauteur.FormattingEnabled = true;
            this.cbb_Hauteur.Location = new System.Drawing.Point(16, 29);
            this.cbb_Hauteur.Name = "cbb_Hauteur";
            this.cbb_Hauteur.Size = new System.Drawing.Size(84, 21);
            this.cbb_Hauteur.TabIndex = 0;
            // 
            // groupBox2
            // 
            this.groupBox2.BackColor = System.Drawing.Color.Transparent;
            this.groupBox2.Controls.Add(this.cbb_typeMoises);
            this.groupBox2.Location = new System.Drawing.Point(18, 116);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(135, 55);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Type de moises";
            // 
            // cbb_typeMoises
            // 
            this.cbb_typeMoises.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_typeMoises.FormattingEnabled = true;
            this.cbb_typeMoises.Location = new System.Drawing.Point(13, 23);
            this.cbb_typeMoises.Name = "cbb_typeMoises";
            this.cbb_typeMoises.Size = new System.Drawing.Size(111, 21);
            this.cbb_typeMoises.TabIndex = 0;
            // 
            // groupBox3
            // 
            this.groupBox3.BackColor = System.Drawing.Color.Transparent;
            this.groupBox3.Controls.Add(this.cbb_MontantEmbase);
            this.groupBox3.Location = new System.Drawing.Point(18, 177);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(135, 55);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Montant Embase";
            // 
            // cbb_MontantEmbase
            // 
            this.cbb_MontantEmbase.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_MontantEmbase.FormattingEnabled = true;
            this.cbb_MontantEmbase.Location = new System.Drawing.Point(13, 19);
            this.cbb_MontantEmbase.Name = "cbb_MontantEmbase";
            this.cbb_MontantEmbase.Size = new System.Drawing.Size(111, 21);
            this.cbb_MontantEmbase.TabIndex = 0;
            // 
            // groupBox4
            // 
            this.groupBox4.BackColor = System.Drawing.Color.Transparent;
            this.groupBox4.Controls.Add(this.cbb_Amarrage);
            this.groupBox4.Location = new System.Drawing.Point(18, 238);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(135, 55);
            this.groupBox4.TabIndex = 2;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Amarrage";
            // 
            // cbb_Amarrage
            // 
            this.cbb_Amarrage.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Amarrage.FormattingEnabled = true;
            this.cbb_Amarrage.Location = new System.Drawing.Point(13, 19);
            this.cbb_Amarrage.Name = "cbb_Amarrage";
            this.cbb_Amarrage.Size = new System.Drawing.Size(111, 21);
            this.cbb_Amarrage.TabIndex = 0;
            // 
            // groupBox5
            // 
            this.groupBox5.BackColor = System.Drawing.Color.Transparent;
            this.groupBox5.Controls.Add(this.cb_GCPalier);
            this.groupBox5.Location = new System.Drawing.Point(18, 299);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(135, 55);
            this.groupBox5.TabIndex = 2;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "GC Palier";
            // 
            // cb_GCPalier
            // 
            this.cb_GCPalier.AutoSize = true;
            this.cb_GCPalier.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cb_GCPalier.Location = new System.Drawing.Point(13, 25);
            this.cb_GCPalier.Name = "cb_GCPalier";
            this.cb_GCPalier.Size = new System.Drawing.Size(82, 17);
            this.cb_GCPalier.TabIndex = 0;
            this.cb_GCPalier.Text = "GC à 1 m 50";
            this.cb_GCPalier.UseVisualStyleBackColor = true;
            // 
            // groupBox6
            // 
            this.groupBox6.BackColor = System.Drawing.Color.Transparent;
            this.groupBox6.Controls.Add(this.checkBox1);
            this.groupBox6.Location = new System.Drawing.Point(18, 360);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(135, 55);
            this.groupBox6.TabIndex = 2;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "Sécurité";
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.checkBox1.Location = new System.Drawing.Point(13, 22);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(62, 17);
            this.checkBox1.TabIndex = 0;
            this.checkBox1.Text = "Sécurité";
            this.checkBox1.UseVisualStyleBackColor = true;
            // 
            // groupBox7
            // 
            this.groupBox7.BackColor = System.Drawing.Color.Transparent;
            this.groupBox7.Controls.Add(this.cbb_Largeur);
            this.groupBox7.Location = new System.Drawing.Point(168, 116);
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Size = new System.Drawing.Size(104, 55);
            this.groupBox7.TabIndex = 2;
            this.groupBox7.TabStop = false;
            this.groupBox7.Text = "Largeur";
            // 
            // cbb_Largeur
            // 
            this.cbb_Largeur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Largeur.FormattingEnabled = true;
            this.cbb_Largeur.Location = new System.Drawing.Point(6, 23);
            this.cbb_Largeur.Name = "cbb_Largeur";
            this.cbb_Largeur.Size = new System.Drawing.Size(92, 21);
            this.cbb_Largeur.TabIndex = 0;
            // 
            // groupBox8
            // 
            this.groupBox8.BackColor = System.Drawing.Color.Transparent;
            this.groupBox8.Controls.Add(this.cbb_EtageBase);
            this.groupBox8.Location = new System.Drawing.Point(168, 177);
            this.groupBox8.Name = "groupBox8";
            this.groupBox8.Size = new System.Drawing.Size(104, 55);
            this.groupBox8.TabIndex = 3;
            this.groupBox8.TabStop = false;
            this.groupBox8.Text = "Etage de base";
            // 
            // cbb_EtageBase
            // 
            this.cbb_EtageBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_EtageBase.FormattingEnabled = true;
            this.cbb_EtageBase.Location = new System.Drawing.Point(6, 19);
            this.cbb_EtageBase.Name = "cbb_EtageBase";
            this.cbb_EtageBase.Size = new System.Drawing.Size(92, 21);
            this.cbb_EtageBase.TabIndex = 0;
            // 
            // groupBox9
            // 
            this.groupBox9.BackColor = System.Drawing.Color.Transparent;
            this.groupBox9.Controls.Add(this.cbb_Goupilles);
            this.groupBox9.Location = new System.Drawing.Point(168, 238);
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.Size = new System.Drawing.Size(104, 55);
            this.groupBox9.TabIndex = 3;
            this.groupBox9.TabStop = false;
            this.groupBox9.Text = "Goupilles";
            // 
            // cbb_Goupilles
            // 
            this.cbb_Goupilles.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Location = new System.Drawing.Point(6, 19);
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            this.cbb_Goupilles.Size = new System.Drawing.Size(92, 21);
            this.cbb_Goupilles.TabIndex = 0;
            // 
            // groupBox10
            // 
            this.groupBox10.BackColor = System.Drawing.Color.Transparent;
            this.groupBox10.Controls.Add(this.cbb_Nombre);
            this.groupBox10.Location = new System.Drawing.Point(168, 299);
            this.groupBox10.Name = "groupBox10";
            this.groupBox10.Size = new System.Drawing.Size(104, 55);
            this.groupBox10.TabIndex = 3;
            this.groupBox10.TabStop = false;
            this.groupBox10.Text = "Nombre";
            // 
            // cbb_Nombre
            // 
            this.cbb_Nombre.Cursor = System.Windows.Forms.Cursors.Default;
            this.cbb_Nombre.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_Nombre.FormattingEnabled = true;
            this.cbb_Nombre.Location = new System.Drawing.Point(6, 23);
            this.cbb_Nombre.Name = "cbb_Nombre";
            this.cbb_Nombre.Size = new System.Drawing.Size(92, 21);
            this.cbb_Nombre.TabIndex = 0;
            // 
            // BT_EscalAcier
            // 
            this.BT_EscalAcier.BackColor = System.Drawing.Color.White;
            this.BT_EscalAcier.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BT_EscalAcier.Location = new System.Drawing.Point(184, 382);
            this.BT_EscalAcier.Name = "BT_EscalAcier";
            this.BT_EscalAcier.Size = new System.Drawing.Size(75, 23);
            this.BT_EscalAcier.TabIndex = 4;
            this.BT_EscalAcier.Text = "OK";
            this.BT_EscalAcier.UseVisualStyleBackColor = false;
            this.BT_EscalAcier.Click += new System.EventHandler(this.BT_EscalAcier_Click);
            // 
            // ESC_Acier
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(292, 434);
            this.Controls.Add(this.BT_EscalAcier);
            this.Controls.Add(this.groupBox10);
            this.Controls.Add(this.groupBox9);
            this.Controls.Add(this.groupBox8);
            this.Controls.Add(this.groupBox7);
            this.Controls.Add(this.groupBox6);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ESC_Acier";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Escalier Acier";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.groupBox7.ResumeLayout(false);
            this.groupBox8.ResumeLayout(false);
            this.groupBox9.ResumeLayout(false);
            this.groupBox10.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.GroupBox groupBox7;
        private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.GroupBox groupBox9;
        private System.Windows.Forms.GroupBox groupBox10;

        private System.Windows.Forms.Button BT_EscalAcier;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox cb_Hauteur;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ComboBox cbb_Hauteur;
        private System.Windows.Forms.ComboBox cbb_typeMoises;
        private System.Windows.Forms.ComboBox cbb_MontantEmbase;
        private System.Windows.Forms.ComboBox cbb_Amarrage;
        private System.Windows.Forms.CheckBox cb_GCPalier;
        private System.Windows.Forms.CheckBox checkBox1;
        private System.Windows.Forms.ComboBox cbb_Largeur;
        private System.Windows.Forms.ComboBox cbb_EtageBase;
        private System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.ComboBox cbb_Nombre;
    }
}
