/*
 * Borderless picker where each of three buttons stores an export code in type and closes the
 * dialog with OK, while the X button closes it with Cancel.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;
using System.Windows;
using Noemi.Utilitaires;
using Noemi.Metier;

namespace Noemi.Presentation
{
    public partial class FM_ChoixExport : Form
    {
        /// <summary>
        /// Holds "ENT", "Esc" or "TEC"; stays null unless a choice button was clicked, so read it
        /// only after an OK result.
        /// </summary>
        public string type { get; set; }

        public FM_ChoixExport()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
        }

        private void FM_ChoixExport_Load(object sender, EventArgs e)
        {
            buttonCrab.ForeColor = om_Alsazo.color;
            buttonTec.ForeColor = om_Tourechaf.color;
            // The Esc colour is fixed here, while FM_ChoixExport_MI takes it from om_Talsavik.
            buttonEsc.ForeColor = Color.FromArgb(85, 85, 255);
        }

        /// <summary>
        /// The Crab button yields "ENT", not a code echoing its name.
        /// </summary>
        private void buttonCrab_Click(object sender, EventArgs e)
        {
            type = "ENT";
            DialogResult = DialogResult.OK;
        }

        private void buttonEsc_Click(object sender, EventArgs e)
        {
            type = "Esc";
            DialogResult = DialogResult.OK;
        }

        private void buttonTec_Click(object sender, EventArgs e)
        {
            type = "TEC";
            DialogResult = DialogResult.OK;
        }

        private void buttonX_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }
    }
}
