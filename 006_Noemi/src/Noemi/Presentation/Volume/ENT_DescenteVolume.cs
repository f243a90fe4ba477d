using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Windows.Forms.Integration;

namespace Noemi.Presentation.Volume
{
    public partial class ENT_DescenteVolume : Form
    {
        om_Volume myStructure;
        FM_Volume fenetre;
        ElementHost elementHost1;
        AffichageDescenteDeCharge affichageDescenteDeCharge;
        #region CONSTRUCTEURS
        public ENT_DescenteVolume()
        {
            InitializeComponent();

        }

        public ENT_DescenteVolume(om_Volume myStructure)
        {
            InitializeComponent();
            this.myStructure = myStructure;
            // CreerDocumentDxf runs before each calculation, both here and in the handler.
            this.myStructure.CreerDocumentDxf();
            // The first computation always uses 300 daN/m2. This has to match SelectedIndex 2 in
            // initValue, or the screen would show one load while the results use another.
            calculDescenteDeChargeVolume(300);
            initValue();
            setValeurResultat();

            // This host is added straight onto the form, filling it, and not into panel_wpf.
            // fenetre stays null in this case.
            elementHost1 = new ElementHost();
            int myCoordX = 300;
            int myCoordY = 10;
            // Needs an om_Volume that is also an om_StructureVolume. Otherwise the cast throws
            // before the form is shown.
            this.affichageDescenteDeCharge = new AffichageDescenteDeCharge((om_StructureVolume) myStructure);
            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.elementHost1.Location = new System.Drawing.Point(myCoordX, myCoordY);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(600, 450);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = affichageDescenteDeCharge;

            this.Controls.Add(elementHost1);
        }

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
            // The WPF drawing sits in panel_wpf, so it follows that panel's anchors when the form
            // is resized.
            elementHost1 = new ElementHost();
            int myCoordX = 300;
            int myCoordY = 10;
            this.affichageDescenteDeCharge = new AffichageDescenteDeCharge((om_StructureVolume)myStructure);
            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.elementHost1.Location = new System.Drawing.Point(myCoordX, myCoordY);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(600, 450);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = affichageDescenteDeCharge;
            this.elementHost1.BackColor = System.Drawing.Color.White;
            panel_wpf.Controls.Add(elementHost1);

            // The view is pointed at the structure object the form computes on, so refreshCanva
            // draws the same loads that the labels show.
            affichageDescenteDeCharge.myStructure = this.myStructure;
            affichageDescenteDeCharge.refreshCanva();


            
        }

        #endregion

        #region CALCUL ET VERIFICATION DESCENTE DE CHARGE

        /// <summary>
        /// Méthode permetant de récupérer la valeur de la charge d'exploitation, lancer le calcul de descente de charge, mettre à jour les résultats afficher à l'utilisateur et actualiser l'affichage avec les nouvelles valeurs de des différents élément de la structure volume.
        /// </summary>
        public void setDataDescenteDeCharge(object sender, EventArgs e)
        {
            // Keeps a copy of the structure before it is recomputed. This uses fenetre, which only
            // the two-argument constructor sets, so the copy is skipped when fenetre is null.
            if (this.fenetre != null)
            {
                this.fenetre.saveAvantDescenteDeCharge(myStructure);
            }
            myStructure.CreerDocumentDxf();
            // The combo box holds KeyValuePair<int, string> items. Key is the load in daN/m2 that
            // goes into the calculation, and Value is the text shown.
            KeyValuePair<int, string> selectedPair = (KeyValuePair<int, string>)comboBoxChargeExploitation.SelectedItem;
            calculDescenteDeChargeVolume(selectedPair.Key);
            setValeurResultat();
            affichageDescenteDeCharge.refreshCanva();
        }

