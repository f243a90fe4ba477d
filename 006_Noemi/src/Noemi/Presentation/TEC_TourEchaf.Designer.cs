namespace Noemi.Presentation
{
    using System;
    using System.Windows.Forms;
    using System.ComponentModel;
    using System.Drawing;
    using Noemi.Utilitaires;

    partial class TEC_TourEchaf : System.Windows.Forms.Form
    {
        private IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TEC_TourEchaf));
            this.gb_niveaux_cadres = new System.Windows.Forms.GroupBox();
            this.bt_RentrerHauteur = new System.Windows.Forms.Button();
            this.bt_TabHauteur = new System.Windows.Forms.Button();
            this.cbb_NiveauCadre = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.gb_type_poutre = new System.Windows.Forms.GroupBox();
            this.cbb_TypeFourche = new System.Windows.Forms.ComboBox();
            this.gb_Clavetage = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this.cbb_ClavetagePoutre = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cbb_NbrPied = new System.Windows.Forms.ComboBox();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.num_NbTour = new System.Windows.Forms.NumericUpDown();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.gb_Type_Tour = new System.Windows.Forms.GroupBox();
            this.p_Dessin = new System.Windows.Forms.Panel();
            this.label7 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.cbb_LargeurCadre = new System.Windows.Forms.ComboBox();
            this.cbb_LongueurCadre = new System.Windows.Forms.ComboBox();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.gb_niveaux_cadres.SuspendLayout();
            this.gb_type_poutre.SuspendLayout();
            this.gb_Clavetage.SuspendLayout();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).BeginInit();
            this.gb_Type_Tour.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb_niveaux_cadres
            // 
            this.gb_niveaux_cadres.BackColor = System.Drawing.Color.Transparent;
            this.gb_niveaux_cadres.Controls.Add(this.bt_RentrerHauteur);
            this.gb_niveaux_cadres.Controls.Add(this.bt_TabHauteur);
            this.gb_niveaux_cadres.Controls.Add(this.cbb_NiveauCadre);
            this.gb_niveaux_cadres.Controls.Add(this.label1);
            resources.ApplyResources(this.gb_niveaux_cadres, "gb_niveaux_cadres");
            this.gb_niveaux_cadres.Name = "gb_niveaux_cadres";
            this.gb_niveaux_cadres.TabStop = false;
            // 
            // bt_RentrerHauteur
            // 
            this.bt_RentrerHauteur.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.bt_RentrerHauteur, "bt_RentrerHauteur");
            this.bt_RentrerHauteur.Name = "bt_RentrerHauteur";
            this.bt_RentrerHauteur.UseVisualStyleBackColor = false;
            this.bt_RentrerHauteur.Click += new System.EventHandler(this.bt_RentrerHauteurClick);
            // 
            // bt_TabHauteur
            // 
            this.bt_TabHauteur.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.bt_TabHauteur, "bt_TabHauteur");
            this.bt_TabHauteur.Name = "bt_TabHauteur";
            this.bt_TabHauteur.UseVisualStyleBackColor = false;
            this.bt_TabHauteur.Click += new System.EventHandler(this.bt_TabHauteur_Click);
            // 
            // cbb_NiveauCadre
            // 
            this.cbb_NiveauCadre.BackColor = System.Drawing.Color.White;
            this.cbb_NiveauCadre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_NiveauCadre, "cbb_NiveauCadre");
            this.cbb_NiveauCadre.FormattingEnabled = true;
            this.cbb_NiveauCadre.Name = "cbb_NiveauCadre";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // gb_type_poutre
            // 
            this.gb_type_poutre.BackColor = System.Drawing.Color.Transparent;
            this.gb_type_poutre.Controls.Add(this.cbb_TypeFourche);
            resources.ApplyResources(this.gb_type_poutre, "gb_type_poutre");
            this.gb_type_poutre.Name = "gb_type_poutre";
            this.gb_type_poutre.TabStop = false;
            // 
            // cbb_TypeFourche
            // 
            this.cbb_TypeFourche.BackColor = System.Drawing.Color.White;
            this.cbb_TypeFourche.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeFourche, "cbb_TypeFourche");
            this.cbb_TypeFourche.FormattingEnabled = true;
            this.cbb_TypeFourche.Name = "cbb_TypeFourche";
            // 
            // gb_Clavetage
            // 
            this.gb_Clavetage.BackColor = System.Drawing.Color.Transparent;
            this.gb_Clavetage.Controls.Add(this.label3);
            this.gb_Clavetage.Controls.Add(this.cbb_ClavetagePoutre);
            resources.ApplyResources(this.gb_Clavetage, "gb_Clavetage");
            this.gb_Clavetage.Name = "gb_Clavetage";
            this.gb_Clavetage.TabStop = false;
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // cbb_ClavetagePoutre
            // 
            this.cbb_ClavetagePoutre.BackColor = System.Drawing.Color.White;
            this.cbb_ClavetagePoutre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_ClavetagePoutre, "cbb_ClavetagePoutre");
            this.cbb_ClavetagePoutre.FormattingEnabled = true;
            this.cbb_ClavetagePoutre.Name = "cbb_ClavetagePoutre";
            this.cbb_ClavetagePoutre.SelectedIndexChanged += new System.EventHandler(this.cbb_ClavetagePoutre_SelectedIndexChanged);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // cbb_NbrPied
            // 
            this.cbb_NbrPied.BackColor = System.Drawing.Color.White;
            this.cbb_NbrPied.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_NbrPied, "cbb_NbrPied");
            this.cbb_NbrPied.FormattingEnabled = true;
            this.cbb_NbrPied.Name = "cbb_NbrPied";
            this.cbb_NbrPied.SelectedIndexChanged += new System.EventHandler(this.cbb_NbrPied_SelectedIndexChanged);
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
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.Image = Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // gb_Type_Tour
            // 
            this.gb_Type_Tour.BackColor = System.Drawing.Color.Transparent;
            this.gb_Type_Tour.Controls.Add(this.p_Dessin);
            this.gb_Type_Tour.Controls.Add(this.label7);
            this.gb_Type_Tour.Controls.Add(this.cbb_NbrPied);
            this.gb_Type_Tour.Controls.Add(this.label2);
            this.gb_Type_Tour.Controls.Add(this.label5);
            this.gb_Type_Tour.Controls.Add(this.label4);
            this.gb_Type_Tour.Controls.Add(this.cbb_LargeurCadre);
            this.gb_Type_Tour.Controls.Add(this.cbb_LongueurCadre);
            resources.ApplyResources(this.gb_Type_Tour, "gb_Type_Tour");
            this.gb_Type_Tour.Name = "gb_Type_Tour";
            this.gb_Type_Tour.TabStop = false;
            // 
            // p_Dessin
            // 
            resources.ApplyResources(this.p_Dessin, "p_Dessin");
            this.p_Dessin.Name = "p_Dessin";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // cbb_LargeurCadre
            // 
            this.cbb_LargeurCadre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LargeurCadre, "cbb_LargeurCadre");
            this.cbb_LargeurCadre.FormattingEnabled = true;
            this.cbb_LargeurCadre.Name = "cbb_LargeurCadre";
            this.cbb_LargeurCadre.SelectedIndexChanged += new System.EventHandler(this.dessin);
            // 
            // cbb_LongueurCadre
            // 
            this.cbb_LongueurCadre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_LongueurCadre, "cbb_LongueurCadre");
            this.cbb_LongueurCadre.FormattingEnabled = true;
            this.cbb_LongueurCadre.Name = "cbb_LongueurCadre";
            this.cbb_LongueurCadre.SelectedIndexChanged += new System.EventHandler(this.dessin);
            // 
            // bt_Annule
            // 
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = Noemi.Properties.Resources.annuler_16;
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
            // TEC_TourEchaf
            // 
            this.AcceptButton = this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.gb_Type_Tour);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.gb_Clavetage);
            this.Controls.Add(this.gb_type_poutre);
            this.Controls.Add(this.gb_niveaux_cadres);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TEC_TourEchaf";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.gb_niveaux_cadres.ResumeLayout(false);
            this.gb_niveaux_cadres.PerformLayout();
            this.gb_type_poutre.ResumeLayout(false);
            this.gb_Clavetage.ResumeLayout(false);
            this.gb_Clavetage.PerformLayout();
            this.gb_Nombre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).EndInit();
            this.gb_Type_Tour.ResumeLayout(false);
            this.gb_Type_Tour.PerformLayout();
            this.ResumeLayout(false);

        }

        //liste des composants du formulaires
        System.Windows.Forms.GroupBox gb_niveaux_cadres;
        System.Windows.Forms.Button bt_RentrerHauteur;
        System.Windows.Forms.Button bt_TabHauteur;
        System.Windows.Forms.Label label1;
        System.Windows.Forms.GroupBox gb_type_poutre;
        System.Windows.Forms.ComboBox cbb_TypeFourche;
        System.Windows.Forms.GroupBox gb_Clavetage;
        System.Windows.Forms.Label label3;
        System.Windows.Forms.ComboBox cbb_ClavetagePoutre;
        System.Windows.Forms.Label label2;
        System.Windows.Forms.ComboBox cbb_NbrPied;
        System.Windows.Forms.GroupBox gb_Nombre;
        System.Windows.Forms.Button bt_Ok;
        System.Windows.Forms.GroupBox gb_Type_Tour;
        System.Windows.Forms.Label label5;
        System.Windows.Forms.Label label4;
        System.Windows.Forms.ComboBox cbb_LargeurCadre;
        System.Windows.Forms.ComboBox cbb_LongueurCadre;
        System.Windows.Forms.Button bt_Annule;
        internal System.Windows.Forms.NumericUpDown num_NbTour;
        System.Windows.Forms.Label label7;
        System.Windows.Forms.Panel p_Dessin;
        System.Windows.Forms.ComboBox cbb_NiveauCadre;
        System.Windows.Forms.Label lb_Responsabilite;
    }
}
