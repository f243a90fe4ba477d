/*
 * Edits the width, height and length of a Poutre in a dialog. The caller calls init to fill the
 * three text boxes and keep the object, then shows the form. Valider parses the texts and writes
 * them back into that same object before returning OK. On a parse error a message box appears and
 * no result is set, so the dialog stays open. Each box turns red while its text does not parse.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_Poutre : Form
    {
        private Poutre poutre;

        public FM_Poutre()
        {
            InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
        }

        /// <summary>
        /// Call this before Valider is clicked, since saveCharge writes into the object kept here;
        /// the name is appended to the designer caption each time.
        /// </summary>
        public void init(Poutre poutre)
        {
            this.groupBox1.Text += " " + poutre.Nom;

            this.textBoxLargeur.Text = poutre.Largeur.ToString();
            this.textBoxHauteur.Text = poutre.Hauteur.ToString();
            this.textBoxLongueur.Text = poutre.Longueur.ToString();

            this.poutre = poutre;
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            try
            {
                saveCharge();

                this.DialogResult = DialogResult.OK;
            }
            catch (FormatException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (OverflowException ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Values are written one by one, so if the height fails to parse, the width has already
        /// been changed on the caller's object.
        /// </summary>
        private void saveCharge()
        {
            poutre.Largeur = parseText(this.textBoxLargeur.Text);
            poutre.Hauteur = parseText(this.textBoxHauteur.Text);
            poutre.Longueur = parseText(this.textBoxLongueur.Text);
        }

        private void textBoxLargeur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxLargeur);
        }

        private void textBoxHauteur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxHauteur);
        }

        private void textBoxLongueur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxLongueur);
        }

        private void parseTextBox(TextBox tb)
        {
            double val;
            // Uses the same '.' substitution as parseText, so red text means Valider will reject
            // it.
            if (Double.TryParse(tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator), out val))
                tb.ForeColor = SystemColors.WindowText;
            else
                tb.ForeColor = Color.IndianRed;
        }

        private double parseText(String text)
        {
            // '.' becomes the current culture's decimal separator, so either key works where comma
            // is the decimal separator. For example, "2.5" reads as 2,5.
            return Double.Parse(text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator));
        }
    }
}
