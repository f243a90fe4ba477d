/*
 * Dialog whose OK button sets DialogResult.OK and closes; the form reads none of its own controls.
 */
using System;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class ESC_Acier : Form
    {
        public ESC_Acier()
        {
            InitializeComponent();
        }

        private void BT_EscalAcier_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
