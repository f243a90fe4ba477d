using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using Noemi.Metier;
using Noemi.Utilitaires;
using System.Windows.Forms;
using Noemi.Properties;
using System.Drawing;

namespace Noemi.Presentation
{
    /// <summary>
    /// Formulaire pour rechercher des BP (Bons de préparation)
    /// </summary>
    public partial class FM_RechercheBP : Form
    {

        private Societe_Agence socAg;
        private InfoSociete socActuelle;
        private List<InfoSociete> listeSocietes = new List<InfoSociete>();
        private List<InfoMagasin> listeMagasinsSelectionnes = new List<InfoMagasin>();
        public List<PieceStock> PiecesBP { get; private set; } = new List<PieceStock>();
        private string bpNum = "";
        private bool executionReussie = true;
        /// <summary>
        /// Constructeur de la classe FM_RechercheBP
        /// </summary>
        /// <param name="numAffaire">Numéro d'affaire pour lequel on recherche des BP</param>
        public FM_RechercheBP(string numAffaire)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            ToolBox.initSocieteForm(this);
            socAg = new Societe_Agence();
            getCbSociete(); // Appeler uniquement cette méthode pour initialiser les deux ComboBox
            initComboBox();
            initDate();
            tbNumeroAffaire.Text = numAffaire;
            // The button stays disabled until a search has run and the selection has been checked
            // by boutonGrise.
            buttonSelectAffaire.Enabled = false; // Désactiver le bouton de sélection
        }

