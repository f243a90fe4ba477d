namespace Noemi.Presentation.Volume
{
    partial class ENT_DescenteVolume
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.comboBoxChargeExploitation = new System.Windows.Forms.ComboBox();
            this.label_charge_exploitation = new System.Windows.Forms.Label();
            this.label_poutre_info = new System.Windows.Forms.Label();
            this.label_moise_info = new System.Windows.Forms.Label();
            this.label_poteau_info = new System.Windows.Forms.Label();
            this.label_poutre_resultat = new System.Windows.Forms.Label();
            this.label_moise_resultat = new System.Windows.Forms.Label();
            this.labelpoteau_resultat = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.labelLongueur = new System.Windows.Forms.Label();
            this.labelLargeur = new System.Windows.Forms.Label();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label_poutre_info_ca = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label_ca_Poutre = new System.Windows.Forms.Label();
            this.label_ca_moise = new System.Windows.Forms.Label();
            this.label_ca_poteau = new System.Windows.Forms.Label();
            this.label_panatrap_class = new System.Windows.Forms.Label();
            this.label_plancher_classe = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.panel_wpf = new System.Windows.Forms.Panel();
            this.grpb_Hypothese = new System.Windows.Forms.GroupBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.grpb_Hypothese.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // comboBoxChargeExploitation
            // 
            this.comboBoxChargeExploitation.FormattingEnabled = true;
            this.comboBoxChargeExploitation.Location = new System.Drawing.Point(178, 136);
            this.comboBoxChargeExploitation.Name = "comboBoxChargeExploitation";
            this.comboBoxChargeExploitation.Size = new System.Drawing.Size(121, 21);
            this.comboBoxChargeExploitation.TabIndex = 0;
            // 
            // label_charge_exploitation
            // 
            this.label_charge_exploitation.AutoSize = true;
            this.label_charge_exploitation.Location = new System.Drawing.Point(67, 139);
            this.label_charge_exploitation.Name = "label_charge_exploitation";
            this.label_charge_exploitation.Size = new System.Drawing.Size(105, 13);
            this.label_charge_exploitation.TabIndex = 1;
            this.label_charge_exploitation.Text = "Charge d'exploitation";
            // 
            // label_poutre_info
            // 
            this.label_poutre_info.AutoSize = true;
            this.label_poutre_info.Location = new System.Drawing.Point(40, 34);
            this.label_poutre_info.Name = "label_poutre_info";
            this.label_poutre_info.Size = new System.Drawing.Size(143, 13);
            this.label_poutre_info.TabIndex = 2;
            this.label_poutre_info.Text = "Poutre la plus chargée :";
            // 
            // label_moise_info
            // 
            this.label_moise_info.AutoSize = true;
            this.label_moise_info.Location = new System.Drawing.Point(40, 77);
            this.label_moise_info.Name = "label_moise_info";
            this.label_moise_info.Size = new System.Drawing.Size(139, 13);
            this.label_moise_info.TabIndex = 3;
            this.label_moise_info.Text = "Moise la plus chargée :";
            // 
            // label_poteau_info
            // 
            this.label_poteau_info.AutoSize = true;
            this.label_poteau_info.Location = new System.Drawing.Point(40, 127);
            this.label_poteau_info.Name = "label_poteau_info";
            this.label_poteau_info.Size = new System.Drawing.Size(139, 13);
            this.label_poteau_info.TabIndex = 4;
            this.label_poteau_info.Text = "Poteau le plus chargé :";
            // 
            // label_poutre_resultat
            // 
            this.label_poutre_resultat.AutoSize = true;
            this.label_poutre_resultat.Location = new System.Drawing.Point(189, 34);
            this.label_poutre_resultat.Name = "label_poutre_resultat";
            this.label_poutre_resultat.Size = new System.Drawing.Size(49, 13);
            this.label_poutre_resultat.TabIndex = 5;
            this.label_poutre_resultat.Text = "XXX kg";
            // 
            // label_moise_resultat
            // 
            this.label_moise_resultat.AutoSize = true;
            this.label_moise_resultat.Location = new System.Drawing.Point(189, 77);
            this.label_moise_resultat.Name = "label_moise_resultat";
            this.label_moise_resultat.Size = new System.Drawing.Size(49, 13);
            this.label_moise_resultat.TabIndex = 6;
            this.label_moise_resultat.Text = "XXX kg";
            // 
            // labelpoteau_resultat
            // 
            this.labelpoteau_resultat.AutoSize = true;
            this.labelpoteau_resultat.Location = new System.Drawing.Point(189, 127);
            this.labelpoteau_resultat.Name = "labelpoteau_resultat";
            this.labelpoteau_resultat.Size = new System.Drawing.Size(49, 13);
            this.labelpoteau_resultat.TabIndex = 7;
            this.labelpoteau_resultat.Text = "XXX kg";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(40, 27);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(60, 13);
            this.label5.TabIndex = 9;
            this.label5.Text = "Longueur";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(40, 50);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(54, 13);
            this.label6.TabIndex = 10;
            this.label6.Text = "Largeur ";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(40, 76);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(52, 13);
            this.label7.TabIndex = 11;
            this.label7.Text = "Hauteur";
            // 
            // labelLongueur
            // 
            this.labelLongueur.AutoSize = true;
            this.labelLongueur.Location = new System.Drawing.Point(121, 27);
            this.labelLongueur.Name = "labelLongueur";
            this.labelLongueur.Size = new System.Drawing.Size(49, 13);
            this.labelLongueur.TabIndex = 12;
            this.labelLongueur.Text = "XXX kg";
            // 
            // labelLargeur
            // 
            this.labelLargeur.AutoSize = true;
            this.labelLargeur.Location = new System.Drawing.Point(121, 52);
            this.labelLargeur.Name = "labelLargeur";
            this.labelLargeur.Size = new System.Drawing.Size(49, 13);
            this.labelLargeur.TabIndex = 13;
            this.labelLargeur.Text = "XXX kg";
            // 
            // labelHauteur
            // 
            this.labelHauteur.AutoSize = true;
            this.labelHauteur.Location = new System.Drawing.Point(121, 76);
            this.labelHauteur.Name = "labelHauteur";
            this.labelHauteur.Size = new System.Drawing.Size(49, 13);
            this.labelHauteur.TabIndex = 14;
            this.labelHauteur.Text = "XXX kg";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(35, 225);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(261, 13);
            this.label8.TabIndex = 15;
            this.label8.Text = "Calcul avec charge d'exploitation sur 1 niveau et demi";
            // 
            // label_poutre_info_ca
            // 
            this.label_poutre_info_ca.AutoSize = true;
            this.label_poutre_info_ca.Location = new System.Drawing.Point(54, 55);
            this.label_poutre_info_ca.Name = "label_poutre_info_ca";
            this.label_poutre_info_ca.Size = new System.Drawing.Size(117, 13);
            this.label_poutre_info_ca.TabIndex = 16;
            this.label_poutre_info_ca.Text = "Charge admissible :";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(54, 99);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(117, 13);
            this.label10.TabIndex = 17;
            this.label10.Text = "Charge admissible :";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(54, 150);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(117, 13);
            this.label11.TabIndex = 18;
            this.label11.Text = "Charge admissible :";
            // 
            // label_ca_Poutre
            // 
            this.label_ca_Poutre.AutoSize = true;
            this.label_ca_Poutre.Location = new System.Drawing.Point(189, 55);
            this.label_ca_Poutre.Name = "label_ca_Poutre";
            this.label_ca_Poutre.Size = new System.Drawing.Size(49, 13);
            this.label_ca_Poutre.TabIndex = 19;
            this.label_ca_Poutre.Text = "XXX kg";
            // 
            // label_ca_moise
            // 
            this.label_ca_moise.AutoSize = true;
            this.label_ca_moise.Location = new System.Drawing.Point(189, 99);
            this.label_ca_moise.Name = "label_ca_moise";
            this.label_ca_moise.Size = new System.Drawing.Size(49, 13);
            this.label_ca_moise.TabIndex = 20;
            this.label_ca_moise.Text = "XXX kg";
            // 
            // label_ca_poteau
            // 
            this.label_ca_poteau.AutoSize = true;
            this.label_ca_poteau.Location = new System.Drawing.Point(189, 150);
            this.label_ca_poteau.Name = "label_ca_poteau";
            this.label_ca_poteau.Size = new System.Drawing.Size(49, 13);
            this.label_ca_poteau.TabIndex = 21;
            this.label_ca_poteau.Text = "XXX kg";
            // 
            // label_panatrap_class
            // 
            this.label_panatrap_class.AutoSize = true;
            this.label_panatrap_class.Location = new System.Drawing.Point(161, 200);
            this.label_panatrap_class.Name = "label_panatrap_class";
            this.label_panatrap_class.Size = new System.Drawing.Size(28, 13);
            this.label_panatrap_class.TabIndex = 22;
            this.label_panatrap_class.Text = "XXX";
            // 
            // label_plancher_classe
            // 
            this.label_plancher_classe.AutoSize = true;
            this.label_plancher_classe.Location = new System.Drawing.Point(161, 176);
            this.label_plancher_classe.Name = "label_plancher_classe";
            this.label_plancher_classe.Size = new System.Drawing.Size(28, 13);
            this.label_plancher_classe.TabIndex = 23;
            this.label_plancher_classe.Text = "XXX";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(69, 200);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(86, 13);
            this.label2.TabIndex = 24;
            this.label2.Text = "Panatrap classe ";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(69, 176);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(82, 13);
            this.label3.TabIndex = 25;
            this.label3.Text = "Plancher classe";
            // 
            // panel_wpf
            // 
            this.panel_wpf.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panel_wpf.Location = new System.Drawing.Point(330, 12);
            this.panel_wpf.Name = "panel_wpf";
            this.panel_wpf.Size = new System.Drawing.Size(665, 420);
            this.panel_wpf.TabIndex = 26;
            // 
            // grpb_Hypothese
            // 
            this.grpb_Hypothese.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Hypothese.Controls.Add(this.labelHauteur);
            this.grpb_Hypothese.Controls.Add(this.label6);
            this.grpb_Hypothese.Controls.Add(this.label5);
            this.grpb_Hypothese.Controls.Add(this.label7);
            this.grpb_Hypothese.Controls.Add(this.labelLongueur);
            this.grpb_Hypothese.Controls.Add(this.labelLargeur);
            this.grpb_Hypothese.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.grpb_Hypothese.Location = new System.Drawing.Point(29, 12);
            this.grpb_Hypothese.Name = "grpb_Hypothese";
            this.grpb_Hypothese.Size = new System.Drawing.Size(267, 118);
            this.grpb_Hypothese.TabIndex = 27;
            this.grpb_Hypothese.TabStop = false;
            this.grpb_Hypothese.Text = "Hypothèse";
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.label_poutre_info_ca);
            this.groupBox1.Controls.Add(this.label_poutre_info);
            this.groupBox1.Controls.Add(this.label_moise_info);
            this.groupBox1.Controls.Add(this.label_poteau_info);
            this.groupBox1.Controls.Add(this.label_poutre_resultat);
            this.groupBox1.Controls.Add(this.label_moise_resultat);
            this.groupBox1.Controls.Add(this.labelpoteau_resultat);
            this.groupBox1.Controls.Add(this.label_ca_poteau);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.label_ca_moise);
            this.groupBox1.Controls.Add(this.label11);
            this.groupBox1.Controls.Add(this.label_ca_Poutre);
            this.groupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.groupBox1.Location = new System.Drawing.Point(29, 252);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(267, 180);
            this.groupBox1.TabIndex = 28;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Résultats";
            // 
            // ENT_DescenteVolume
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1007, 443);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.grpb_Hypothese);
            this.Controls.Add(this.panel_wpf);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label_plancher_classe);
            this.Controls.Add(this.label_panatrap_class);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label_charge_exploitation);
            this.Controls.Add(this.comboBoxChargeExploitation);
            this.MinimumSize = new System.Drawing.Size(1023, 482);
            this.Name = "ENT_DescenteVolume";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Descente de charge";
            this.grpb_Hypothese.ResumeLayout(false);
            this.grpb_Hypothese.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ComboBox comboBoxChargeExploitation;
        private System.Windows.Forms.Label label_charge_exploitation;
        private System.Windows.Forms.Label label_poutre_info;
        private System.Windows.Forms.Label label_moise_info;
        private System.Windows.Forms.Label label_poteau_info;
        private System.Windows.Forms.Label label_poutre_resultat;
        private System.Windows.Forms.Label label_moise_resultat;
        private System.Windows.Forms.Label labelpoteau_resultat;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label labelLongueur;
        private System.Windows.Forms.Label labelLargeur;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label_poutre_info_ca;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label_ca_Poutre;
        private System.Windows.Forms.Label label_ca_moise;
        private System.Windows.Forms.Label label_ca_poteau;
        private System.Windows.Forms.Label label_panatrap_class;
        private System.Windows.Forms.Label label_plancher_classe;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Panel panel_wpf;
        private System.Windows.Forms.GroupBox grpb_Hypothese;
        private System.Windows.Forms.GroupBox groupBox1;
    }
}
