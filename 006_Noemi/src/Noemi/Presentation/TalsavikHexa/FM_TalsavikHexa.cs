/*
 * Dialog that edits an om_TalsavikHexa: the constructor clamps the tower count, copies the
 * object's heights and module level count into the controls, and disables OK when the object is
 * locked. Choosing a radio option calls majInfoHauteur, which fixes hauteurMax and the kit and tie
 * counts shown. OK writes heights, kit count, module levels and tower count back to the same
 * object and closes with DialogResult.OK, or Abort if saving throws.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;
using Noemi.Metier;
using Noemi.Utilitaires;
using System.Reflection;

namespace Noemi.Presentation.TalsavikHexa
{
    /// <summary>
    /// Fenetre Windows + Classe controleur du module TalsavikHexa
    /// </summary>
    public partial class FM_TalsavikHexa : Form
    {
        private ResourceManager maRM;
        private om_TalsavikHexa omTalsavikHexa;

        /// <summary>
        /// Constructeur de FM_TalsavikHexa
        /// </summary>
        public FM_TalsavikHexa(om_TalsavikHexa MaStructure)
        {
            // Created first because the constructor's label text and the captions shown by the OK
            // handler are read from it.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            omTalsavikHexa = MaStructure;

            // num_NbTour accepts only -1000 to 1000, and NumericUpDown.Value throws
            // ArgumentOutOfRangeException outside its range, so a count such as 1500 is reset to 1
            // before Chargement_Structure assigns it.
            if (MaStructure.NbStructures > 1000 || MaStructure.NbStructures < -1000)
            {
                MaStructure.NbStructures = 1;
            }
            
            Chargement_Structure();

            bt_Ok.Enabled = !MaStructure.isLock;
        }

        #region EVENEMENTS FORM
        /// <summary>
        /// Evenement du bouton Valider : enregistre la structure et ferme la fenetre
        /// </summary>
        private void bt_Ok_Click(object sender, System.EventArgs e)
        {
            // The warning only informs: any option other than one kit shows it, and the save below
            // runs either way.
            if (!rb_1kit.Checked)
            {
                MessageBox.Show("Attention :\n\nAu-delà de 5m00 deux niveaux d'amarrages sont nécessaires : à mi-hauteur et en tête d'Talsavik Hexagonal.", maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            try
            {
                EnregistrementStructure();
                //ok
                DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {   //dans le cas d'une erreur, on ferme le dialog avec un DialogResult specifique
                NoemiError maNoemiError = new NoemiError(maRM.GetString("Erreur3D"), "\nNoemi.Présentation.TEC_TourEchaf.bt_Ok_Click()", ex.Message);
                maNoemiError.ShowError();
                maNoemiError.PushError();
                DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// Evenement du bouton Annuler : ferme la fenetre via un Form.DialogResult
        /// </summary>
        private void bt_Annule_Click(object sender, System.EventArgs e)
        {
            //on ferme le dialog 
            DialogResult = DialogResult.Cancel;
        }
        #endregion

        #region FONCTIONS FORM FM_Gabarit

        /// <summary>
        /// Fonction d'enregistrement des 
        /// attributs d'une structure TalsavikHexa
        /// </summary>
        private void EnregistrementStructure()
        {
            // hauteurMax here is the fixed value majInfoHauteur set for the chosen option (4.9,
            // 7.9 or 9.4), not the height that was loaded; HauteurMin goes back as rounded to one
            // decimal at load.
            omTalsavikHexa.HauteurPlancher = Convert.ToSingle(hauteurMax);
            omTalsavikHexa.HauteurMin = Convert.ToSingle(hauteurMin);
            omTalsavikHexa.HauteurMax = Convert.ToSingle(hauteurMax);

            // The level counts 12, 20 and 24 fall on the load thresholds in Chargement_Structure
            // (below 13, below 21, otherwise), so a saved object reopens on the same option.
            if (rb_1kit.Checked)
            {
                omTalsavikHexa.nbKit = 1;
                omTalsavikHexa.nbNiveauModule = 12;
            }
            else if(rb_2kit.Checked)
            {
                omTalsavikHexa.nbKit = 2;
                omTalsavikHexa.nbNiveauModule = 20;
            }
            else 
            {
                omTalsavikHexa.nbKit = 2;
                omTalsavikHexa.nbNiveauModule = 24;
            }

            omTalsavikHexa.NbStructures = num_NbTour.Value;
        }

        /// <summary>
        /// Shared by loading, the option handler and saving; hauteurMax always ends up holding the
        /// value for the checked option.
        /// </summary>
        decimal hauteurMin;
        decimal hauteurMax;

        /// <summary>
        /// Fonction de chargement des attributs
        /// de l'objet metier courant dans les services graphiques
        /// </summary>
        private void Chargement_Structure()
        {
            // hauteurMin keeps one decimal (2.46 becomes 2.5); the whole-number hauteurMax is
            // overwritten by majInfoHauteur at the end of this method.
            hauteurMin = Convert.ToDecimal(Math.Round((double)omTalsavikHexa.HauteurMin, 1));
            hauteurMax = Convert.ToDecimal(Math.Round((double)omTalsavikHexa.HauteurMax));

            // nbNiveauModule up to 12 maps to one kit, 13 to 20 to two kits, 21 or more to two
            // kits plus extra parts.
            if (omTalsavikHexa.nbNiveauModule < 13)
            {
                rb_1kit.Checked = true;
            }
            else if(omTalsavikHexa.nbNiveauModule < 21)
            {
                rb_2kit.Checked = true;
            }
            else
            {
                rb_2kitPlus.Checked = true;
            }

            num_NbTour.Value = omTalsavikHexa.NbStructures;
            // Called explicitly because rb_2kitPlus has no CheckedChanged handler, so checking
            // only it on load would leave hauteurMax and the labels unset.
            majInfoHauteur();
        }    


        #endregion

        /// <summary>
        /// Wired to rb_1kit and rb_2kit only; switching to or from rb_2kitPlus still changes the
        /// state of one of those two, which raises this event.
        /// </summary>
        private void rb_petit_CheckedChanged(object sender, EventArgs e)
        {
            majInfoHauteur();
        }

        private void majInfoHauteur()
        {
            if (rb_1kit.Checked)
            {
                rb_1kit.BackColor = Color.Orange;
                rb_2kit.BackColor=Color.White;
                rb_2kitPlus.BackColor=Color.White;

                hauteurMax = (decimal)4.9;

                lb_valNbKit.Text = "1";
                lb_valNbAmarrages.Text = "2";
            }
            else if(rb_2kit.Checked)
            {
                rb_1kit.BackColor = Color.White;
                rb_2kit.BackColor = Color.Orange;
                rb_2kitPlus.BackColor = Color.White;

                hauteurMax = (decimal)7.9;

                lb_valNbKit.Text = "2";
                lb_valNbAmarrages.Text = "4";
            }
            else
            {
                rb_1kit.BackColor = Color.White;
                rb_2kit.BackColor = Color.White;
                rb_2kitPlus.BackColor = Color.Orange;

                hauteurMax = (decimal)9.4;

                lb_valNbKit.Text = "2 + (Pièces supplémentaires)";
                lb_valNbAmarrages.Text = "4";

            }

            lb_Min.Text = hauteurMin.ToString() + " m";
            // decimal.ToString follows the current culture, so under a French culture 7.9 shows as
            // "7,9 m".
            lb_Max.Text = hauteurMax.ToString() + " m";
        }
    }
}
