/*
 * Edits a Prix object's pricing ratios and mounting and dismounting quantities in one group of
 * text boxes. initPrix stores the object and fills each box from the matching field. From then on,
 * every TextChanged handler parses its box and writes the number straight back into the same
 * field, so the object always holds the last value typed. The packaging markup is the only field
 * shown as a percentage and stored as a fraction. suppPs can hide the three rows whose names end
 * in M20 or PS and close the gap they leave.
 */
using Noemi.Metier.Calcul;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_RatioPrix : UserControl
    {
        /// <summary>
        /// The Prix being edited; the handlers write into its fields in place, with no separate
        /// save step.
        /// </summary>
        private Prix prix;

        public UC_RatioPrix()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Must run before the user edits anything, because every handler dereferences this.prix.
        /// </summary>
        public void initPrix(Prix prix)
        {
            // Assigned before any Text is set, because setting Text raises TextChanged and those
            // handlers write into this.prix.
            this.prix = prix;

            // Shown times 100 and divided by 100 again in parseTextBoxPrc, so a stored 0.15
            // appears as 15 and typing 15 stores 0.15.
            this.textBoxValMajorationColisage.Text= (prix.majorationColisage *100).ToString();
            this.textBoxValLocMat.Text = prix.ratLocMat.ToString();
            this.textBoxValLocP1.Text = prix.ratLocP1.ToString();
            this.textBoxValLocM20.Text = prix.ratLocM20.ToString();

            this.textBoxValTarifMontDem.Text = prix.tarifMontDem.ToString();

            this.textBoxValMontMat.Text = prix.nbTonneMatMont.ToString();
            this.textBoxValDemMat.Text = prix.nbTonneMatDem.ToString();

            this.textBoxValMontPP.Text = prix.nbPPMont.ToString();
            this.textBoxValDemPP.Text = prix.nbPPDem.ToString();

            this.textBoxValMontPS.Text = prix.nbPSMont.ToString();
            this.textBoxValDemPS.Text = prix.nbPSDem.ToString();
        }

        /// <summary>
        /// Hides nine controls (three label, text box and unit triples) and moves the five rows
        /// below them up 26 pixels each. Each call moves the controls and shrinks the control
        /// again, so repeated calls keep shifting things.
        /// </summary>
        public void suppPs()
        {
            this.labelLocM20.Visible = false;
            this.textBoxValLocM20.Visible = false;
            this.labelUnitLocM20.Visible = false;
            this.labelMontPS.Visible = false;
            this.textBoxValMontPS.Visible = false;
            this.labelUnitMontPS.Visible = false;
            this.labelDemPS.Visible = false;
            this.textBoxValDemPS.Visible = false;
            this.labelUnitDemPS.Visible = false;

            // The offset of 26 matches one row; the moved rows close the gap left by the hidden
            // ones.
            this.labelTarifMontDem.Location = new Point(this.labelTarifMontDem.Location.X, this.labelTarifMontDem.Location.Y - 26);
            this.textBoxValTarifMontDem.Location = new Point(this.textBoxValTarifMontDem.Location.X, this.textBoxValTarifMontDem.Location.Y - 26);
            this.labelUnitTarifMontDem.Location = new Point(this.labelUnitTarifMontDem.Location.X, this.labelUnitTarifMontDem.Location.Y - 26);

            this.labelMontMat.Location = new Point(this.labelMontMat.Location.X, this.labelMontMat.Location.Y - 26);
            this.textBoxValMontMat.Location = new Point(this.textBoxValMontMat.Location.X, this.textBoxValMontMat.Location.Y - 26);
            this.labelUnitMontMat.Location = new Point(this.labelUnitMontMat.Location.X, this.labelUnitMontMat.Location.Y - 26);
            this.labelDemMat.Location = new Point(this.labelDemMat.Location.X, this.labelDemMat.Location.Y - 26);
            this.textBoxValDemMat.Location = new Point(this.textBoxValDemMat.Location.X, this.textBoxValDemMat.Location.Y - 26);
            this.labelUnitDemMat.Location = new Point(this.labelUnitDemMat.Location.X, this.labelUnitDemMat.Location.Y - 26);

            this.labelMontPP.Location = new Point(this.labelMontPP.Location.X, this.labelMontPP.Location.Y - 26);
            this.textBoxValMontPP.Location = new Point(this.textBoxValMontPP.Location.X, this.textBoxValMontPP.Location.Y - 26);
            this.labelUnitMontPP.Location = new Point(this.labelUnitMontPP.Location.X, this.labelUnitMontPP.Location.Y - 26);
            this.labelDemPP.Location = new Point(this.labelDemPP.Location.X, this.labelDemPP.Location.Y - 26);
            this.textBoxValDemPP.Location = new Point(this.textBoxValDemPP.Location.X, this.textBoxValDemPP.Location.Y - 26);
            this.labelUnitDemPP.Location = new Point(this.labelUnitDemPP.Location.X, this.labelUnitDemPP.Location.Y - 26);

            // 78 is three rows of 26, the height of the three hidden rows.
            this.Height -= 78;
        }

        /// <summary>
        /// Uses the percentage parser, so the field gets the typed value divided by 100.
        /// </summary>
        private void textBoxValMajorationColisage_TextChanged(object sender, EventArgs e)
        {
            parseTextBoxPrc(this.textBoxValMajorationColisage, out this.prix.majorationColisage);
        }

        /// <summary>
        /// Each of the handlers below has the same pattern: it parses its own box into one Prix
        /// field through an out argument.
        /// </summary>
        private void textBoxValLocMat_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValLocMat, out this.prix.ratLocMat);
        }

        private void textBoxValLocP1_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValLocP1, out this.prix.ratLocP1);
        }

        private void textBoxValLocM20_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValLocM20, out this.prix.ratLocM20);
        }

        private void textBoxValTarifMontDem_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValTarifMontDem, out this.prix.tarifMontDem);
        }

        private void textBoxValMontMat_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValMontMat, out this.prix.nbTonneMatMont);
        }

        private void textBoxValDemMat_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValDemMat, out this.prix.nbTonneMatDem);
        }

        private void textBoxValMontPP_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValMontPP, out this.prix.nbPPMont);
        }

        private void textBoxValDemPP_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValDemPP, out this.prix.nbPPDem);
        }

        private void textBoxValMontPS_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValMontPS, out this.prix.nbPSMont);
        }

        private void textBoxValDemPS_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValDemPS, out this.prix.nbPSDem);
        }

        /// <summary>
        /// The out parameter is the Prix field itself, so the model changes on every keystroke.
        /// </summary>
        private void parseTextBox(TextBox tb, out double value)
        {
            // Dots become the current culture's decimal separator so either separator parses under a
            // culture with a comma decimal. On failure TryParse writes 0 into the model field, so an
            // invalid entry is stored as zero while shown in red.
            if (double.TryParse(tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator), out value))
            {
                // Restores the default colour so that a corrected entry no longer shows red.
                tb.ForeColor = SystemColors.WindowText;
            }
            else
            {
                tb.ForeColor = Color.IndianRed;
            }
        }

        /// <summary>
        /// Same parsing as parseTextBox, but into a local first so that the result can be scaled
        /// before it is stored.
        /// </summary>
        private void parseTextBoxPrc(TextBox tb, out double value)
        {
            string text = tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);

            double d = 0.0;
            // On failure TryParse leaves d at 0.0, so an unparsable percentage stores 0.
            if (double.TryParse(text, out d))
            {
                tb.ForeColor = SystemColors.WindowText;
            }
            else
            {
                tb.ForeColor = Color.IndianRed;
            }

            // Example: under a culture with a comma decimal, "12.5" becomes "12,5", parses to 12.5
            // and is stored as 0.125.
            value = d / 100;
        }
    }
}
