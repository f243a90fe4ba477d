/*
 * Runs a load-descent calculation on an om_Volume structure and shows the results in a Windows
 * Forms window next to a WPF drawing of the structure. Each constructor does the same steps in
 * order. It rebuilds the structure's DXF document, computes with an operating load of 300, fills
 * the load combo box, and writes totals, admissible loads and pass/fail colours into labels. When
 * the user commits another combo entry, the handler saves state through the parent window if one
 * was given. It then rebuilds the DXF, recomputes with the chosen load and refreshes both the
 * labels and the drawing. The calculation and the display share the single myStructure instance,
 * so results live only there.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Belsalix.Metier;
using Belsalix.Metier.Volume;
using Belsalix.Presentation.Volume;
using Belsalix.Utilitaires;
using System.Timers;

namespace Belsalix.Presentation.Volume
{
    public class ENT_DescenteVolume : System.Windows.Forms.Form
    {
        /// <summary>
        /// The structure being computed. The calculation steps write their results into it, and
        /// setValeurResultat and the drawing read them back.
        /// </summary>
        private Belsalix.Metier.om_Volume myStructure;
        /// <summary>
        /// Only the two-argument constructor assigns this, so it is null in the other two.
        /// </summary>
        private FM_Volume fenetre;
        private System.Windows.Forms.Integration.ElementHost elementHost1;
        /// <summary>
        /// WPF view that draws the structure. It is built with a cast to om_StructureVolume, so
        /// myStructure must be of that type at runtime or the constructor throws
        /// InvalidCastException.
        /// </summary>
        private AffichageDescenteDeCharge affichageDescenteDeCharge;
        private System.ComponentModel.IContainer components;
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
        private Label label_poutre_info_ca;
        private Label label10;
        private Label label11;
        private Label label_ca_Poutre;
        private Label label_ca_moise;
        private Label label_ca_poteau;
        private Label label_panatrap_class;
        private Label label_plancher_classe;
        private Label label2;
        private Label label3;
        private Panel panel_wpf;
        private GroupBox grpb_Hypothese;
        private GroupBox groupBox1;

       /// <summary>
       /// Builds the controls only. myStructure stays null, nothing is computed and the combo box
       /// stays empty.
       /// </summary>
       public ENT_DescenteVolume()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The order matters here. The DXF document is rebuilt before the calculation, and the
        /// labels are filled after it because they read its results. Here the host is added to the
        /// form itself, not to panel_wpf, and no parent window is kept, so the handler skips the
        /// save.
        /// </summary>
        public ENT_DescenteVolume(om_Volume myStructure)
        {
            InitializeComponent();

            this.myStructure = myStructure;

            this.myStructure.CreerDocumentDxf();

            // 300 is the entry that initValue selects (index 2), so at startup the combo box
            // matches the computed results.
            calculDescenteDeChargeVolume(300);
            initValue();

            setValeurResultat();

            this.elementHost1 = new System.Windows.Forms.Integration.ElementHost();

            int numX = 300;
            int numY = 10;

            this.affichageDescenteDeCharge = new AffichageDescenteDeCharge((om_StructureVolume)this.myStructure);


            // 
            // elementHost
            // 

            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;

            this.elementHost1.Location = new System.Drawing.Point(numX, numY);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(600, 450);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = affichageDescenteDeCharge;

            this.Controls.Add(this.elementHost1);
        }
        /// <summary>
        /// Same sequence as the one-argument constructor. It also keeps the parent window for
        /// saves, applies ToolBox.initSocieteForm, and places the drawing inside panel_wpf so it
        /// sits beside the result groups.
        /// </summary>
        public ENT_DescenteVolume(om_Volume myStructure, FM_Volume fenetre)
        {
            InitializeComponent();

            this.myStructure = myStructure;

            this.myStructure.CreerDocumentDxf();

            calculDescenteDeChargeVolume(300);
            initValue();


            setValeurResultat();

            this.fenetre = fenetre;

            ToolBox.initSocieteForm(this);

            this.elementHost1 = new System.Windows.Forms.Integration.ElementHost();

            int numX = 300;
            int numY = 10;

            this.affichageDescenteDeCharge = new AffichageDescenteDeCharge((om_StructureVolume)this.myStructure);

            // elementHost
            // 

            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;

            this.elementHost1.Location = new System.Drawing.Point(numX, numY);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(600, 450);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = affichageDescenteDeCharge;
            this.elementHost1.BackColor = System.Drawing.Color.White;
            this.panel_wpf.Controls.Add(elementHost1);


            // Hands the view the same structure instance and redraws it, so the drawing shows the
            // results that were just computed.
            this.affichageDescenteDeCharge.myStructure = this.myStructure;
            this.affichageDescenteDeCharge.refreshCanva();
        }

        /// <summary>
        /// Adds six entries from 100 to 600 daN/m2 in steps of 100. Key holds the load passed to
        /// the calculation and Value holds the shown text. SelectionChangeCommitted fires only on a
        /// user choice, so setting SelectedIndex here does not start a recalculation. A second call
        /// would append six more items and subscribe the handler again.
        /// </summary>
        public void initValue()
        {
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(100, "100 daN/m2"));
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(200, "200 daN/m2"));
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(300, "300 daN/m2"));
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(400, "400 daN/m2"));
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(500, "500 daN/m2"));
            this.comboBoxChargeExploitation.Items.Add(new System.Collections.Generic.KeyValuePair<int, string>(600, "600 daN/m2"));
            this.comboBoxChargeExploitation.SelectedIndex = 2;
            this.comboBoxChargeExploitation.DisplayMember = "Value";
            this.comboBoxChargeExploitation.ValueMember = "Key";
            this.comboBoxChargeExploitation.SelectionChangeCommitted += setDataDescenteDeCharge;

        }
        public void setDataDescenteDeCharge(object sender, EventArgs e)
        {
            // The state is saved before the structure is reset and recomputed. Only the
            // two-argument constructor sets fenetre, so the save is skipped when it is null.
            if (fenetre != null)
            {
                fenetre.saveAvantDescenteDeCharge(myStructure);
            }
            this.myStructure.CreerDocumentDxf();
            // The unboxing cast holds because initValue only adds KeyValuePair<int, string> items.
            // Choosing "400 daN/m2", for example, gives Key 400.
            System.Collections.Generic.KeyValuePair<int, string> item = (System.Collections.Generic.KeyValuePair<int, string>)this.comboBoxChargeExploitation.SelectedItem;
            this.calculDescenteDeChargeVolume(item.Key);
            this.setValeurResultat();
            // The redraw comes last so the canvas reads the recomputed structure.
            this.affichageDescenteDeCharge.refreshCanva();
        }

        /// <summary>
        /// Each element's result and info labels turn green when its check passes and red
        /// otherwise. The two labels always get the same colour.
        /// </summary>
        public void setValeurResultat()
        {

            // Math.Round with 0 digits rounds halves to even, so 1234.5 shows "1234 daN" and
            // 1235.5 shows "1236 daN".
            this.labelpoteau_resultat.Text = (System.Math.Round((double)myStructure.poidsPoteau.calculTotal, 0) + " daN");
            label_poutre_resultat.Text = (System.Math.Round((double)myStructure.poidsPoutre.calculTotal, 0) + " daN");
            label_moise_resultat.Text = (System.Math.Round((double)myStructure.poidsMoise.calculTotal, 0) + " daN");
            labelLongueur.Text = myStructure.LongueurStructure + " m";
            labelLargeur.Text = myStructure.LargeurStructure + " m";
            labelHauteur.Text = myStructure.HauteurTout + " m";

            // The int cast drops any fractional part of the length, so 2.9 is passed as 2.
            label_ca_moise.Text = myStructure.poidsMoise.getCAMoise((int)myStructure.poidsMoise.getLongueurMoise()) + " daN";

            if (myStructure.poidsMoise.isChargeMoiseOK(myStructure.poidsMoise.calculTotal, (int)myStructure.poidsMoise.getLongueurMoise()))
            {
                label_moise_resultat.ForeColor = System.Drawing.Color.Green;
                label_moise_info.ForeColor = System.Drawing.Color.Green;
            }
            else { label_moise_resultat.ForeColor = System.Drawing.Color.Red; label_moise_info.ForeColor = System.Drawing.Color.Red; }

            label_ca_poteau.Text = myStructure.poidsPoteau.getCAPoteau() + " daN";


            if (myStructure.poidsMoise.isChargePoteauOK(myStructure.poidsPoteau.calculTotal))
            {
                labelpoteau_resultat.ForeColor = System.Drawing.Color.Green;
                label_poteau_info.ForeColor = System.Drawing.Color.Green;
            }
            else { labelpoteau_resultat.ForeColor = System.Drawing.Color.Red; label_poteau_info.ForeColor = System.Drawing.Color.Red; }

            label_ca_Poutre.Text = myStructure.poidsPoutre.getCAPoutre((int)myStructure.poidsPoutre.longueur) + " daN";

            if (myStructure.poidsPoutre.isChargePoutreOK(myStructure.poidsPoutre.calculTotal, (int)myStructure.poidsPoutre.getLongueurMoise()))
            {
                label_poutre_resultat.ForeColor = System.Drawing.Color.Green;
                label_poutre_info.ForeColor = System.Drawing.Color.Green;
            }
            else { label_poutre_info.ForeColor = System.Drawing.Color.Red; label_poutre_resultat.ForeColor = System.Drawing.Color.Red; }


            // Only two outcomes are shown. Class 6 shows the 600 daN/m2 text, and any other value
            // falls back to the class 5 text.
            if (myStructure.poidsPlancher.getClassePlancher(myStructure.poidsPlancher.longueur) == 6)
            {
                label_plancher_classe.Text = " 6(600 daN/m2)";
            }
            else label_plancher_classe.Text = " 5(450 daN/m2)";

            // Class 5 shows the 450 daN/m2 text, and any other value shows the class 4 text.
            if (myStructure.poidsTrappe.getClasseTrappe(myStructure.poidsTrappe.longueur) == 5)
            {
                label_panatrap_class.Text = " 5(450 daN/m2)";
            }
            else label_panatrap_class.Text = " 4(300 daN/m2)";
        }
        /// <summary>
        /// The steps run in a fixed order on the shared myStructure. The reset comes first so that
        /// values from a previous run, for example after the user changes the load, do not carry
        /// over into this one. Only the floor step takes the operating load.
        /// </summary>
        public void calculDescenteDeChargeVolume(int chargeExploitation)
        {
            reinitListeDescenteDeCharge();
            calculer25Pourcent(chargeExploitation);
            calculer50Pourcent();
            calculer100Pourcent();
            calculerSecondPassage();
            trouverMoisePlusCharge();
        }
        /// <summary>
        /// Replaces the column, floor and moise totals with new objects. Then, for every level of
        /// every mesh in every row, it replaces the four corner column descents and the four moise
        /// details. poidsPoutre and poidsTrappe are not replaced here.
        /// </summary>
        public void reinitListeDescenteDeCharge()
        {
            this.myStructure.poidsPoteau = new PoidsDetails();
            this.myStructure.poidsPlancher = new PoidsDetails();
            this.myStructure.poidsMoise = new PoidsDetails();

            foreach (StructureRow step in this.myStructure.structure.rows)
            {
                foreach (MailleVolume mailleVolume in step.mailles)
                {
                    foreach (INiveau iniveau in mailleVolume.niveaux)
                    {

                        iniveau.listePetitsPoteauxArriereDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        iniveau.listePetitsPoteauxArriereGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        iniveau.listePetitsPoteauxAvantDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        iniveau.listePetitsPoteauxAvantGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        iniveau.moiseD = new PoidsDetails();
                        iniveau.moiseG = new PoidsDetails();
                        iniveau.moiseExt = new PoidsDetails();
                        iniveau.moiseInt = new PoidsDetails();
                        

                    }
                }
            }
        }
        /// <summary>
        /// chargeExploitation is in daN/m2, as taken from the combo Key.
        /// </summary>
        public void calculer25Pourcent(int chargeExploitation)
        {
            this.myStructure.calculerDescentePlanchers(chargeExploitation);
        }

        public void calculer50Pourcent()
        {
            this.myStructure.calculerDescenteMoise();
        }

        public void calculer100Pourcent()
        {

            this.myStructure.calculerDescentePoteaux();

        }
        public void trouverMoisePlusCharge()
        {
            this.myStructure.trouverMoisePlusCharge();
        }
        public void calculerSecondPassage()
        {
            this.myStructure.calculerSecondPassage();

        }


        /// <summary>
        /// Standard dispose pattern. The container is disposed only when called from Dispose() and
        /// when it exists, and the base class always runs.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds and places the controls. The "XXX" placeholder texts are overwritten by
        /// setValeurResultat. panel_wpf is anchored on all four sides so it grows with the form,
        /// and it stays empty until the two-argument constructor adds the WPF host. Layout is
        /// suspended during setup and resumed at the end so it is computed once.
        /// </summary>
        private void InitializeComponent()
        {
            comboBoxChargeExploitation = new ComboBox();
            label_charge_exploitation = new Label();
            label_poutre_info = new Label();
            label_moise_info = new Label();
            label_poteau_info = new Label();
            label_poutre_resultat = new Label();
            label_moise_resultat = new Label();
            labelpoteau_resultat = new Label();
            label5 = new Label();
            label6 = new Label();
            label7 = new Label();
            labelLongueur = new Label();
            labelLargeur = new Label();
            labelHauteur = new Label();
            label8 = new Label();
            label_poutre_info_ca = new Label();
            label10 = new Label();
            label11 = new Label();
            label_ca_Poutre = new Label();
            label_ca_moise = new Label();
            label_ca_poteau = new Label();
            label_panatrap_class = new Label();
            label_plancher_classe = new Label();
            label2 = new Label();
            label3 = new Label();
            panel_wpf = new Panel();
            grpb_Hypothese = new GroupBox();
            groupBox1 = new GroupBox();
            grpb_Hypothese.SuspendLayout();
            groupBox1.SuspendLayout();
            SuspendLayout();
            // 
            // comboBoxChargeExploitation
            // 
            comboBoxChargeExploitation.FormattingEnabled = true;
            comboBoxChargeExploitation.Location = new System.Drawing.Point(178, 136);
            comboBoxChargeExploitation.Name = "comboBoxChargeExploitation";
            comboBoxChargeExploitation.Size = new System.Drawing.Size(121, 21);
            comboBoxChargeExploitation.TabIndex = 0;
            // 
            // label_charge_exploitation
            // 
            label_charge_exploitation.AutoSize = true;
            label_charge_exploitation.Location = new System.Drawing.Point(67, 139);
            label_charge_exploitation.Name = "label_charge_exploitation";
            label_charge_exploitation.Size = new System.Drawing.Size(105, 13);
            label_charge_exploitation.TabIndex = 1;
            label_charge_exploitation.Text = "Charge d'exploitation";
            // 
            // label_poutre_info
            // 
            label_poutre_info.AutoSize = true;
            label_poutre_info.Location = new System.Drawing.Point(40, 34);
            label_poutre_info.Name = "label_poutre_info";
            label_poutre_info.Size = new System.Drawing.Size(143, 13);
            label_poutre_info.TabIndex = 2;
            label_poutre_info.Text = "Poutre la plus chargée :";
            // 
            // label_moise_info
            // 
            label_moise_info.AutoSize = true;
            label_moise_info.Location = new System.Drawing.Point(40, 77);
            label_moise_info.Name = "label_moise_info";
            label_moise_info.Size = new System.Drawing.Size(139, 13);
            label_moise_info.TabIndex = 3;
            label_moise_info.Text = "Moise la plus chargée :";
            // 
            // label_poteau_info
            // 
            label_poteau_info.AutoSize = true;
            label_poteau_info.Location = new System.Drawing.Point(40, 127);
            label_poteau_info.Name = "label_poteau_info";
            label_poteau_info.Size = new System.Drawing.Size(139, 13);
            label_poteau_info.TabIndex = 4;
            label_poteau_info.Text = "Poteau le plus chargé :";
            // 
            // label_poutre_resultat
            // 
            label_poutre_resultat.AutoSize = true;
            label_poutre_resultat.Location = new System.Drawing.Point(189, 34);
            label_poutre_resultat.Name = "label_poutre_resultat";
            label_poutre_resultat.Size = new System.Drawing.Size(49, 13);
            label_poutre_resultat.TabIndex = 5;
            label_poutre_resultat.Text = "XXX kg";
            // 
            // label_moise_resultat
            // 
            label_moise_resultat.AutoSize = true;
            label_moise_resultat.Location = new System.Drawing.Point(189, 77);
            label_moise_resultat.Name = "label_moise_resultat";
            label_moise_resultat.Size = new System.Drawing.Size(49, 13);
            label_moise_resultat.TabIndex = 6;
            label_moise_resultat.Text = "XXX kg";
            // 
            // labelpoteau_resultat
            // 
            labelpoteau_resultat.AutoSize = true;
            labelpoteau_resultat.Location = new System.Drawing.Point(189, 127);
            labelpoteau_resultat.Name = "labelpoteau_resultat";
            labelpoteau_resultat.Size = new System.Drawing.Size(49, 13);
            labelpoteau_resultat.TabIndex = 7;
            labelpoteau_resultat.Text = "XXX kg";
            // 
            // label5
            // 
            label5.AutoSize = true;
            label5.Location = new System.Drawing.Point(40, 27);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(60, 13);
            label5.TabIndex = 9;
            label5.Text = "Longueur";
            // 
            // label6
            // 
            label6.AutoSize = true;
            label6.Location = new System.Drawing.Point(40, 50);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(54, 13);
            label6.TabIndex = 10;
            label6.Text = "Largeur ";
            // 
            // label7
            // 
            label7.AutoSize = true;
            label7.Location = new System.Drawing.Point(40, 76);
            label7.Name = "label7";
            label7.Size = new System.Drawing.Size(52, 13);
            label7.TabIndex = 11;
            label7.Text = "Hauteur";
            // 
            // labelLongueur
            // 
            labelLongueur.AutoSize = true;
            labelLongueur.Location = new System.Drawing.Point(121, 27);
            labelLongueur.Name = "labelLongueur";
            labelLongueur.Size = new System.Drawing.Size(49, 13);
            labelLongueur.TabIndex = 12;
            labelLongueur.Text = "XXX kg";
            // 
            // labelLargeur
            // 
            labelLargeur.AutoSize = true;
            labelLargeur.Location = new System.Drawing.Point(121, 52);
            labelLargeur.Name = "labelLargeur";
            labelLargeur.Size = new System.Drawing.Size(49, 13);
            labelLargeur.TabIndex = 13;
            labelLargeur.Text = "XXX kg";
            // 
            // labelHauteur
            // 
            labelHauteur.AutoSize = true;
            labelHauteur.Location = new System.Drawing.Point(121, 76);
            labelHauteur.Name = "labelHauteur";
            labelHauteur.Size = new System.Drawing.Size(49, 13);
            labelHauteur.TabIndex = 14;
            labelHauteur.Text = "XXX kg";
            // 
            // label8
            // 
            label8.AutoSize = true;
            label8.Location = new System.Drawing.Point(35, 225);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(261, 13);
            label8.TabIndex = 15;
            label8.Text = "Calcul avec charge d'exploitation sur 1 niveau et demi";
            // 
            // label_poutre_info_ca
            // 
            label_poutre_info_ca.AutoSize = true;
            label_poutre_info_ca.Location = new System.Drawing.Point(54, 55);
            label_poutre_info_ca.Name = "label_poutre_info_ca";
            label_poutre_info_ca.Size = new System.Drawing.Size(117, 13);
            label_poutre_info_ca.TabIndex = 16;
            label_poutre_info_ca.Text = "Charge admissible :";
            // 
            // label10
            // 
            label10.AutoSize = true;
            label10.Location = new System.Drawing.Point(54, 99);
            label10.Name = "label10";
            label10.Size = new System.Drawing.Size(117, 13);
            label10.TabIndex = 17;
            label10.Text = "Charge admissible :";
            // 
            // label11
            // 
            label11.AutoSize = true;
            label11.Location = new System.Drawing.Point(54, 150);
            label11.Name = "label11";
            label11.Size = new System.Drawing.Size(117, 13);
            label11.TabIndex = 18;
            label11.Text = "Charge admissible :";
            // 
            // label_ca_Poutre
            // 
            label_ca_Poutre.AutoSize = true;
            label_ca_Poutre.Location = new System.Drawing.Point(189, 55);
            label_ca_Poutre.Name = "label_ca_Poutre";
            label_ca_Poutre.Size = new System.Drawing.Size(49, 13);
            label_ca_Poutre.TabIndex = 19;
            label_ca_Poutre.Text = "XXX kg";
            // 
            // label_ca_moise
            // 
            label_ca_moise.AutoSize = true;
            label_ca_moise.Location = new System.Drawing.Point(189, 99);
            label_ca_moise.Name = "label_ca_moise";
            label_ca_moise.Size = new System.Drawing.Size(49, 13);
            label_ca_moise.TabIndex = 20;
            label_ca_moise.Text = "XXX kg";
            // 
            // label_ca_poteau
            // 
            label_ca_poteau.AutoSize = true;
            label_ca_poteau.Location = new System.Drawing.Point(189, 150);
            label_ca_poteau.Name = "label_ca_poteau";
            label_ca_poteau.Size = new System.Drawing.Size(49, 13);
            label_ca_poteau.TabIndex = 21;
            label_ca_poteau.Text = "XXX kg";
            // 
            // label_panatrap_class
            // 
            label_panatrap_class.AutoSize = true;
            label_panatrap_class.Location = new System.Drawing.Point(161, 200);
            label_panatrap_class.Name = "label_panatrap_class";
            label_panatrap_class.Size = new System.Drawing.Size(28, 13);
            label_panatrap_class.TabIndex = 22;
            label_panatrap_class.Text = "XXX";
            // 
            // label_plancher_classe
            // 
            label_plancher_classe.AutoSize = true;
            label_plancher_classe.Location = new System.Drawing.Point(161, 176);
            label_plancher_classe.Name = "label_plancher_classe";
            label_plancher_classe.Size = new System.Drawing.Size(28, 13);
            label_plancher_classe.TabIndex = 23;
            label_plancher_classe.Text = "XXX";
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(69, 200);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(86, 13);
            label2.TabIndex = 24;
            label2.Text = "Panatrap classe ";
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.Location = new System.Drawing.Point(69, 176);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(82, 13);
            label3.TabIndex = 25;
            label3.Text = "Plancher classe";
            // 
            // panel_wpf
            // 
            panel_wpf.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            panel_wpf.Location = new System.Drawing.Point(330, 12);
            panel_wpf.Name = "panel_wpf";
            panel_wpf.Size = new System.Drawing.Size(665, 420);
            panel_wpf.TabIndex = 26;
            // 
            // grpb_Hypothese
            // 
            grpb_Hypothese.BackColor = System.Drawing.Color.Transparent;
            grpb_Hypothese.Controls.Add(labelHauteur);
            grpb_Hypothese.Controls.Add(label6);
            grpb_Hypothese.Controls.Add(label5);
            grpb_Hypothese.Controls.Add(label7);
            grpb_Hypothese.Controls.Add(labelLongueur);
            grpb_Hypothese.Controls.Add(labelLargeur);
            grpb_Hypothese.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            grpb_Hypothese.Location = new System.Drawing.Point(29, 12);
            grpb_Hypothese.Name = "grpb_Hypothese";
            grpb_Hypothese.Size = new System.Drawing.Size(267, 118);
            grpb_Hypothese.TabIndex = 27;
            grpb_Hypothese.TabStop = false;
            grpb_Hypothese.Text = "Hypothèse";
            // 
            // groupBox1
            // 
            groupBox1.BackColor = System.Drawing.Color.Transparent;
            groupBox1.Controls.Add(label_poutre_info_ca);
            groupBox1.Controls.Add(label_poutre_info);
            groupBox1.Controls.Add(label_moise_info);
            groupBox1.Controls.Add(label_poteau_info);
            groupBox1.Controls.Add(label_poutre_resultat);
            groupBox1.Controls.Add(label_moise_resultat);
            groupBox1.Controls.Add(labelpoteau_resultat);
            groupBox1.Controls.Add(label_ca_poteau);
            groupBox1.Controls.Add(label10);
            groupBox1.Controls.Add(label_ca_moise);
            groupBox1.Controls.Add(label11);
            groupBox1.Controls.Add(label_ca_Poutre);
            groupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            groupBox1.Location = new System.Drawing.Point(29, 252);
            groupBox1.Name = "groupBox1";
            groupBox1.Size = new System.Drawing.Size(267, 180);
            groupBox1.TabIndex = 28;
            groupBox1.TabStop = false;
            groupBox1.Text = "Résultats";
            // 
            // ENT_DescenteVolume
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1007, 443);
            Controls.Add(groupBox1);
            Controls.Add(grpb_Hypothese);
            Controls.Add(panel_wpf);
            Controls.Add(label3);
            Controls.Add(label2);
            Controls.Add(label_plancher_classe);
            Controls.Add(label_panatrap_class);
            Controls.Add(label8);
            Controls.Add(label_charge_exploitation);
            Controls.Add(comboBoxChargeExploitation);
            MinimumSize = new System.Drawing.Size(1023, 482);
            Name = "ENT_DescenteVolume";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Descente de charge";
            grpb_Hypothese.ResumeLayout(false);
            grpb_Hypothese.PerformLayout();
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
