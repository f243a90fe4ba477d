/*
 * Borderless picker offering seven export codes: each choice button writes its code into type and
 * closes with OK, and the X button closes with Cancel. The designer wires Load to
 * FM_ChoixExport_Load, which colours the button texts before display.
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
    public partial class FM_ChoixExport_MI : Form
    {
        /// <summary>
        /// One of "TEC", "Esc", "MT", "TE", "Mte", "ACR" or "PLT"; null until a choice button is
        /// clicked.
        /// </summary>
        public string type { get; set; }

        public FM_ChoixExport_MI()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
        }

        private void FM_ChoixExport_Load(object sender, EventArgs e)
        {
            // Only Tourechaf and Talsavik take their colour from the om_ classes; the other buttons
            // use fixed RGB values.
            buttonTec.ForeColor = om_Tourechaf.color;
            buttonEsc.ForeColor = om_Talsavik.color;
            buttonMT.ForeColor = Color.FromArgb(141, 15, 88);
            buttonTE.ForeColor = Color.FromArgb(83, 24, 100);
            buttonTETAI.ForeColor = Color.FromArgb(196, 18, 45);
            buttonBelrirel.ForeColor = Color.FromArgb(65, 104, 18);
            buttonPlato.ForeColor = Color.FromArgb(168, 186, 13);
        }

        /// <summary>
        /// buttonX also carries DialogResult.Cancel from the designer, so the form closes with
        /// Cancel either way.
        /// </summary>
        private void buttonX_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void buttonTec_Click(object sender, EventArgs e)
        {
            type = "TEC";
            DialogResult = DialogResult.OK;
        }

        private void buttonEsc_Click(object sender, EventArgs e)
        {
            type = "Esc";
            DialogResult = DialogResult.OK;
        }
        private void buttonMT_Click(object sender, EventArgs e)
        {
            type = "MT";
            DialogResult = DialogResult.OK;
        }

        private void buttonTE_Click(object sender, EventArgs e)
        {
            type = "TE";
            DialogResult = DialogResult.OK;
        }
        /// <summary>
        /// TETAI yields "Mte", which differs from the "MT" code only by letter case, so comparisons
        /// on type must respect case.
        /// </summary>
        private void buttonTETAI_Click(object sender, EventArgs e)
        {
            type = "Mte";
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Belrirel maps to "ACR", and Plato below maps to "PLT".
        /// </summary>
        private void buttonBelrirel_Click(object sender, EventArgs e)
        {
            type = "ACR";
            DialogResult = DialogResult.OK;
        }

        private void buttonPlato_Click(object sender, EventArgs e)
        {
            type = "PLT";
            DialogResult = DialogResult.OK;
        }
    }
}
