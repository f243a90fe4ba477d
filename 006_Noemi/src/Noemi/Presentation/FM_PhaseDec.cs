/*
 * Lets the user pick one of nbColonne columns from lettered 32×32 buttons, eight per row. Load
 * builds the buttons and resizes the group box and form to fit them. A click stores that button's
 * zero-based index in idColonne and closes with OK. If the form is closed another way, idColonne
 * stays 0.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_PhaseDec : Form
    {
        Size sizeButton;
        public int nbColonne;
        public int idColonne;
        

        /// <summary>
        /// Constructeur
        /// </summary>
        public FM_PhaseDec(int nbColonne)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);

            this.idColonne = 0;
            this.nbColonne = nbColonne;
            sizeButton = new Size(32, 32);
        }

        private void FM_PhaseDec_Load(object sender, EventArgs e)
        {
            // 262 is a 6 px margin plus eight 32 px buttons, so a full row fits even when there
            // are fewer columns.
            int width = 6 + 256;
            int left = 6;
            // Starts one button height above 19, so the row break at i = 0 places the first row at
            // 19.
            int top = 19- sizeButton.Height;

            for (int i = 0; i < nbColonne; i++)
            {
                // Each eighth button starts a new row; width keeps the widest row so far. With 10
                // columns, rows sit at 19 and 51, and the box height is 51 + 38 = 89.
                if (i % 8 == 0)
                {
                    top += sizeButton.Height;
                    if (width < left)
                        width = left;
                    left = 6;
                }
                
                Button button = new Button();
                // The label uses a one-based index, while Tag keeps the zero-based one that
                // bt_Click returns.
                button.Text = ToolBox.incrementLetter(i + 1);
                button.Size = sizeButton;
                button.Left = left;
                button.Top = top;
                button.Tag = i;
                button.FlatStyle = FlatStyle.Flat;
                button.BackColor = Color.White;
                button.Click += new EventHandler(bt_Click);
                this.groupBoxBt.Controls.Add(button);

                left += sizeButton.Width;
            }

            this.groupBoxBt.Width = width+6;
            this.groupBoxBt.Height = top + 38;
            this.Width = this.groupBoxBt.Right + 24;
            this.Height = this.groupBoxBt.Bottom + 48;
        }

        private void bt_Click(object sender, EventArgs e)
        {
            idColonne = (int)((Control)sender).Tag;
            DialogResult = DialogResult.OK;
        }
    }
}
