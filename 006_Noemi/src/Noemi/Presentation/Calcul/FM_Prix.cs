using Noemi.Metier;
using Noemi.Metier.Calcul;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_Prix : Form
    {
        // Prix de référence pour le module en cours
        public Prix prix;



        public FM_Prix()
        {
            InitializeComponent();

            // On initialise la societe
            Utilitaires.ToolBox.initSocieteForm(this);

        }



        //---------------------------------------- METHODES -----------------------------



        /// <summary>
        /// Cette méthode permet d'ajuster l'interface après suppression des paramètres liés aux poteaux standards
        /// </summary>
        private void ajustementInterface()
        {
            // Shrinks the form by the height freed when the specific-post ratio fields are
            // removed; the three buttons move up by the same 78 so they stay at the bottom edge.
            Height -= 78;
            BT_Valider.Location = new Point(BT_Valider.Location.X, BT_Valider.Location.Y - 78);
            BT_Annuler.Location = new Point(BT_Annuler.Location.X, BT_Annuler.Location.Y - 78);
            buttonReset.Location = new Point(buttonReset.Location.X, buttonReset.Location.Y - 78);
        }


        /// <summary>
        /// Cette méthode permet d'initialiser les prix avant ouverture du formulaire
        /// </summary>
        public void initPrix(Prix prix, bool isPrixPs)
        {
            // Pour un POTEAU POUTRE NORMAL on met les prix spécifiques à zéro
            if (!isPrixPs) 
            {
                // Must run before initPrix below so the control is already without those fields
                // when the prices are loaded.
                uC_RatioPrix1.suppPs();
                // Call at most once per form instance: each call removes another 78 pixels.
                ajustementInterface();
            }

            // on affecte à la propriété de la classe un clonage
            this.prix = prix.copier();
            // The control works on the copy, so edits leave the caller's Prix untouched until it
            // reads this.prix after OK.
            uC_RatioPrix1.initPrix(this.prix);
        }






        // -------------------------------------- METHODES LIEES AUX EVENEMENTS -------------------------------

        private void BT_Valider_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes a modal dialog; the caller then reads the edited copy
            // from the prix field.
            DialogResult = DialogResult.OK;
        }

        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Replaces the working copy with default prices; nothing reaches the caller unless OK
        /// follows.
        /// </summary>
        private void buttonReset_Click(object sender, EventArgs e)
        {
            // on mérore les prix par défaut
            prix = Prix.lirePrixDef();

            // On renvoie les prix dans le contrôle
            uC_RatioPrix1.initPrix(prix);       
        }
    }
}
