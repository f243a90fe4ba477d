/*
 * Tile control that pairs a zoomable picture and a caption button with a typeStructure value. A
 * click on either raises ClickMat carrying that value, so a host can tell tiles apart by TypeMat.
 * NameMat, ColorMat and ImageMat read and write the child controls directly rather than keeping
 * copies. initOption reveals an extra icon at the bottom right, narrows the button to make room
 * for it, and stores a delegate that runs when the icon is clicked.
 */
#region Using Directives

using static Noemi.Metier.om_Structure;
using System;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace Noemi.Presentation
{
    public partial class UC_Materiel : UserControl
    {


        /* Gestion de variables */
        #region Variables
        private typeStructure type;
        #endregion

        /* Gestion des accesseurs */
        #region Accesseurs
        public typeStructure TypeMat
        {
            set { this.type = value; }
            get { return this.type; }
        }
        public string NameMat
        {
            set { buttonMateriel.Text = value; }
            get { return buttonMateriel.Text; }
        }
        public Color ColorMat
        {
            set { buttonMateriel.ForeColor = value; }
            get { return buttonMateriel.ForeColor; }
        }
        public Image ImageMat
        {
            set { pictureBoxMateriel.Image = value; }
            get { return pictureBoxMateriel.Image; }
        }
        #endregion

        /* Gestion des événements */
        #region Evenements
        public event ClickMatEventHandler ClickMat;

        /// <summary>
        /// Builds fresh arguments holding the current type on every click. The null check skips
        /// raising the event when nobody has subscribed.
        /// </summary>
        protected void OnClickMat()
        {
            MatEventArgs e = new MatEventArgs();
            e.TypeMat = this.type;
            if (ClickMat != null)
                ClickMat(this, e);
        }

        public delegate void ClickMatEventHandler(object sender, MatEventArgs e);

        #endregion

        /* Gestion des méthodes et constructeurs */
        #region Constructeurs et Surcharges
        public UC_Materiel(typeStructure type)
        {
            InitializeComponent();
            this.type = type;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }
        #endregion

        #region Gestion des évènements

        private void pictureBoxMateriel_Click(object sender, EventArgs e)
        {
            OnClickMat();
        }

        private void buttonMateriel_Click(object sender, EventArgs e)
        {
            OnClickMat();
        }

        #endregion

        /* Gestion des options */
        #region Options
        public void initOption(Image image, MethodInvoker methodOption, string toolTip)
        {
            pictureBoxOption.Image = image;
            pictureBoxOption.Visible = true;
            // With the designer layout, the icon's Left is 171 and the button's Left is 3, giving
            // a width of 171 - 6 - 3 = 162 and leaving a 6-pixel gap before the icon.
            buttonMateriel.Width = pictureBoxOption.Left - 6 - buttonMateriel.Left;

            this.methodOption = methodOption;

            toolTipOption.SetToolTip(pictureBoxOption, toolTip);
        }

        MethodInvoker methodOption;

        private void pictureBoxOption_Click(object sender, EventArgs e)
        {
            // Runs the delegate stored by initOption on the control's thread. The icon is hidden
            // until initOption makes it visible, so it can only be clicked once the delegate has
            // been set.
            this.Invoke(methodOption);
        }
        #endregion
    }


    public class MatEventArgs : EventArgs
    {
        public typeStructure TypeMat { get; set; }
    }
}
