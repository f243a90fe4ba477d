/*
 * Dialog form whose OK button, wired up in InitializeComponent, returns DialogResult.OK and
 * closes.
 */
using System;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class ESC_CrabAlu : Form
    {

        public ESC_CrabAlu()
        {
            InitializeComponent();
        }

        private void button1_Click(object sender, EventArgs e)
        {
            // A ShowDialog caller reads this; closing another way yields Cancel instead.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
