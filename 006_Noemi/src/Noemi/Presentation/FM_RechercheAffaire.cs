/*
 * Searches affaires by company, branch, affaire number, address, dossier number, client code and
 * earliest creation date, shows the matches in a read-only grid, and closes with OK once exactly
 * one row is chosen. The constructor fills the company list; selecting a company sets socActuelle
 * and refills the branch list through the selection-change handler. initComboBox then restores the
 * last company and branch, from the registry or else from the IP lookup. A search replaces the
 * grid contents and stripes the rows, and closing the form writes the current selections back to
 * the registry.
 */
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_RechercheAffaire : Form
    {
        private Societe_Agence socAg;

        List<InfoSociete> listeSocietes = new List<InfoSociete>();
        /// <summary>
        /// Company matching the text of cbSociete, set by the selection-change handler and read by
        /// getCbAgence to list its branches.
        /// </summary>
        InfoSociete socActuelle;

        public FM_RechercheAffaire(string numAffaire)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            socAg = new Societe_Agence();
            getCbSociete();
            initComboBox();
            initDate();
            tbNumeroAffaire.Text = numAffaire;
            // Stays disabled until the grid holds a selection covering exactly one row.
            buttonSelectAffaire.Enabled = false;
        }


        public void getCbSociete()
        {
            cbSociete.Items.Clear();

            try
            {
                listeSocietes = socAg.ListeSocietes();

                foreach (InfoSociete soc in listeSocietes)
                {
                    cbSociete.Items.Add(soc.codeSociete + " - " + soc.nomSociete);
                }
                // Moving from no selection to index 0 raises SelectedIndexChanged, so the branch
                // list is filled here as well; with an empty list this line throws and the message
                // is shown.
                cbSociete.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }


        /// <summary>
        /// Remplir la combobox des agences
        /// </summary>
        public void getCbAgence()
        {
            cbAgence.Items.Clear();
            try
            {
                foreach (InfoAgence agence in socActuelle.listeAg())
                {
                    cbAgence.Items.Add(agence.codeAgence + " - " + agence.nomAgence);
                }
                // Throws on an empty branch list, which leaves the combo empty and shows the
                // error.
                cbAgence.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }




        private void initComboBox()
        {

            string societe = socAg.getSocieteRegistre();
            string agence = socAg.getAgenceRegistre();

            // The registry values win; the IP lookup is only tried when either registry value is
            // missing.
            if (societe == null || societe == "" || agence == null || agence == "")
            {

                socAg.getIp();

                societe = socAg.getSocieteIp();
                agence = socAg.getAgenceIp();



                if (societe == null || societe == "" || agence == null || agence == "")
                {
                    cbSociete.SelectedIndex = 0;
                    cbAgence.SelectedIndex = 0;

                    societe = cbSociete.Text;
                    agence = cbAgence.Text; 
                }

                else
                {
                    // The company must be selected before the branch, because the company change
                    // rebuilds the branch items that FindStringExact searches. A saved text with
                    // no exact match gives -1, which clears the selection and then blocks the
                    // search.
                    cbSociete.SelectedIndex = cbSociete.FindStringExact(societe);
                    cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
                }
            }

            else
            {

                cbSociete.SelectedIndex = cbSociete.FindStringExact(societe);
                cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
            }
          
        }



        public void initDate()
        {
            // Defaults the search to affaires created within the last three years and forbids
            // future dates.
            dt_DateCreation.Value = DateTime.Now.AddYears(-3);
            dt_DateCreation.MaxDate = DateTime.Now;
        }


        private void buttonRechercher_Click(object sender, EventArgs e)
        {
           
            if (cbAgence.Text == "")
            {
                MessageBox.Show("Il manque l'agence", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
                chercherAffaires();
        }

        public void chercherAffaires()
        {
            // Cleared before the query so each search replaces, rather than appends to, earlier
            // results.
            dataGridViewResultats.Rows.Clear();

            try
            {
                using (SqlManagerGAE2 sqlManager = new SqlManagerGAE2()) 
                {
                    string utilisateur = ToolBox.getUserName();
                    // Only the first character of the company entry and the first three of the
                    // branch entry are sent as codes, so the entries must start with codes of
                    // exactly those lengths; a shorter entry throws and the error message is
                    // shown.
                    string soc = cbSociete.Text.Substring(0, 1);
                    string ag = cbAgence.Text.Substring(0, 3);
                    string caffaire = tbNumeroAffaire.Text;
                    string adresse = tbAdresse.Text;
                    string ndossier = tbNumeroDossier.Text;
                    string codeClient = tbCodeClient.Text;
                    // Sent as day/month/year text, e.g. 5 March 2021 gives "05/03/2021".
                    string dateCreat = dt_DateCreation.Value.ToString("dd/MM/yyyy");

                    om_ListeAffaires rechercheAffaire = new om_ListeAffaires
                        (ToolBox.getUserName(), soc, ag, ndossier, caffaire, adresse, codeClient, dateCreat, true);

                    rechercheAffaire.setListeAffaires();

                    foreach (string[] infos in rechercheAffaire.getListeAffaires())
                    {
                        // Each array fills the cells in column order, starting with the affaire
                        // number.
                        dataGridViewResultats.Rows.Add(infos);
                    }
                }
                ajouterCouleursLignes();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            // Runs even after a failed search, so the select button reflects whatever the grid
            // holds now.
            if (boutonGrise())
            {
                buttonSelectAffaire.Enabled = false;
            }
            else
            {
                buttonSelectAffaire.Enabled = true;
            }
        }

        private void buttonSelectAffaire_Click(object sender, EventArgs e)
        {
            // When the form is shown modally, setting DialogResult closes it with OK.
            DialogResult = DialogResult.OK;
        }

        private void dataGridViewResultats_Click(object sender, EventArgs e)
        {
            if (boutonGrise())
            {
                buttonSelectAffaire.Enabled = false;
            }
            else
            {
                buttonSelectAffaire.Enabled = true;
            }
        }


        /// <summary>
        /// Returns true, meaning the select button should be disabled, when nothing is selected,
        /// when nine or more cells are selected, or when the selected cells span several rows. With
        /// eight columns and full-row selection, one row gives 8 cells on the same row and returns
        /// false; two rows give 16 cells and return true.
        /// </summary>
        private bool boutonGrise()
        {

            if (dataGridViewResultats.SelectedCells.Count > 0 && dataGridViewResultats.SelectedCells.Count < 9)
            {
                // Callers set Enabled again from the return value, so this assignment does not
                // decide the final state.
                buttonSelectAffaire.Enabled = true;
                int i = 1;
                bool estSurPlusieursLignes = false;
                string ligne1 = dataGridViewResultats.SelectedCells[0].RowIndex.ToString();
                while (i < dataGridViewResultats.SelectedCells.Count && !estSurPlusieursLignes)
                {
                    if (dataGridViewResultats.SelectedCells[i].RowIndex.ToString() != ligne1)
                    {
                        estSurPlusieursLignes = true;
                    }
                    i++;
                }
                return estSurPlusieursLignes;
            }
            return true;



        }

        private void dataGridViewResultats_DoubleClick(object sender, EventArgs e)
        {

            // Only a single whole-row selection confirms the choice; a double-click with several
            // rows selected does nothing.
            if (dataGridViewResultats.SelectedRows.Count == 1)
            {
                DialogResult = DialogResult.OK;
            }

        }


        private void ajouterCouleursLignes()
        {
            Color couleurLignePaire;
            

            // The tint depends on the global company constant, not on the company chosen in this
            // form.
            if (Constante.societe == "EE")
            {
                couleurLignePaire = Color.FromArgb(239, 245, 255);
            }
            else
            {
                couleurLignePaire = Color.FromArgb(255, 255, 240);
            }


            int cptLigne = 0;
            foreach (DataGridViewRow ligne in dataGridViewResultats.Rows)
            {
                // Only odd indexes are tinted: for rows 0 to 3, rows 1 and 3 get the colour.
                if (cptLigne % 2 == 1)
                {
                    ligne.DefaultCellStyle.BackColor = couleurLignePaire;

                }
                cptLigne++;
            }

        }

        private void cbSociete_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Matches on the displayed text, so affSociete must use the same "code - name" form
            // that getCbSociete builds.
            socActuelle = listeSocietes.Find(item => item.affSociete == cbSociete.Text);
            getCbAgence();
        }


        private void FM_RechercheAffaire_FormClosed(object sender, FormClosedEventArgs e)
        {
            // The registry is only written for a combo that has a selection, so an empty combo
            // keeps its previous saved value.
            if(cbSociete.SelectedItem != null)
            {
                socAg.setSocieteRegistres(cbSociete.SelectedItem.ToString());
            }

            if (cbAgence.SelectedItem != null)
            {
                socAg.setAgenceRegistres(cbAgence.SelectedItem.ToString());
            }
        }
    }
}
