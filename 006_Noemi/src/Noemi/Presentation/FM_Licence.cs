/*
 * Shows the licence in an embedded web browser, which opens Constante.CheminLicence when the form
 * loads.
 */
using System;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_Licence : Form
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public FM_Licence()
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
        }

        private void FM_Licence_Load(object sender, EventArgs e)
        {
            webBrowserLicence.Navigate(Constante.CheminLicence);
        }
    }

}
