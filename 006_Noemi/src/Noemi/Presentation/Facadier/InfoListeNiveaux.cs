/*
 * Keeps a dimension in centimetres together with the WinForms label that shows it and a pbLess
 * control. Setting cmDimension refreshes the label, and createLabelRangee builds the label and
 * registers it here. rmControlRangee detaches and disposes both controls. The label's Tag points
 * back to this object, so code holding the label can reach it.
 */
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;
using System.Drawing;

namespace Noemi.Presentation.Facadier
{
    public class InfoListeNiveaux
    {
        protected ResourceManager maRM;
        public Label labelRangee;
        public Control pbLess;
        bool _isDepart;
        int _cmDimension;
        public bool isDepart
        {
            get
            {
                return _isDepart;
            }

            set
            {
                _isDepart = value;
            }
        }
        public int cmDimension
        {
            get
            {
                return _cmDimension;
            }
            set
            {
                _cmDimension = value;
                majLabelDimension();
            }
        }

        public string strDimension
        {
            get
            {
                // "N0" gives a whole number with the current culture's group separators, e.g. 1250
                // becomes "1,250" in en-US.
                return cmDimension.ToString("N0");
            }
        }

        public InfoListeNiveaux(int cmDimension)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this._cmDimension = cmDimension;
        }

        public void majLabelDimension()
        {
            // Nothing happens until createLabelRangee has set labelRangee, so a constructor value
            // first appears when the label is created.
            if (labelRangee != null)
            {
                labelRangee.Text = strDimension;
            }
        }

        public Control createLabelRangee()
        {
            Label result = new Label();
            result.TextAlign = ContentAlignment.MiddleRight;
            result.BackColor = Color.LightSteelBlue;
            result.Width = 40;
            result.Height = 16;
            result.Tag = this;
            result.Cursor = Cursors.Hand;
            ToolTip toolTip1 = new ToolTip();
            // The tooltip is the translated "InfopModifierTaille" string plus a fixed French
            // suffix.
            toolTip1.SetToolTip(result, maRM.GetString("InfopModifierTaille") + ", clic droit pour options");
            this.labelRangee = result;
            majLabelDimension();
            return result;
        }

        public void rmControlRangee()
        {
            // Each control is removed from its parent before being disposed, then nulled. A second
            // call does nothing, and later dimension updates skip the label.
            if(pbLess != null)
            {
                Control conteneur = pbLess.Parent;
                if (conteneur != null)
                    conteneur.Controls.Remove(pbLess);
                pbLess.Dispose();
                pbLess = null;
            }
            
            if(labelRangee != null)
            {
                Control conteneur = labelRangee.Parent;
                if (conteneur != null)
                    conteneur.Controls.Remove(labelRangee);
                labelRangee.Dispose();
                labelRangee = null;
            }
        }
    }
}
