/*
 * Edits the width, height and length of a beam object. init copies the values into three text
 * boxes, and each keystroke turns a box red when its text does not parse. Valider parses all three
 * back into the same object it was given, so the caller sees the changes without a copy. init must
 * run before Valider, and parse errors are shown in a message box while the dialog stays open.
 */
using System;
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_Poutre : System.Windows.Forms.Form
    {
        Noemi.Metier.Calcul.Poutre poutre;
        public FM_Poutre()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
        }

        public void init(Noemi.Metier.Calcul.Poutre poutre)
        {
            // Appends the beam name to the designed caption, so a second init call appends it
            // again.
            this.groupBox1.Text = this.groupBox1.Text + " " + poutre.Nom;
            textBoxLargeur.Text = poutre.Largeur.ToString();
            textBoxHauteur.Text = poutre.Hauteur.ToString();
            textBoxLongueur.Text = poutre.Longueur.ToString();
            this.poutre = poutre;
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            try
            {
                // Fields are parsed and written one by one, so if the height fails, the width has
                // already been written to the beam.
                saveCharge();
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
            }
            catch (FormatException exFormat)
            {
                System.Windows.Forms.MessageBox.Show(exFormat.Message);
            }
            catch (OverflowException exFormat)
            {
                System.Windows.Forms.MessageBox.Show(exFormat.Message);
            }
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

        private void saveCharge()
        {
            poutre.Largeur = parseText(textBoxLargeur.Text);
            poutre.Hauteur = parseText(textBoxHauteur.Text);
            poutre.Longueur = parseText(textBoxLongueur.Text);
        }

        private void textBoxLargeur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxLargeur);
        }

        private void textBoxHauteur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxHauteur);
        }

        private void textBoxLongueur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxLongueur);
        }

        private void parseTextBox(System.Windows.Forms.TextBox tb)
        {
            double resultat;
            // Dots become the current culture's decimal separator, as in parseText, so "2.5" and
            // "2,5" are read alike where the comma is the decimal separator.
            if (Double.TryParse(tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator), out resultat))
            {
                tb.ForeColor = System.Drawing.SystemColors.WindowText;
            }
            else
            {
                // The colour is only a hint: Valider still parses every box and reports its own
                // error.
                tb.ForeColor = System.Drawing.Color.IndianRed;
            }
        }

        private double parseText(String text)
        {
            // Throws FormatException, also on empty text, or OverflowException, and
            // bt_Valider_Click catches both.
            return Double.Parse(text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator));
        }
    }
}
