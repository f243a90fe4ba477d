/*
 * Collects the dimensions of a wall with separate left and right base heights, a total height, a
 * base width, the length of the gable's left side and a bay width. The fields are prefilled from
 * the constructor arguments, or from defaults when an argument is zero. On the button click, the
 * handler checks the fields, builds an om_CalculFacadierAuto, runs its two steps in order and sets
 * DialogResult to OK, which ends a modal ShowDialog. The KeyPress handlers let a typed period act
 * as the decimal separator.
 */
using System;
using System.Windows.Forms;
using Noemi.Metier.Facadier;

namespace Noemi.Presentation.Facadier
{
    public partial class FM_Facadier_auto_complexe : Form
    {
        /// <summary>
        /// This is null until generation succeeds. The caller should read it only when the dialog
        /// returns OK.
        /// </summary>
        public om_CalculFacadierAuto calcul { get; set; }

        /// <summary>
        /// Set only by the parameterized constructor. The click handler passes it to the
        /// calculation both as the configuration and for its isPassagePieton flag.
        /// </summary>
        public DepartConfigFacadier configDepart;
        /// <summary>
        /// With this constructor the fields keep the control defaults, and the combo box gets no
        /// items.
        /// </summary>
        public FM_Facadier_auto_complexe()
        {
            InitializeComponent();
        }
        public FM_Facadier_auto_complexe(om_CalculFacadierAuto calcul, DepartConfigFacadier departConfig, float hauteurBaseGauche, float hauteurBaseDroite, float hauteurTotale, float largeurBase, float largeurMaille, float coteGauche)
        {
            // InitializeComponent must run before any field is set, because it creates the
            // controls.
            InitializeComponent();
            this.configDepart = departConfig;
            // A zero argument means there is no earlier value, so a default is shown. coteGauche
            // defaults to half the shown base width.
            if (hauteurBaseGauche == 0)
            {
                num_HauteurGauche.Value = 4;
            }
            else
            {
                // The converted value must lie within the control's range. The designer sets no
                // bounds, so the NumericUpDown default of 0 to 100 applies, and setting Value
                // outside it throws.
                num_HauteurGauche.Value = (decimal)hauteurBaseGauche;
            }
            if (hauteurBaseDroite == 0)
            {
                num_HauteurDroite.Value = 4;
            }
            else
            {
                num_HauteurDroite.Value = (decimal)hauteurBaseDroite;
            }
            if (hauteurTotale == 0)
            {
                num_HauteurTotale.Value = (decimal)6.2;
            }
            else
            {
                num_HauteurTotale.Value = (decimal)hauteurTotale;
            }
            if (largeurBase == 0)
            {
                num_LargeurBase.Value = 10;
            }
            else
            {
                num_LargeurBase.Value = (decimal)largeurBase;
            }
            if (coteGauche == 0)
            {
                // This runs after num_LargeurBase is set, so the half is taken from the value
                // shown. For example, a width of 12 gives 6.
                num_CoteGauche.Value = num_LargeurBase.Value / 2;
            }
            else
            {
                num_CoteGauche.Value = (decimal)coteGauche;
            }
            //ComboBox LargeurMaille
            cb_LargeurMaille.Items.Clear();
            cb_LargeurMaille.Items.Add("1,5m");
            cb_LargeurMaille.Items.Add("2,0m");
            cb_LargeurMaille.Items.Add("2,5m");
            cb_LargeurMaille.Items.Add("3,0m");
            // With DropDownList, assigning Text only selects an item whose text matches, so the
            // items must be added first.
            cb_LargeurMaille.DropDownStyle = ComboBoxStyle.DropDownList;
            // Any width not listed, including 2.5, falls back to "2,5m".
            if (largeurMaille == 1.5)
            {
                cb_LargeurMaille.Text = "1,5m";
            }
            else if (largeurMaille == 2)
            {
                cb_LargeurMaille.Text = "2,0m";
            }
            else if (largeurMaille == 3)
            {
                cb_LargeurMaille.Text = "3,0m";
            }
            else
            {
                cb_LargeurMaille.Text = "2,5m";
            }
        }

        /// <summary>
        /// Checks run in two stages: empty or zero fields first, then how the values compare with
        /// each other. calcul is assigned only when both stages pass.
        /// </summary>
        private void bt_GenererFacadier_Click_1(object sender, EventArgs e)
        {
            // coteGauche may be zero. The message says the same thing.
            if (cb_LargeurMaille.Text == "" || num_HauteurGauche.Text == "" || num_HauteurGauche.Value == 0
                || num_HauteurDroite.Text == "" || num_HauteurDroite.Value == 0
                || num_HauteurTotale.Text == null || num_HauteurTotale.Value == 0
                || num_LargeurBase.Text == "" || num_LargeurBase.Value == 0 
                || num_CoteGauche.Text == "")
            {
                MessageBox.Show("Tous les champs doivent être remplis et être différents de 0 excepté le champ correspondant à la longueur du côté gauche du pignon");
            }
            else
            {
                // The order of these checks sets which error the user sees first. Only the first
                // failing check is reported.
                if (num_HauteurGauche.Value > num_HauteurTotale.Value || num_HauteurDroite.Value > num_HauteurTotale.Value)
                {
                    MessageBox.Show("La hauteur totale de la structure ne peut pas être inférieure à la hauteur du sol jusqu'au pignon à gauche ou à droite");
                }
                else if(num_CoteGauche.Value > num_LargeurBase.Value)
                {
                    MessageBox.Show("la longueur du côté gauche du pignon ne peut pas être supérieure à la longueur totale du mur");
                }
                else
                {
                    // The first three characters, such as "2,5", are parsed with the comma read
                    // as a decimal separator whatever the current culture.
                    float largeurMaille = (float)Convert.ToDouble(cb_LargeurMaille.Text.Substring(0, 3).Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    // The eight-argument constructor takes the left height, then the right height,
                    // then the base width, then the total height. It marks the wall as not simple,
                    // so both gable slopes are computed.
                    calcul = new om_CalculFacadierAuto(largeurMaille, (float)num_HauteurGauche.Value, (float)num_HauteurDroite.Value, (float)num_LargeurBase.Value, (float)num_HauteurTotale.Value, (float)num_CoteGauche.Value, configDepart, this.configDepart.isPassagePieton);
                    // definitionParametres must run before creationStructure, which uses the bay
                    // and level counts.
                    calcul.definitionParametres();
                    calcul.creationStructure();
                    // The caller reads calcul only after this OK result.
                    DialogResult = System.Windows.Forms.DialogResult.OK;
                }
            }
        }

        /// <summary>
        /// A typed '.' is replaced by ',' before the control handles it. In a culture that uses a
        /// comma, a period then still enters decimals.
        /// </summary>
        private void num_HauteurGauche_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
                e.KeyChar = ',';
        }

        private void num_CoteGauche_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
                e.KeyChar = ',';
        }

        private void num_HauteurDroite_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
                e.KeyChar = ',';
        }

        private void num_LargeurBase_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
                e.KeyChar = ',';
        }

        /// <summary>
        /// This is the same substitution as the other four handlers, here for the total height
        /// field.
        /// </summary>
        private void num_HauteurTotale_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
                e.KeyChar = ',';
        }
    }
}
