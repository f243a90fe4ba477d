using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace Belsalix.Presentation
{

    /*
     * Nécessaire de réécrire les Textbox car l'autre technique (figer les touches saisies grâce à la classe System.Windows.Input) existe
     * que sous WPF alors que l'application est en winform.
     */
    public class TextBoxNum : System.Windows.Forms.TextBox
    {
        /// <summary>
        /// Shows the accepted range on hover; set on every parse so it always matches the last min
        /// and max checked.
        /// </summary>
        private System.Windows.Forms.ToolTip toolTipMinMax;
        private System.ComponentModel.IContainer components;

        public TextBoxNum()
        {
            toolTipMinMax = new System.Windows.Forms.ToolTip();
        }

        /// <summary>
        /// Accepts either '.' or ',' as the decimal mark by rewriting both to the current culture's
        /// separator before parsing. Example: with a ',' culture, "2.5" becomes "2,5" and parses as
        /// 2.5. A value with both marks, such as "1.234,5", gets two separators and fails. On
        /// success the box turns white; on parse failure or out-of-range it turns light red. Bounds
        /// are inclusive.
        /// </summary>
        public bool parseTextBox(out double value, double min, double max)
        {
            bool result;
            String sep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            if (Double.TryParse(this.Text.Replace(".", sep).Replace(",", sep), out value) && value >= min && value <= max)
            {
                this.BackColor = Color.White;
                result = true;
            }
            else
            {
                this.BackColor = Color.FromArgb(255, 153, 153);
                result = false;
            }
            toolTipMinMax.SetToolTip(this, "min : " + min + "\nmax : " + max);
            return result;
        }

        /// <summary>
        /// The value is tested relative to hauteurPP: value minus hauteurPP, rounded to 3 decimals,
        /// must fall in [0.463, 0.695] or in [min, max]. Example: hauteurPP 2, text "2.5" gives 0.5
        /// and is accepted through the first band.
        /// </summary>
        public bool parseTextBoxMinitour(out double value, double hauteurPP, double min, double max)
        {
            bool result = false;
            String sep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            //on arrondi les min et max accepté à 3 décimales pour éviter une erreur d'arrondi
            min = Math.Round(min, 3);
            max = Math.Round(max, 3);

            if (Double.TryParse(this.Text.Replace(".", sep).Replace(",", sep), out value) 
                && ((Math.Round(value - hauteurPP, 3) >= 0.463 && Math.Round(value - hauteurPP, 3) <= 0.695) 
                || (Math.Round(value - hauteurPP, 3) >= min && Math.Round(value - hauteurPP, 3) <= max)))
            {
                this.BackColor = Color.White;
                result = true;
            }
            else
            {
                this.BackColor = Color.FromArgb(255, 153, 153);
                result = false;
            }

            // The tooltip shows both bands in absolute terms, adding hauteurPP back onto each
            // bound.
            double tmpMin = 0.463 + hauteurPP;
            double tmpMax = 0.695 + hauteurPP;
            toolTipMinMax.SetToolTip(this, "entre " + tmpMin + " et " + tmpMax + " ou entre " + Math.Round(min + hauteurPP,3) + " et " + Math.Round(max + hauteurPP, 3));
            return result;
        }


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
        #endregion
    }
}