        /// <summary>
        /// Méthode permetant d'afficher les valeurs du calcul de descente de charge pour le poteau le moise et la poutre les plus charger de la structure volume.
        /// </summary>
        public void setValeurResultat()
        {

            // Totals are rounded to whole daN before display. The colour checks below still use
            // the unrounded totals.
            labelpoteau_resultat.Text = Math.Round(myStructure.poidsPoteau.calculTotal, 0).ToString() + " daN";
            label_poutre_resultat.Text = Math.Round(myStructure.poidsPoutre.calculTotal, 0).ToString() + " daN";
            label_moise_resultat.Text = Math.Round(myStructure.poidsMoise.calculTotal, 0).ToString() + " daN";

            labelLongueur.Text = myStructure.LongueurStructure.ToString() + " m";
            labelLargeur.Text = myStructure.LargeurStructure.ToString() + " m";
            labelHauteur.Text = myStructure.HauteurTout.ToString() + " m";

            label_ca_moise.Text = myStructure.poidsMoise.getCAMoise((int)myStructure.poidsMoise.getLongueurMoise()) + " daN";
            // The ledger check passes the ledger's total and its length, cast to int. For example,
            // a length of 2.7 becomes 2, so the admissible load is looked up for the truncated
            // length.
            if(myStructure.poidsMoise.isChargeMoiseOK(myStructure.poidsMoise.calculTotal, (int)myStructure.poidsMoise.getLongueurMoise()))
            {
                this.label_moise_resultat.ForeColor = System.Drawing.Color.Green;
                this.label_moise_info.ForeColor = System.Drawing.Color.Green;
            }
            else
            {
                this.label_moise_resultat.ForeColor = System.Drawing.Color.Red;
                this.label_moise_info.ForeColor = System.Drawing.Color.Red;
            }

            label_ca_poteau.Text = myStructure.poidsPoteau.getCAPoteau() + " daN";
            // The post is checked through the poidsMoise object, with the post total as input.
            if (myStructure.poidsMoise.isChargePoteauOK(myStructure.poidsPoteau.calculTotal))
            {
                this.labelpoteau_resultat.ForeColor = System.Drawing.Color.Green;
                this.label_poteau_info.ForeColor = System.Drawing.Color.Green;
            }
            else
            {
                this.labelpoteau_resultat.ForeColor = System.Drawing.Color.Red;
                this.label_poteau_info.ForeColor = System.Drawing.Color.Red;
            }

            // The admissible beam load shown here is looked up with poidsPoutre.longueur. The
            // green or red check below is looked up with getLongueurMoise(). The colour and the
            // value shown therefore rest on those two lengths.
            label_ca_Poutre.Text = myStructure.poidsPoutre.getCAPoutre((int)myStructure.poidsPoutre.longueur) + " daN";
            if (myStructure.poidsPoutre.isChargePoutreOK(myStructure.poidsPoutre.calculTotal, (int)myStructure.poidsPoutre.getLongueurMoise()))
            {
                this.label_poutre_resultat.ForeColor = System.Drawing.Color.Green;
                this.label_poutre_info.ForeColor = System.Drawing.Color.Green;
            }
            else
            {
                this.label_poutre_info.ForeColor = System.Drawing.Color.Red;
                this.label_poutre_resultat.ForeColor = System.Drawing.Color.Red;
            }

            // Only class 6 is tested. Any other value the class lookup returns is shown as class
            // 5.
            if (myStructure.poidsPlancher.getClassePlancher(myStructure.poidsPlancher.longueur) == 6)
            {
                this.label_plancher_classe.Text = " 6(600 daN/m2)";
            }
            else
            {
                this.label_plancher_classe.Text = " 5(450 daN/m2)";
            }


            // Only class 5 is tested. Any other hatch class is shown as class 4.
            if (myStructure.poidsTrappe.getClasseTrappe(myStructure.poidsTrappe.longueur) == 5)
            {
                this.label_panatrap_class.Text = " 5(450 daN/m2)";
            }
            else
            {
                this.label_panatrap_class.Text = " 4(300 daN/m2)";
            }
          

        }

