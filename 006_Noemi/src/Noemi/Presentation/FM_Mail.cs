/*
 * Dialog with three checkboxes, all checked by default, read through isFichierNoemi, isPlan and
 * isListe. Validate sets DialogResult.OK and cancel sets Cancel, and either one closes the modal
 * dialog.
 */
using System;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_Mail : Form
    {
        // Acesseurs-----------------------------------------------
        public bool isFichierNoemi => cb_FichierNoemi.Checked;
        public bool isPlan => cb_Plan.Checked;
        public bool isListe => cb_Liste.Checked;

        // Fonctions de fonctionnement-----------------------------
        /// <summary>
        /// Constructeur
        /// </summary>
        public FM_Mail()
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
        }

        private void FM_Mail_Load(object sender, EventArgs e)
        {
            // Appends the company file extension in parentheses to the checkbox label. Load runs
            // once per instance, so the suffix is added only once.
            cb_FichierNoemi.Text += " (" + Constante.societe_extension + ")"; 
        }
        
        // Fonctions évènementiels---------------------------------
        private void BT_Valider_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void bt_Annule_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }
    }
}
