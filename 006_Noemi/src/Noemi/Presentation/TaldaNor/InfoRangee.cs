/*
 * Holds one row's dimension in centimetres and its type flags, and owns the label that shows that
 * dimension. createLabelRangee builds the label, stores it in labelRangee and tags it with this
 * instance; after that, each set of cmDimension rewrites its text through majLabelDimension.
 * pbLess is filled in from outside (InfoStructureTec.createPictureBoxLess stores its minus control
 * there). rmControlRangee detaches and disposes both controls and clears the fields, after which
 * dimension changes no longer touch any control.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;



namespace Noemi.Presentation.TaldaNor
{
    public class InfoRangee
    {
        /// <summary>
        /// Reads the "Noemi.MesTraductions" resources of this assembly; used here only for the
        /// label's tooltip text.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Null until createLabelRangee runs and again after rmControlRangee; majLabelDimension
        /// writes to it only when it is not null.
        /// </summary>
        public Label labelRangee;
        public Control pbLess;
        
        int _cmDimension;
        bool _isExtension;
        bool _isDiagExtension;
        bool _isConsole;
        bool _isRive;
        bool _isPoutre;

        /// <summary>
        /// The setter pushes each new value to the label, whereas the constructor writes the field
        /// directly, so a label made later shows the value only once createLabelRangee calls
        /// majLabelDimension.
        /// </summary>
        public int cmDimension
        {
            get { return _cmDimension; }
            set { 
                _cmDimension = value;
                majLabelDimension();
            }
        }

        public bool isExtension
        {
            get { return _isExtension; }
            set { _isExtension = value; }
        }

        public bool isDiagExtension
        {
            get { return _isDiagExtension; }
            set { _isDiagExtension = value; }
        }

        public bool isConsole
        {
            get { return _isConsole; }
            set { _isConsole = value; }
        }

        public bool isRive
        {
            get { return _isRive; }
            set { _isRive = value; }
        }

        public bool isPoutre
        {
            get { return _isPoutre; }
            set { _isPoutre = value; }
        }

        /// <summary>
        /// "N0" rounds to a whole number and adds the current culture's group separators, e.g. 1500
        /// gives "1,500" under an English culture.
        /// </summary>
        public string strDimension
        {
            get { return cmDimension.ToString("N0"); }
        }

        /// <summary>
        /// isDiagExtension is not set here and keeps its default false, as do isRive and isPoutre.
        /// </summary>
        public InfoRangee(int cmDimension, bool isExtension, bool isConsole)
        {
           maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
           _isExtension = isExtension;
           _isConsole = isConsole;
           _cmDimension = cmDimension;
           _isRive = false;
           _isPoutre = false;
        }

        // maj du label
        public void majLabelDimension()
        {
            if (labelRangee != null)
            {
                labelRangee.Text = strDimension;
            }
        }

        /// <summary>
        /// The local variable hides the field, so the hover handlers capture this particular label;
        /// Tag points back to this instance so click handlers can find the row from the control.
        /// With ajoutmouseEnterEvent false the label gets no hover colour and no border.
        /// </summary>
        public Control createLabelRangee(bool ajoutmouseEnterEvent)
        {
            Label labelRangee = new Label();
            labelRangee.TextAlign = ContentAlignment.MiddleRight;
            labelRangee.BackColor = Color.LightSteelBlue;
            labelRangee.Width = 40;
            labelRangee.Height = 16;
            //par défaut on initialise le Tag à l'instance qui contient ces informations
            labelRangee.Tag = this;
            labelRangee.Cursor = Cursors.Hand;
            if (ajoutmouseEnterEvent)
            {
                labelRangee.MouseEnter += delegate(object s, System.EventArgs ev)
                {
                    labelRangee.BackColor = Color.IndianRed;
                };
                labelRangee.MouseLeave += delegate(object s, System.EventArgs ev)
                {
                    labelRangee.BackColor = Color.LightSteelBlue;
                };
                labelRangee.BorderStyle = BorderStyle.FixedSingle;
            }
            ToolTip ttLabelRangee = new ToolTip();
            ttLabelRangee.SetToolTip(labelRangee, maRM.GetString("InfopModifierTaille") + ", clic droit pour options");
            // The field must be assigned before majLabelDimension, which does nothing while
            // labelRangee is null; otherwise the new label would stay empty.
            this.labelRangee = labelRangee;
            majLabelDimension();
            return labelRangee;
        }

        /// <summary>
        /// Each control is removed from its parent if it has one, disposed, and its field set to
        /// null, so a second call does nothing.
        /// </summary>
        public void rmControlRangee()
        {
            if (pbLess != null)
            {
                Control c = pbLess.Parent;
                if (c != null)
                {
                    c.Controls.Remove(pbLess);
                }
                pbLess.Dispose();
                pbLess = null;
            }

            if (labelRangee != null)
            {
                Control c = labelRangee.Parent;
                if (c != null)
                {
                    c.Controls.Remove(labelRangee);
                }
                    
                labelRangee.Dispose();
                labelRangee = null;
            }
        }
    }
}
