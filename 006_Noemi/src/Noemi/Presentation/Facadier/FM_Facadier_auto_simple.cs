/*
 * Dialog that collects a facade's base height, total height, wall width and mesh width, prefilled
 * from the caller's values or from defaults. On a valid click it builds an om_CalculFacadierAuto
 * from these inputs and the stored DepartConfigFacadier, runs definitionParametres and then
 * creationStructure on it, and closes with DialogResult.OK. The caller then reads the result from
 * the calcul property. Invalid input only shows a message and leaves the dialog open.
 */
using Noemi.Metier.Facadier;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Facadier
{
    public partial class FM_Facadier_auto_simple : Form
    {
        /// <summary>
        /// Stays null until a click succeeds, so read it only after the dialog has returned OK.
        /// </summary>
        public om_CalculFacadierAuto calcul { get; set; }

        public DepartConfigFacadier configDepart;

        public FM_Facadier_auto_simple()
        {
            InitializeComponent();
        }

        /// <summary>
        /// A zero argument means no value and is replaced by a default; for example, hauteurBase 0
        /// shows 4. Each value must fall within the NumericUpDown range, which the designer leaves
        /// at the defaults of 0 to 100, or setting Value throws.
        /// </summary>
        public FM_Facadier_auto_simple(om_CalculFacadierAuto calcul, DepartConfigFacadier departConfig, float hauteurBase, float hauteurTotale, float largeurBase, float largeurMaille)
        {
            InitializeComponent();
            configDepart = departConfig;

            if (hauteurBase == 0)
            {
                this.num_HauteurBase.Value = (decimal)4;
            }
            else
            {
                this.num_HauteurBase.Value = (decimal)hauteurBase;
            }

            if (hauteurTotale == 0)
            {
                this.num_HauteurTotale.Value = (decimal)6.2;
            }
            else
            {
                this.num_HauteurTotale.Value = (decimal)hauteurTotale;
            }

            if (largeurBase == 0)
            {
                this.num_LargeurMur.Value = (decimal)10;
            }
            else
            {
                this.num_LargeurMur.Value = (decimal)largeurBase;
            }

            this.cb_LargeurMaille.Items.Clear();
            this.cb_LargeurMaille.Items.Add("1,5m");
            this.cb_LargeurMaille.Items.Add("2,0m");
            this.cb_LargeurMaille.Items.Add("2,5m");
            this.cb_LargeurMaille.Items.Add("3,0m");
            // The assignments below select items by their exact text, so they must match the
            // strings added above.
            this.cb_LargeurMaille.DropDownStyle = ComboBoxStyle.DropDownList;

            // Exact float comparison holds because 1.5, 2 and 3 are exactly representable. Any
            // other value, including 0 and 2.5, falls through to "2,5m".
            if (largeurMaille == 1.5f)
            {
                this.cb_LargeurMaille.Text = "1,5m";
            }
            else if (largeurMaille == 2)
            {
                this.cb_LargeurMaille.Text = "2,0m";
            }
            else if (largeurMaille == 3)
            {
                this.cb_LargeurMaille.Text = "3,0m";
            }
            else
            {
                this.cb_LargeurMaille.Text = "2,5m";
            }
        }

        private void bt_GenererFacadier_Click(object sender, EventArgs e)
        {
            // Every field must be filled and nonzero before anything is computed. Otherwise the
            // message in the last else is shown.
            if (this.cb_LargeurMaille.Text != "" && this.num_HauteurBase.Text != "" && this.num_HauteurBase.Value != 0 && this.num_HauteurTotale.Text != null
                && this.num_HauteurTotale.Value != 0 && this.num_LargeurMur.Text != "" && this.num_LargeurMur.Value != 0)
            {
                if (num_HauteurBase.Value <= num_HauteurTotale.Value)
                {
                    // This takes the first three characters of the chosen item, for example "2,5m"
                    // becomes "2,5" and then 2.5, with the comma read as a decimal separator
                    // whatever the current culture.
                    float largeurMaille = (float)(Convert.ToDouble(this.cb_LargeurMaille.Text.Substring(0, 3).Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture));

                    this.calcul = new om_CalculFacadierAuto(largeurMaille, (float)this.num_HauteurBase.Value, (float)this.num_LargeurMur.Value, (float)this.num_HauteurTotale.Value, this.configDepart, configDepart.isPassagePieton);

                    // The two calls run in this order on the new object before the dialog closes.
                    this.calcul.definitionParametres();
                    this.calcul.creationStructure();

                    // Setting DialogResult on a form shown with ShowDialog closes it and returns
                    // OK to the caller.
                    this.DialogResult = DialogResult.OK;
                }
                else
                {
                    MessageBox.Show("La hauteur totale de la structure ne peut pas être inférieure à la hauteur du sol jusqu'au pignon");
                }
            }
            else
            {
                MessageBox.Show("Tous les champs doivent être remplis et être différents de 0");
            }
        }

        //Remplacer le point par le separateur ","
        private void num_HauteurTotale_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Assigning KeyChar replaces the character the control receives, so typing a period
            // has the same effect as typing a comma.
            if (e.KeyChar.Equals('.'))
            {
                e.KeyChar = ',';
            }
        }

        /// <summary>
        /// Same period-to-comma substitution as for the total height field.
        /// </summary>
        private void num_LargeurMur_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
            {
                e.KeyChar = ',';
            }
        }

        /// <summary>
        /// Same period-to-comma substitution as for the total height field.
        /// </summary>
        private void num_HauteurBase_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar.Equals('.'))
            {
                e.KeyChar = ',';
            }
        }
    }
}
