/*
 * Validates a TextBox's text as a number within bounds, painting it white when valid and light red
 * otherwise. Every call also sets a tooltip showing the allowed range. parseTextBox checks a plain
 * interval, while parseTextBoxMinitour checks the value relative to a base height against two
 * intervals.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Globalization;

namespace Noemi.Presentation
{
    /// <summary>
    /// Dérivation de la TextBox classique. Accepte uniquement les chiffres et des comportements
    /// différents : minValue, maxValue.
    /// </summary>
    public class TextBoxNum : TextBox
    {
        ToolTip toolTipMinMax;
        private System.ComponentModel.IContainer components = null;

        public TextBoxNum()
        {

            toolTipMinMax = new ToolTip();
        }

        public bool parseTextBox(out double value, double min, double max)
        {

            bool result;
            // Both '.' and ',' are mapped to the current culture's decimal separator, so "1.5" and
            // "1,5" both parse to 1.5 whatever the culture. Both bounds are inclusive.
            string decsep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (Double.TryParse(Text.Replace(".", decsep).Replace(",", decsep), out value) && value >= min && value <= max)
            {
                BackColor = Color.White;
                result = true;
            }
            else
            {
                BackColor = Color.FromArgb(255, 153, 153);
                result = false;
            }

            toolTipMinMax.SetToolTip(this, "min : " + min.ToString() + "\nmax : " + max.ToString());


            return result;
        }

        public bool parseTextBoxMinitour(out double value, double hauteurPP, double min, double max)
        {
            bool result = false;

            // Bounds are rounded to three decimals to match the rounded offset they are compared
            // with.
            min = Math.Round(min,3);
            max = Math.Round(max, 3);

            string decsep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (Double.TryParse(Text.Replace(".", decsep).Replace(",", decsep), out value))
            {
                // The offset value - hauteurPP, rounded to three decimals, passes when it lies in
                // the fixed band 0.463 to 0.695 or in [min, max]. For hauteurPP 2 and text "2.5",
                // the offset 0.5 passes the fixed band.
                if ((Math.Round((value - hauteurPP),3) >= +0.463 && Math.Round((value - hauteurPP), 3) <= +0.695) || Math.Round((value - hauteurPP),3) >= min && Math.Round((value - hauteurPP), 3) <= max)
                {
                    BackColor = Color.White;
                    result = true;
                }
                else
                {
                    BackColor = Color.FromArgb(255, 153, 153);
                    result = false;
                }
            }
            else
            {
                BackColor = Color.FromArgb(255, 153, 153);
                result = false;
            }
            // The tooltip shows both bands as absolute heights, with hauteurPP added back.
            double minV = 0.463 + hauteurPP;
            double maxV = 0.695 + hauteurPP;
            toolTipMinMax.SetToolTip(this, "entre " + minV.ToString() + " et " + maxV.ToString() + " ou entre " + Math.Round(min + hauteurPP,3).ToString() + " et " + Math.Round(max + hauteurPP,3).ToString());
    
            return result;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }


    }
}
