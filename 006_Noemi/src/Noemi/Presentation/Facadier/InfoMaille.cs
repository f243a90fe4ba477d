/*
 * Keeps a dimension in centimetres, the label that shows it in metres, a pbLess control and the
 * InfoNiveauFace levels that belong to it. Setting cmDimension refreshes the label text.
 * createLabelMaille builds and registers the label, with its Tag pointing back here, and
 * rmControlMaille detaches and disposes both controls. transformerNiveauAcces pushes the isAcces
 * flag down to the levels.
 */
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Facadier
{
    public class InfoMaille
    {
        protected ResourceManager maRM;
        public Label labelMaille;
        public Control pbLess;
        public List<InfoNiveauFace> listeNiveau = new List<InfoNiveauFace>();
        bool _isAcces;
        bool _isDiag;
        int _cmDimension;
        public bool isAcces
        {
            get
            {
                return _isAcces;
            }

            set
            {
                if (value)
                    _isAcces = true;
                else
                    _isAcces = false;
            }
        }
        public bool isDiag
        {
            get
            {
                return _isDiag;
            }

            set
            {
                if (value)
                    _isDiag = true;
                else
                    _isDiag = false;
            }
        }

        public void transformerNiveauAcces(bool isMailleAcces)
        {
            // Copies this object's isAcces to every level that is not empty; empty levels keep
            // their own value.
            foreach (var item in listeNiveau)
            {
                if (!item.isVide)
                    item.isAcces = this.isAcces;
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
                // Centimetres become metres with two decimals in the current culture, e.g. 250
                // becomes "2.50" in en-US.
                return (_cmDimension / 100f).ToString("N2");
            }
        }

        public InfoMaille(int cmDimension)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this._cmDimension = cmDimension;
        }

        public void majLabelDimension()
        {
            // No-op until createLabelMaille has run. The " ▼" suffix is added only to the label
            // text, not to strDimension.
            if (labelMaille != null)
            {
                labelMaille.Text = strDimension + " ▼";
            }
        }

        public Control createLabelMaille()
        {
            Label result = new Label();
            result.TextAlign = ContentAlignment.MiddleRight;
            result.BackColor = Color.LightSteelBlue;
            result.Width = 55;
            result.Height = 16;
            result.Tag = this;
            result.Cursor = Cursors.Hand;
            ToolTip toolTip1 = new ToolTip();
            // The tooltip is the translated "InfopModifierTaille" string plus a fixed French
            // suffix.
            toolTip1.SetToolTip(result,maRM.GetString("InfopModifierTaille") + ", clic droit pour options");
            this.labelMaille = result;
            majLabelDimension();
            return result;
        }

        public void rmControlMaille()
        {
            // Each control leaves its parent before being disposed and is then nulled, so repeated
            // calls are harmless and later dimension updates skip the label.
            if (pbLess != null)
            {
                Control container = pbLess.Parent;
                if (container != null)
                    container.Controls.Remove(pbLess);
                pbLess.Dispose();
                pbLess = null;
            }

            if (labelMaille != null)
            {
                Control container = labelMaille.Parent;
                if (container != null)
                    container.Controls.Remove(labelMaille);
                labelMaille.Dispose();
                labelMaille = null;
            }
        }
    }
}