        /// <summary>
        /// Méthode permettant d'initialiser l'affichage de la liste déroulant des charges exploitations.
        /// </summary>
        public void initValue()
        {
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(100, "100 daN/m2"));
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(200, "200 daN/m2"));
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(300, "300 daN/m2"));
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(400, "400 daN/m2"));
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(500, "500 daN/m2"));
            comboBoxChargeExploitation.Items.Add(new KeyValuePair<int, string>(600, "600 daN/m2"));

            // Index 2 is the 300 daN/m2 entry, the same value the constructor computes with. If
            // the list order changes, this index and that value have to change together.
            this.comboBoxChargeExploitation.SelectedIndex = 2;
            comboBoxChargeExploitation.DisplayMember = "Value";
            comboBoxChargeExploitation.ValueMember = "Key";

            // SelectionChangeCommitted fires only when the user picks an item, not when
            // SelectedIndex is set in code. So setting the default above does not start a second
            // calculation.
            comboBoxChargeExploitation.SelectionChangeCommitted += new EventHandler(setDataDescenteDeCharge);

        }

        /// <summary>
        /// Méthode permettant de lancer les differents calcul qui calcul la descente de charge pour la structure de la structure volume.
        /// </summary>
        public void calculDescenteDeChargeVolume(int chargeExploitation)
        {
            // The order matters: each call after the reset reads what the call before it left on
            // the structure, so no step can be skipped or moved. The steps are: reset, floor loads
            // at the chosen imposed load, ledgers, posts, second pass, then the search for the
            // most loaded element.
            reinitListeDescenteDeCharge();
            calculer25Pourcent(chargeExploitation);
            calculer50Pourcent();
            calculer100Pourcent();
            calculerSecondPassage();
            trouverMoisePlusCharge();
        }

        /// <summary>
        /// Méthode permettant de réinitialiser la liste de contenant les différentes descente de charge de tout les plancher de la structure volume.
        /// </summary>
        public void reinitListeDescenteDeCharge()
        {
            // Every run starts from empty totals, so changing the combo box does not add the new
            // load on top of the old one. poidsPoutre, poidsTrappe and poidsPoutre.longueur are
            // not reset here.
            myStructure.poidsPoteau = new PoidsDetails();
            myStructure.poidsPlancher = new PoidsDetails();
            myStructure.poidsMoise = new PoidsDetails();

            foreach (StructureRow ligne in myStructure.structure.rows)
            {
                foreach (MailleVolume maille in ligne.mailles)
                {
                    // Every level in every cell gets new, empty post and ledger accumulators.
                    // Without this, values from the last run would stay on each level and add up.
                    foreach (INiveau item in maille.niveaux)
                    {
                        item.listePetitsPoteauxArriereDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        item.listePetitsPoteauxArriereGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        item.listePetitsPoteauxAvantDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        item.listePetitsPoteauxAvantGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        item.moiseD = new PoidsDetails();
                        item.moiseG = new PoidsDetails();
                        item.moiseExt = new PoidsDetails();
                        item.moiseInt = new PoidsDetails();
                    }
                }
            }         
        }

        /// <summary>
        /// Méthode permettant de lancer le calcul de descente de charge pour les niveau classique.
        /// </summary>
        public void calculer25Pourcent(int chargeExploitation)
        {
           
            myStructure.calculerDescentePlanchers(chargeExploitation);
        }

        /// <summary>
        /// Méthode permettant de relancer le calcul de descente de charge pour tout les niveau de chargement et persersé.
        /// </summary>
        public void calculer50Pourcent()
        {
            myStructure.calculerDescenteMoise();
        }

        /// <summary>
        /// Méthode permettant de lancer la récupération des charge des petits poteaux et l'enregistrement des charges pour les différent moise.
        /// </summary>
        public void calculer100Pourcent()
        {
            myStructure.calculerDescentePoteaux();
        }

        /// <summary>
        /// Méthode permettant de calculer la plus grande charge pour la structure volume.
        /// </summary>
        public void trouverMoisePlusCharge()
        {
            myStructure.trouverMoisePlusCharge();
        }

        /// <summary>
        /// Méthode permettant de calculer la plus grande charge pour la structure volume en prenant en compte les niveaux les plus chargés.
        /// </summary>
        public void calculerSecondPassage()
        {
            myStructure.calculerSecondPassage();
        }

        #endregion



    }
}
