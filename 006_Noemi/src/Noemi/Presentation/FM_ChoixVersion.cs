using System;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_ChoixVersion : Form
    {
        VersionLogiciel versionLogiciel;
        string nomLogiciel;
        string nomDossier;

        public FM_ChoixVersion(VersionLogiciel versionLogiciel, string nomLogiciel)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);

            this.versionLogiciel = versionLogiciel;
            this.nomLogiciel = nomLogiciel;
            this.label_version.Text = nomLogiciel;
            remplirListeVersion();
        }

        /// <summary>
        /// Remplie la liste des versions installée.
        /// </summary>
        public void remplirListeVersion()
        {
            int i = 1;
            foreach (string version in versionLogiciel.ListeVersionUtilisateur)
            {
                // Versions are numbered from 1, and those numbered nbVersionInstalle or higher
                // start checked. With nbVersionInstalle 3 and four versions, the third and fourth
                // are checked.
                bool cocher = i >= this.versionLogiciel.nbVersionInstalle;
                this.checkedListBoxVersion.Items.Add(version, cocher);
                i += 1;
            }
        }

        /// <summary>
        /// Valider et copier l'installation sur toute les versions selectionnées dans la listbox
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // remplie la liste des version ciblée par la copie d'installation
            foreach (string version in this.checkedListBoxVersion.CheckedItems)
            {
                // The caller reads the targets from versionLogiciel. If nothing is checked, none
                // are added and the result is still OK.
                this.versionLogiciel.addLisVersionCible(version);
            }
            DialogResult = DialogResult.OK;
        }
    }
}
