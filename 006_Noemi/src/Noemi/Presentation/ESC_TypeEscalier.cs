/*
 * Asks the user to pick a stair type and reports the choice through DialogResult: Yes for
 * CRABESCAL Alu, No for CRABESCAL Acier, OK for Escalier Acier.
 */
namespace Noemi.Presentation
{
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// Summary description for ESC_TypeEscalier.
    /// </summary>
    public partial class ESC_TypeEscalier : Form
    {
        public ESC_TypeEscalier()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        private void BT_CrabAlu_Click(object sender, EventArgs e)
        {
            // The ShowDialog caller maps these codes back to stair types; closing with the
            // window's close box yields Cancel.
            this.DialogResult = DialogResult.Yes;
            this.Close();
        }

        private void BT_CrabAcier_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.No;
            this.Close();
        }

        private void BT_EscalAcier_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