        /// <summary>
        /// Méthode pour récupérer les sociétés (initialiser les deux ComboBox)
        /// </summary>
        public void getCbSociete()
        {
            cbSociete.Items.Clear();
            try
            {
                listeSocietes = socAg.ListeSocietes(); // Charger la liste des sociétés une fois

                // Remplir le cbSociete
                foreach (InfoSociete item in listeSocietes)
                {
                    cbSociete.Items.Add(item.codeSociete + " - " + item.nomSociete);
                }
                // Setting this index raises cbSociete_SelectedIndexChanged, which refills the
                // agency list. If the list is empty, this line throws and the message box is shown
                // instead.
                cbSociete.SelectedIndex = 0; // Sélectionner la première société par défaut
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }
        /// <summary>
        /// Méthode pour récupérer les agences de la société sélectionnée
        /// </summary>
        public void getCbAgence()
        {
            cbAgence.Items.Clear();
            try
            {
                // Remplir le cbAgence avec les agences de la société sélectionnée
                foreach (InfoAgence item in socActuelle.listeAg())
                {
                    cbAgence.Items.Add(item.codeAgence + " - " + item.nomAgence);
                }
                // An empty agency list makes this line throw, and the message box shows the error.
                cbAgence.SelectedIndex = 0; // Sélectionner la première agence par défaut
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }
        /// <summary>
        /// Méthode pour initialiser les deux ComboBox
        /// </summary>
        private void initComboBox()
        {
            string _societe = socAg.getSocieteRegistre();
            string _agence = socAg.getAgenceRegistre();

            // Si registre n'est pas renseigner : on utilise l'ip
            if (string.IsNullOrEmpty(_societe) || string.IsNullOrEmpty(_agence))
            {
                socAg.getIp();
                _societe = socAg.getSocieteIp();
                _agence = socAg.getAgenceIp();
            }

            // The company must be selected before the agency, because selecting it reloads
            // cbAgence. If a value is not found, FindStringExact returns -1 and the selection is
            // cleared.
            cbSociete.SelectedIndex = cbSociete.FindStringExact(_societe);
            cbAgence.SelectedIndex = cbAgence.FindStringExact(_agence);
        }
        /// <summary>
        /// Méthode pour initialiser les dates
        /// </summary>
        public void initDate()
        {
            // Creation dates are searched back three years, and the picker cannot go past today.
            dt_DateCreation.Value = DateTime.Now.AddYears(-3);
            dt_DateCreation.MaxDate = DateTime.Now;

            // DateLivraisonMax : date actuelle
            dtp_DateLivraisonMax.Value = DateTime.Now;

            // DateLivraisonMini : 1 jour avant la date actuelle
            dtp_DateLivraisonMini.Value = DateTime.Now.AddDays(-1);

            // Assurer que DateLivraisonMini est inférieure ou égale à DateLivraisonMax
            dtp_DateLivraisonMini.MaxDate = dtp_DateLivraisonMax.Value;
        }
        /// <summary>
        /// Méthode pour changer la société sélectionnée
        /// </summary>
        private void cbSociete_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Trouver l'élément correspondant à l'affichage sélectionné
            socActuelle = listeSocietes.Find(item => item.affSociete == cbSociete.Text);
            getCbAgence();
        }
        /// <summary>
        /// Méthode pour rechercher des BP
        /// </summary>
        private void buttonRechercher_Click(object sender, EventArgs e)
        {
            // An empty agency would also make Substring(0, 3) below throw, so it is caught here.
            if (string.IsNullOrEmpty(cbAgence.Text))
            {
                MessageBox.Show("Il manque l'agence", "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else
            {
                chercherBP();
            }
        }
        /// <summary>
        /// Méthode pour chercher des BP
        /// </summary>
        private void chercherBP()
        {
            // Supprimer toutes les lignes présentes dans le tableau des résultats
            dataGridViewResultats.Rows.Clear();

            try
            {
                string user = ToolBox.getUserName();
                // The company code is taken as the first character of the "code - nom" text, and
                // the agency code as the first three characters.
                string soc = cbSociete.Text.Substring(0, 1);
                string ag = cbAgence.Text.Substring(0, 3);
                string numAff = tbNumeroAffaire.Text;
                string adr = tbAdresse.Text;
                string codeClient = tbCodeClient.Text;
                string adrSecondaire = libTie.Text;
                // Dates are sent as text. For example, 8 November 2024 becomes "08/11/2024".
                string dtCreationTmp = dt_DateCreation.Value.ToString("dd/MM/yyyy");
                string dtMiniLivraisonTmp = dtp_DateLivraisonMini.Value.ToString("dd/MM/yyyy");
                string dtMaxLivraisonTmp = dtp_DateLivraisonMax.Value.ToString("dd/MM/yyyy");

                om_ListeBP ol = new om_ListeBP(user, soc, ag, numAff, adr, codeClient,
                    dtCreationTmp, dtMiniLivraisonTmp, dtMaxLivraisonTmp, adrSecondaire, true);

                // Récupérer la requête SQL
                ol.setListeBP();

                // Ajouter les résultats au tableau
                chargerDataGridView(ol.getListeBP());

            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }

            // The grid was just refilled, so the button state is recomputed from the new
            // selection.
            buttonSelectAffaire.Enabled = !boutonGrise();
        }


        /// <summary>
        /// Méthode pour charger les résultats dans le tableau
        /// </summary>
        /// <param name="listeBP">Liste de BP (sous forme de tableau)</param>
        private void chargerDataGridView(List<string[]> listeBP)

        {
            // Vider les résultats avant d'ajouter de nouveaux
            dataGridViewResultats.Rows.Clear();

            // Ajouter les résultats au tableau
            foreach (string[] item in listeBP)
            {
                // The array order must match the grid column order: NdeBP, NumAffaire,
                // AdresseCPVille, Codeclient, Nomduclient, Codenature, Datedecreation.
                dataGridViewResultats.Rows.Add(item);
            }

            ajouterCouleursLignes();
        }
        private void buttonSelectAffaire_Click(object sender, EventArgs e)
        {
            // S'assurer qu'une seule ligne est sélectionnée
            if (dataGridViewResultats.SelectedRows.Count == 1)
            {
                // Récupérer le numéro BP de la ligne sélectionnée
                bpNum = dataGridViewResultats.SelectedRows[0].Cells["NdeBP"].Value.ToString();

                // Exécution de la stored procedure
                executePSU_BP_Unitaire(bpNum);

                // Fermer le formulaire en indiquant "OK"
                if (executionReussie) this.DialogResult = DialogResult.OK;
            }
        }
        private void dataGridViewResultats_Click(object sender, EventArgs e)
        {
            buttonSelectAffaire.Enabled = !boutonGrise();
        }

        private bool boutonGrise()
        {
            // This returns true (button greyed) when no cells are selected or the count is 9 or
            // more. Otherwise it returns true only if some selected cell lies on a different row
            // from the first one.
            if (dataGridViewResultats.SelectedCells.Count > 0 && dataGridViewResultats.SelectedCells.Count < 9)
            {
                buttonSelectAffaire.Enabled = true;

                // Obtenir la ligne de la première cellule sélectionnée
                int firstRow = dataGridViewResultats.SelectedCells[0].RowIndex;

                // Vérifier si toutes les cellules sélectionnées sont dans la même ligne
                bool allInFirstRow = dataGridViewResultats.SelectedCells.Cast<DataGridViewCell>().Any(cell => cell.RowIndex != firstRow);

                return allInFirstRow;
            }
            return true;
        }

        //double click sur ligne pour selectionner l'affaire
        private void dataGridViewResultats_DoubleClick(object sender, EventArgs e)
        {
            // S'assurer qu'une seule ligne est sélectionnée
            if (dataGridViewResultats.SelectedRows.Count == 1)
            {
                // Récupérer le numéro BP de la ligne sélectionnée
                bpNum = dataGridViewResultats.SelectedRows[0].Cells["NdeBP"].Value.ToString();

                // Exécution de la stored procedure
                executePSU_BP_Unitaire(bpNum);

                // Fermer le formulaire en indiquant "OK"
                if (executionReussie) this.DialogResult = DialogResult.OK;
            }
        }
        /// <summary>
        /// Méthode pour ajouter des couleurs alternées aux lignes du tableau des résultats.
        /// </summary>
        private void ajouterCouleursLignes()
        {
            Color rowToColorEE = Color.FromArgb(239, 245, 255);
            Color rowToColorSE = Color.FromArgb(255, 255, 240);

            Color LigneATeinter;
            if (Constante.societe == "EE")
            {
                LigneATeinter = rowToColorEE;

            }
            else
            {
                LigneATeinter = rowToColorSE;

            }
            // Colorer les lignes en alternance
            int rowIndex = 0;
            foreach (DataGridViewRow row in dataGridViewResultats.Rows)
            {
                // Only odd indexes are tinted, so 0 stays default, 1 is tinted, 2 stays default,
                // and so on.
                if (rowIndex % 2 == 1)
                {
                    row.DefaultCellStyle.BackColor = LigneATeinter; // Couleur pour les lignes paires
                }
                rowIndex++;
            }

        }
        /// <summary>
        /// Double les apostrophes d'une valeur insérée dans une chaîne SQL.
        /// </summary>
        private static string echapperSql(string valeur)
        {
            // Null stays null. "l'ai" becomes "l''ai", so the quote cannot end the SQL literal.
            return valeur == null ? null : valeur.Replace("'", "''");
        }
        private void executePSU_BP_Unitaire(string bpNum)
        {
            executionReussie = true;
            try
            {
                using (SqlManagerGAE2 sql = new SqlManagerGAE2())
                {
                    // Récupérer les paramètres nécessaires
                    string user = ToolBox.getUserName();
                    string soc = cbSociete.Text.Substring(0, 1); // Extraire la première lettre du texte de la ComboBox
                    string parametres = "";
                    string langue = "FR";
                    // Values are placed directly inside quoted literals. Only user, soc and bpNum
                    // go through echapperSql.
                    string requete = $"Execute [dbo].[PSU_BP_Unitaire] @p_Uti_Cod = '{echapperSql(user)}', @p_Lng_Cod = '{langue}', @p_Soc_Cod = '{echapperSql(soc)}', @p_BP_Num = '{echapperSql(bpNum)}', @p_Parametres = '{parametres}';";

                    // Exécuter la requête
                    using (SqlDataReader reader = sql.select(requete))
                    {
                        if (reader.HasRows)
                        {
                            // The list is cleared only when rows come back, so an empty result
                            // keeps the previous parts.
                            PiecesBP.Clear();

                            while (reader.Read())
                            {
                                // Concaténer le code article et la clé avec un tiret
                                string combinedArtCod = reader["Art_Cod"].ToString() + "-" + reader["Art_Cle"].ToString();

                                // Récupérer les autres valeurs
                                string artLib = reader["Art_Lib"].ToString();

                                // The last three characters are dropped. For example, "12000"
                                // gives "12". A value shorter than three characters throws, which
                                // is caught below.
                                string quantite = reader["BP_Qte"].ToString().Substring(0, reader["BP_Qte"].ToString().Length - 3); // Supprimer les 3 derniers caractères (000 par défaut dans la requête de la méthode)
                                if (quantite == "" || quantite == "0") { quantite = "0"; } // si la quantité est sous la forme de "000" ou "0" -> on ajoute "0"
                                // int.Parse and float.Parse use the current culture. A failure on
                                // any row stops the loop, and the catch below empties the list.
                                PiecesBP.Add(new PieceStock(combinedArtCod, artLib, int.Parse(quantite), float.Parse(reader["Art_Poids"].ToString())));
                            }
                        }
                        else
                        {
                            MessageBox.Show("Aucun résultat pour le BP sélectionné.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                executionReussie = false;
                PiecesBP.Clear();
                MessageBox.Show($"Erreur lors de l'exécution de la requête PSU_BP_Unitaire: {ex.Message}");
            }
        }

        //REcupererPiecesBP
        public List<PieceStock> getListBP()
        {
            // This returns the live list instance, not a copy, as does getListeQuantiteTotale.
            return PiecesBP;
        }

        public List<InfoMagasin> getListeMagasinsSelectionnes()
        {
            return listeMagasinsSelectionnes;
        }
        public List<PieceStock> getListeQuantiteTotale()
        {
            return PiecesBP;
        }
        public string getbpNum()
        {
            return bpNum;
        }

    }
}
