/*
 * Shows the stock of a list of pieces across stores the user picks. The constructor keeps the
 * pieces with a well-formed reference and a non-zero total, then cascades the society, agency and
 * store combo boxes. These are seeded from registry values read through Societe_Agence, or from
 * its IP lookup. Stores added to the selection grid are mirrored in listeMagasinsSelectionnes and
 * saved back to the registry on every change. A search calls a stored procedure per store in
 * batches of piece codes, then fills per-store lists, grid rows, three columns per store, totals
 * and cell colours. The radio buttons re-filter and recolour those columns, and Export raises
 * OnStockUpdated with the totals and stores.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;
using Noemi.Metier;
using System.Text.RegularExpressions;
using System.Data.SqlClient;

namespace Noemi.Presentation
{
    public partial class FM_Stock : Form
    {
        // Liste stockant les objets pièces
        private List<PieceStock> listePieceStock = new List<PieceStock>();

        // Liste des magasins sélectionnés
        private List<InfoMagasin> listeMagasinsSelectionnes = new List<InfoMagasin>();

        // Liste des sociétés avec leurs agences et magasins associés
        private List<InfoSociete> listeSocietes = new List<InfoSociete>();

        // Liste des pièces sélectionnées
        private List<PieceStock> listeQuantiteTotale = new List<PieceStock>();

        // Objet du type Societe_Agence, accesseur vers la base de registre et les informations sociétés / agences
        private Societe_Agence socAg;

        // Chaîne de caractères indiquant les codes des pièces sélectionnées
        private string listeCodesPieces;

        // Objet du type InfoSociete indiquant la société actuelle
        private InfoSociete socActuelle;

        // Objet du type InfoAgence indiquant l'agence actuelle
        private InfoAgence agActuelle;

        // Objet du type InfoMagasin indiquant le magasin actuel
        private InfoMagasin magActuel;

        // Booléen vrai si une recherche a été effectuée, faux sinon
        private bool rechercheEffectuee;

        /// <summary>
        /// Date passed to the stored procedure as dd/MM/yyyy; each search resets it from the
        /// picker, capped at today.
        /// </summary>
        private string date_Stock = DateTime.Today.ToString("dd/MM/yyyy");

        // Stocker le format décimal à appliquer sur l'ensemble des colonnes qui contiennent des quantités
        private string formatInt;

        // Permettra de récupérer les traductions
        private ResourceManager maRM;

        //indexColumns
        private int indexCodeArt;
        private int indexLibelle;
        private int indexNoemi;
        private int indexLoc;
        private int indexChantier;
        private int indexVente;

        /// <summary>
        /// Re-read at every search and export; when the returned list has isStructure false, the
        /// form shows an error and closes instead of working.
        /// </summary>
        private readonly Func<Noemi.Metier.om_Liste> _getUpdatedList;
        /// <summary>
        /// Piece collection given at construction; only initListPieces reads it here.
        /// </summary>
        Noemi.Metier.CollectionPiece liste_FM_Tableau;

        public FM_Stock(Noemi.Metier.CollectionPiece MaListe, Func<Noemi.Metier.om_Liste> getUpdatedList)
        {
            socAg = new Societe_Agence();
            ToolBox.initSocieteForm(this);
            
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            _getUpdatedList = getUpdatedList;
            liste_FM_Tableau = MaListe;
            // Fills listePieceStock and the comma-joined code string that the search later splits
            // into query batches.
            initListPieces(liste_FM_Tableau);
            // The picker cannot go past today. Setting the value to today does not start a search,
            // because dtp_DateStock_ValueChanged only acts on earlier dates.
            dtp_DateStock.MaxDate = DateTime.Today;
            dtp_DateStock.Value = DateTime.Today;
            // Location is the default view; setting Checked in code does not raise the Click
            // handlers, so filtering first happens at the end of a search.
            radioButtonLocation.Checked = true;

            // Indexes are looked up by column name. The designer adds these six columns in order,
            // so they are 0 to 5, and indexVente + 1 (6) is where per-store columns start.
            indexCodeArt = this.dataGridViewResultats.Columns["CodeArticle"].Index;
            indexLibelle = this.dataGridViewResultats.Columns["Libellé"].Index;
            indexNoemi = this.dataGridViewResultats.Columns["NOEMI"].Index;
            indexLoc = this.dataGridViewResultats.Columns["QuantiteLocation"].Index;
            indexChantier = this.dataGridViewResultats.Columns["QuantiteChantier"].Index;
            indexVente = this.dataGridViewResultats.Columns["QuantiteVente"].Index;
            // Chantier and Vente total columns stay hidden until filtrerColonnes shows them for
            // the matching radio button.
            this.dataGridViewResultats.Columns[indexChantier].Visible = false;
            this.dataGridViewResultats.Columns[indexVente].Visible = false;

            rechercheEffectuee = false;

            // Display format shared by every quantity column; buttonRecherche_Click reapplies it
            // to the columns it creates.
            formatInt = "### ### ##0";
            dataGridViewResultats.Columns["NOEMI"].DefaultCellStyle.Format = formatInt;

            try
            {
                // Loads listeSocietes and the society combo; initComboBox and
                // initListeMagasinsSelectionnes both look entries up in that list, so this must
                // run first.
                getCbSociete();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

            // Combos are set before the store list because the fallback in
            // initListeMagasinsSelectionnes reads the selected society and agency texts.
            initComboBox();
            initListeMagasinsSelectionnes();
        }

        #region Initialisation comboBox

        /* Méthode permettant d'initialiser les comboBox 'Société', 'Agence' et 'Magasin' */
        private void initComboBox()
        {
            // récupérer la dernière société et la dernière agence sélectionnées dans la registry
            string soc = socAg.getSocieteRegistre();
            // Both values come from the registry through Societe_Agence; if either is missing, the
            // IP-based lookup is tried next.
            string agence = socAg.getAgenceStockRegistre();

            // s'il n'y a rien dans la registry, charger la société et l'agence de l'ip
            if (soc == null || soc == "" || agence == null || agence == "")
            {
                // The IP lookup runs only when the registry lacks a society or an agency; its two
                // results are then used like registry values.
                socAg.getIp();
                soc = socAg.getSocieteIp();
                agence = socAg.getAgenceIp();
               if (soc == null || soc == "" || agence == null || agence == "")
                {
                    // Last fallback: first entries of both combos. Setting the society index
                    // raises cbSociete_SelectedValueChanged, which refills cbAgence and selects
                    // its first item, so the agency must be set afterwards.
                    cbSociete.SelectedIndex = 0;
                    cbAgence.SelectedIndex = 0;
                    soc = cbSociete.Text;
                    agence = cbAgence.Text;
                }
               else
                {
                    // FindStringExact gives -1 when the text is absent, and index -1 leaves the
                    // combo with no selection.
                    cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                    cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
                }
            }
            else
            {
                cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
            }

            // sélectionner le magasin correspondant à l'agence
            InfoSociete infoSoc = listeSocietes.Find(item => item.affSociete == soc);
            // Selects the agency's main store: walking its stores in order, the first whose code
            // equals the agency code or whose name equals the agency name wins, then the method
            // returns.
            if (infoSoc != null)
            {
                InfoAgence infoAgence = infoSoc.listeAg().Find(item => item.affAgence == agence);
                if (infoAgence != null)
                {
                    foreach (InfoMagasin infoMag in infoAgence.listeMag())
                    {
                        if (infoMag.codeMagasin == infoAgence.codeAgence)
                        {
                            cbMagasin.SelectedIndex = cbMagasin.FindStringExact(infoMag.affMagasin);
                            return;
                        }
                        if (infoMag.nomMagasin == infoAgence.nomAgence)
                        {
                            cbMagasin.SelectedIndex = cbMagasin.FindStringExact(infoMag.affMagasin);
                            return;
                        }
                    }
                }
            }
        }

        /* Méthode permettant d'initialiser le DataGridView dataGridViewMagasinsSelectionnes */
        private void initListeMagasinsSelectionnes()
        {
            // Registry value is the comma-joined affMagasin texts written by ajouterMagasin and
            // buttonSuppMagasin_Click, e.g. "A,B" restores stores A and B.
            string magasins = socAg.getListeMagasinsSelectionnes();
            if (magasins != "" && magasins != null)
            {
                string[] listeMag = magasins.Split(',');
                // Counts names still to restore; every match decrements it, and the walk over all
                // societies stops as soon as it reaches zero.
                int nbMag = listeMag.Count();
                foreach (InfoSociete maSoc in listeSocietes)
                {
                    foreach (InfoAgence agence in maSoc.listeAg())
                    {
                        foreach (InfoMagasin magasin in agence.listeMag())
                        {
                            for (int i = 0; i < listeMag.Count(); i++)
                            {
                                if (magasin.affMagasin == listeMag[i])
                                {
                                    // Each add rewrites the registry with the stores restored so
                                    // far, so by the end it again holds the restored set.
                                    ajouterMagasin(magasin);
                                    nbMag--;
                                    if (nbMag == 0)
                                    {
                                        return;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // No saved list: the main store of the currently selected agency, given by
                // getMagasinPrincipal, becomes the single selected store.
                string soc = cbSociete.Text;
                string agence = cbAgence.Text;
                if (soc != null && soc != "" && agence != null && agence != "")
                {
                    InfoSociete infoSoc = listeSocietes.Find(item => item.affSociete == soc);
                    if (infoSoc != null)
                    {
                        InfoAgence infoAgence = infoSoc.listeAg().Find(item => item.affAgence == agence);
                        if (infoAgence != null)
                        {
                            InfoMagasin infoMag = socAg.getMagasinPrincipal(infoAgence);
                            ajouterMagasin(infoMag);
                        }
                    }
                }
            }
        }

        #endregion

        #region Getteurs

        /* Méthode permettant de récupérer la liste des pièces avec leurs stocks, leurs designations et leurs references */
        public List<PieceStock> getListStock()
        {
            return listePieceStock;
        }

        /* Méthode permettant de savoir si la recherche des pièces se fait sur les magasins locatifs (seul un radioButton) */
        public bool isLocation()
        {
            // The three radio buttons share groupBoxFiltres, so WinForms keeps at most one of
            // isLocation, isVente and isLocChantier true.
            return radioButtonLocation.Checked;
        }

        /* Méthode permettant de savoir si la recherche des pièces se fait sur les magasins vente (seul un radioButton) */
        public bool isVente()
        {
            return radioButtonVente.Checked;
        }

        /* Méthode permettant de savoir si la recherche des pièces se fait sur les magasins locatifs ainsi que les magasins chantiers (seul un radioButton) */
        public bool isLocChantier()
        {
            return radioButtonLocChan.Checked;
        }

        /* Méthode permettant de récupérer les magasins sélectionnés */
        public List<InfoMagasin> getListeMagasinsSelectionnes()
        {
            return listeMagasinsSelectionnes;
        }

        /* Méthode permettant de récupérer la quantité totale des pièces pour les magasins locatifs (total + pièce chantier) */
        public List<PieceStock> getListeQuantiteTotale()
        {
            // Holds one entry per piece; ajouterStock writes into it the location, vente and
            // chantier totals summed over the selected stores.
            return listeQuantiteTotale;
        }

        /* Méthode supprimant les colonnes magasins */
        private void suppColonnesAgences()
        {
            // Removes per-store columns by deleting the column right after QuantiteVente
            // repeatedly. With two stores there are 12 columns, so i runs 6 to 11 and column 6 is
            // removed six times, leaving the six fixed columns.
            int j = dataGridViewResultats.Columns.Count;
            if (j > indexVente+1)
            {
                for (int i = 6; i < j; i++)
                    dataGridViewResultats.Columns.RemoveAt(indexVente+1);
            }
        }

        #endregion

        #region Liste des pièces totales

        /* Méthode permettant l'initialisation de la liste des pièces totales */
        public void initListPieces(CollectionPiece maliste)
        {
            // Rebuilds the piece list and the code string from scratch, so calling it again
            // replaces any earlier pieces.
            this.listePieceStock.Clear();
            listeCodesPieces = "";
            foreach (om_Piece maPiece in maliste)
            {
                // Vérification que la référence est constituée de 6 chiffres, d'un tiret et d'un chiffre
                if (codeCorrect(maPiece.Reference))
                {
                    // Pieces whose total is zero are neither shown nor queried.
                    if (maPiece.total != 0)
                    {
                        this.listePieceStock.Add(new PieceStock(maPiece.Reference, maPiece.Designation, maPiece.total.ToString()));
                        // Ajout du code dans la chaîne de caractère, sans le dernier chiffre
                        if (listeCodesPieces == "")
                            listeCodesPieces = maPiece.Reference.Substring(0, 6);
                        else
                            listeCodesPieces = listeCodesPieces + "," + maPiece.Reference.Substring(0, 6);
                    }
                }
            }
        }

        #endregion

        #region Recherche des pièces

        /// <summary>
        /// Accepts exactly six digits, a hyphen and one digit: "123456-7" matches, "12345-7" and
        /// "123456-78" do not. initListPieces relies on this before taking the first six
        /// characters.
        /// </summary>
        public bool codeCorrect(string maRef)
        {
            Regex reg = new Regex(@"^[0-9]{6}-[0-9]$");
            return reg.IsMatch(maRef);
        }

        
        
        
        
        #region Combo box

        /* Méthode permettant de trouver la liste déroulante des sociétés et avoir la liste des agences
         * en fonction du filtrage */
        public void getCbSociete()
        {
            // Items read "code - nom"; lookups elsewhere compare this text with affSociete.
            cbSociete.Items.Clear();
            try
            {
                // Replaces the list searched by every society, agency and store lookup in the
                // form.
                listeSocietes = socAg.ListeSocietes();
                // parcourir toutes les sociétés téléchargées, le but est de récupérer la liste des agences associées
                foreach (InfoSociete maSoc in listeSocietes)
                {
                    // pour chaque société, l'ajouter dans la comboBox
                    cbSociete.Items.Add(maSoc.codeSociete + " - " + maSoc.nomSociete);
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        /* Méthode permettant de trouver la liste déroulante des agences associées à la société 'socActuelle' */
        public void getCbAgence()
        {
            cbAgence.Items.Clear();
            try
            {
                // Societies coded "M" or "E" get an extra first entry. Being index 0, it is
                // selected by default; cbAgence_SelectedValueChanged finds no agency for it and
                // empties cbMagasin, and the add button then adds stores from all agencies.
                if (socActuelle.codeSociete == "M" || socActuelle.codeSociete == "E")
                    cbAgence.Items.Add("* Toutes les agences");
                foreach (InfoAgence maAg in socActuelle.listeAg())
                {
                    // pour chaque agence, l'ajouter dans la comboBox
                    cbAgence.Items.Add(maAg.codeAgence + " - " + maAg.nomAgence);
                }
                // Raises cbAgence_SelectedValueChanged, which sets agActuelle and refills the
                // store combo.
                cbAgence.SelectedIndex = 0;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        /* Méthode permettant de trouver la liste déroulante des magasins associées à l'agence 'agActuelle' */
        public void getCbMagasin()
        {
            cbMagasin.Items.Clear();
            try
            {
                // Store entries read "code - nom"; buttonSuppMagasin_Click later takes the text
                // before the first space as the store code.
                foreach (InfoMagasin maMag in agActuelle.listeMag())
                {
                    // pour chaque magasin, l'ajouter dans la comboBox
                    cbMagasin.Items.Add(maMag.codeMagasin + " - " + maMag.nomMagasin);
                }
                InfoMagasin infoMag = socAg.getMagasinPrincipal(agActuelle);
                // Selecting the main store raises cbMagasin_SelectedValueChanged, which sets
                // magActuel.
                cbMagasin.SelectedIndex = cbMagasin.FindStringExact(infoMag.affMagasin);   // sélectionner le magasin principal
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        #endregion

        /* Méthode permettant de récupérer la chaine de caractère contenues dans dataGridViewMagasinsSelectionnes */
        private string getChaineMagasinsSelectionnes()
        {
            // Comma-joined affMagasin texts in selection order, e.g. stores A then B give "A,B";
            // an empty selection gives "".
            string listeMagasins = "";
            if (listeMagasinsSelectionnes.Count > 0)
            {
                foreach (InfoMagasin infoMag in listeMagasinsSelectionnes)
                {
                    if (listeMagasins == "")
                        listeMagasins = infoMag.affMagasin;
                    else
                        listeMagasins = listeMagasins + "," + infoMag.affMagasin;
                }
            }
            return listeMagasins;
        }

        /// <summary>
        /// Empties each selected store's piece list so a new search does not add to results from
        /// the previous one.
        /// </summary>
        private void clearPiecesMagasinsSelectionnes()
        {
            foreach (InfoMagasin infoMag in listeMagasinsSelectionnes)
                infoMag.listePieceStock.Clear();
        }

        /* Méthode permettant d'afficher la liste des produits avec leurs stocks pour chaque magasin et cas possibles*/
        private void buttonRecherche_Click(object sender, EventArgs e)
        {
            // Checks the caller's current list first; without a structure the form shows an error
            // and closes.
            if (!_getUpdatedList().isStructure)
            {
                System.Windows.Forms.MessageBox.Show("Erreur : Aucune liste sélectionnée.", "Erreur de sélection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                this.Close();
                return;
            }
            // Grid rows, store columns and totals are cleared before the store-count check, so
            // with no store selected the grid stays empty.
            dataGridViewResultats.Rows.Clear();
            suppColonnesAgences();
            listeQuantiteTotale.Clear();

            // Réinitialisation de la liste des pièces pour chaque agence
            clearPiecesMagasinsSelectionnes();

            if (listeMagasinsSelectionnes.Count == 0)
            {
                MessageBox.Show("Il faut ajouter au moins un magasin dans la liste des magasins sélectionnés");
                return;
            }

            // A past date from the picker is used as is; today or later is sent as today.
            date_Stock = (dtp_DateStock.Value < DateTime.Today) ? dtp_DateStock.Value.ToString("dd/MM/yyyy") : DateTime.Today.ToString("dd/MM/yyyy");
            string agUti;
            // User code passed to the procedure depends on Constante.societe: "EE" gives
            // "NOEMI_EE", anything else "NOEMI_MI".
            if (Constante.societe == "EE") {
                agUti = "NOEMI_EE";
            }
            else { 
                agUti = "NOEMI_MI"; 
            }
            try
            {
                Cursor = Cursors.WaitCursor;
                using (SqlManagerGAE2 sqlM = new SqlManagerGAE2())
                {
                    // Codes are sent in batches of at most 98. With 250 codes the batches hold 98,
                    // 98 and 54 codes.
                    string[] cdp = listeCodesPieces.Split(',');
                    int i = 0;
                    while (i < cdp.Count())
                    {
                        string cdpTmp = "";
                        int restantSql = cdp.Count() - i;
                        if (restantSql > 98)
                            restantSql = 98;
                        // This loop advances the shared i, so the while loop resumes at the next
                        // batch. For i = 0 and 98 codes, j = 98 and cdp[0] to cdp[97] are joined
                        // with commas, no comma after the last.
                        for (int j = i + restantSql ; i < j; i++)
                        {  
                            if (i == j - 1)
                                cdpTmp += cdp[i];
                            else
                                cdpTmp = cdpTmp + cdp[i] + ",";
                        }
                        // One procedure call per store and per batch: 3 stores and 3 batches make
                        // 9 calls, each adding its rows to that store's own piece list.
                        foreach (InfoMagasin magasin in listeMagasinsSelectionnes)
                        {
                            // Store, agency and society codes have their apostrophes doubled by
                            // echapperSql; the codes batch and the date are inserted as built
                            // above.
                            using (SqlDataReader reader = sqlM.select("EXECUTE [dbo].[PSU_Stock_Par_Agence] @p_Uti_Cod = '" + agUti + "' , @p_Lng_Cod = 'FR' , @p_Soc_Cod = '" + echapperSql(magasin.codeSoc) + "' , @p_Ag_Cod = '" + echapperSql(magasin.codeAg) + "' , @p_Mag_Cod = '" + echapperSql(magasin.codeMagasin) + "' , @p_Art_Cod = '" + cdpTmp + "' , @p_Date_Stock = '" + this.date_Stock + "' , @p_Parametres = '';"))
                            {
                                while (reader.Read())
                                {
                                    // object sélectionné
                                    string pieceReference = reader["Art_Cod"].ToString() + "-" + reader["Art_Cle"].ToString();
                                    // Keeps every character but the last three of the returned
                                    // stock text; an empty result becomes "0" below.
                                    string pieceStockVente = reader["Mag_V_Stock"].ToString().Substring(0, reader["Mag_V_Stock"].ToString().Length - 3);
                                    string pieceStockLoc, pieceStockChantier;
                                    // Store names containing "HS" read Mag_L_HS and those
                                    // containing "REPA" read Mag_L_Reparation, both with chantier
                                    // 0; "HS" is tested first, so a name with both uses Mag_L_HS.
                                    if (magasin.nomMagasin.Contains("HS"))
                                    {
                                        pieceStockLoc = pieceStockLoc = reader["Mag_L_HS"].ToString().Substring(0, reader["Mag_L_HS"].ToString().Length - 3);
                                        pieceStockChantier = "0";
                                    }
                                    else if (magasin.nomMagasin.Contains("REPA"))
                                    {
                                        pieceStockLoc = reader["Mag_L_Reparation"].ToString().Substring(0, reader["Mag_L_Reparation"].ToString().Length - 3);
                                        pieceStockChantier = "0";
                                    }
                                    else
                                    {
                                        pieceStockLoc = reader["Mag_L_Stock"].ToString().Substring(0, reader["Mag_L_Stock"].ToString().Length - 3);
                                        pieceStockChantier = reader["Ag_L_Qte_Chantier"].ToString().Substring(0, reader["Ag_L_Qte_Chantier"].ToString().Length - 3);
                                    }
                                    // Empty texts are replaced by "0" so Int32.Parse gets a
                                    // number.
                                    if (pieceStockLoc == "")
                                        pieceStockLoc = "0";
                                    if (pieceStockChantier == "")
                                        pieceStockChantier = "0";
                                    if (pieceStockVente == "")
                                        pieceStockVente = "0";
                                    magasin.listePieceStock.Add(new PieceStock(pieceReference, Int32.Parse(pieceStockLoc), Int32.Parse(pieceStockVente), Int32.Parse(pieceStockChantier)));
                                }
                            }
                        }
                    }

                    // Ajout des pièces manquantes dans les listes de magasins pour syncho les quantités
                    ajouterPiecesManquantes();

                    // Ajout des pièces dans listeQuantitéTotale pourvoir syncho les quantités
                    ajouterPiecesListeQuantiteTotale();

                    // Set before filtering; filtrerColonnes does nothing while this is false.
                    rechercheEffectuee = true;
                    // Rows are added in listePieceStock order, then odd rows are tinted.
                    ajouterDonneesDataGrid();
                    ajouterCouleursLignes();
                    // The society and agency used for the search become the registry defaults read
                    // by initComboBox next time.
                    socAg.setSocieteRegistres(cbSociete.SelectedItem.ToString());
                    socAg.setAgenceStockRegistres(cbAgence.SelectedItem.ToString());
                }
                // Ajout de colonnes avec les quantités pour chaque magasin
                foreach (DataGridViewRow dg in dataGridViewMagasinsSelectionnes.Rows)
                {
                    dataGridViewResultats.Columns.Add(dg.Cells[0].Value.ToString() + " " + maRM.GetString("Location"),
                        dg.Cells[0].Value.ToString() + " " + maRM.GetString("Location"));
                    dataGridViewResultats.Columns.Add(dg.Cells[0].Value.ToString() + " " + maRM.GetString("Chantier"),
                        dg.Cells[0].Value.ToString() + " " + maRM.GetString("Chantier"));
                    dataGridViewResultats.Columns.Add(dg.Cells[0].Value.ToString() + " " + maRM.GetString("Vente"),
                        dg.Cells[0].Value.ToString() + " " + maRM.GetString("Vente"));
                }
                // Values are written first, because the colouring parses every cell of the
                // Location and Vente columns.
                ajouterStock();
                ajouterCouleursQuantiteMagasins();
                formaterColonnes();
                // From column 2 on, NOEMI included, columns get width 75, right alignment and the
                // quantity format.
                for (int i = 2; i < dataGridViewResultats.ColumnCount; i++)
                {
                    this.dataGridViewResultats.Columns[i].Width = 75;
                    this.dataGridViewResultats.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                    this.dataGridViewResultats.Columns[i].DefaultCellStyle.Format = formatInt;
                }
                this.filtrerColonnes();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                this.Cursor = this.DefaultCursor;
            }
        }

        private void ajouterPiecesListeQuantiteTotale()
        {
            // Precondition: at least one selected store, ensured by the count check in
            // buttonRecherche_Click. After ajouterPiecesManquantes this store's list has every
            // piece.
            InfoMagasin premierMag = listeMagasinsSelectionnes[0];
            foreach (PieceStock piece in premierMag.listePieceStock)
                listeQuantiteTotale.Add(new PieceStock(piece.pieceReference, piece.pieceLibelle, ""));
        }

        /* Méthode permettant d'ajouter les quantités des magasins dans le dataGrid (en fonction des filtres choisis) */
        private void ajouterStock()
        {
            int i;

            foreach(PieceStock maPiece in listePieceStock)
            {
                // Column pointer: the first store uses columns 6, 7, 8, the second 9, 10, 11,
                // moving by three per store.
                i = indexVente + 1; // première colonne magasin
                int nbTotalLocation = 0, nbTotalVente = 0, nbTotalChantier = 0, nbThistotalStockLoc, nbThistotalStockVente, nbThistotalStockChan;
                int index = -1;
                // Finds the grid row whose CodeArticle text equals the piece reference.
                index = dataGridViewResultats.Rows.Cast<DataGridViewRow>()
                    .Where(r => r.Cells["CodeArticle"].Value.ToString().Equals(maPiece.pieceReference))
                    .First().Index;
                if (index != -1)
                {
                    foreach (InfoMagasin infoMag in listeMagasinsSelectionnes)
                    {
                        nbThistotalStockLoc = 0;
                        nbThistotalStockVente = 0;
                        nbThistotalStockChan = 0;
                        // The store's entry for this piece; ajouterPiecesManquantes added zero
                        // entries for pieces the query did not return.
                        PieceStock maPieceTmp = infoMag.listePieceStock.Find(item => item.pieceReference == maPiece.pieceReference);
                        if (maPieceTmp != null)
                        {
                            nbThistotalStockLoc += maPieceTmp.pieceStockLoc;
                            nbThistotalStockVente += maPieceTmp.pieceStockVente;
                            // Chantier stock counts only for a store that isMagasinPrincipal
                            // accepts for its own agency; other stores show 0 chantier even when
                            // the query returned a value.
                            InfoAgence infoAgence = listeSocietes.Find(item => item.codeSociete == infoMag.codeSoc).listeAg().Find(item => item.codeAgence == infoMag.codeAg);
                            if (socAg.isMagasinPrincipal(infoAgence, infoMag))
                                nbThistotalStockChan += maPieceTmp.pieceStockChantier;
                        }

                        // Each store's three values go to its cells and are added to the running
                        // totals; zero values are written as 0 and leave totals unchanged.
                        if (nbThistotalStockLoc == 0)
                            this.dataGridViewResultats[i, index].Value = 0;
                        else
                        {
                            this.dataGridViewResultats[i, index].Value = nbThistotalStockLoc;
                            nbTotalLocation += nbThistotalStockLoc;
                        }

                        if (nbThistotalStockChan == 0)
                            this.dataGridViewResultats[i + 1, index].Value = 0;
                        else
                        {
                            this.dataGridViewResultats[i + 1, index].Value = nbThistotalStockChan;
                            nbTotalChantier += nbThistotalStockChan;
                        }

                        if (nbThistotalStockVente == 0)
                            this.dataGridViewResultats[i + 2, index].Value = 0;
                        else
                        {
                            this.dataGridViewResultats[i + 2, index].Value = nbThistotalStockVente;
                            nbTotalVente += nbThistotalStockVente;
                        }

                        i += 3;
                    }
                    // Totals are also copied into listeQuantiteTotale, which Export passes on
                    // through OnStockUpdated.
                    PieceStock pieceMag = listeQuantiteTotale.Find(item => item.pieceReference == maPiece.pieceReference);
                    if (pieceMag != null)
                    {
                        pieceMag.pieceStockLoc = nbTotalLocation;
                        pieceMag.pieceStockVente = nbTotalVente;
                        pieceMag.pieceStockChantier = nbTotalChantier;
                    }
                    // Total columns get the sums over all stores, e.g. location 5 and 3 in two
                    // stores give 8.
                    this.dataGridViewResultats[indexLoc, index].Value = nbTotalLocation;
                    this.dataGridViewResultats[indexChantier, index].Value = nbTotalChantier;
                    this.dataGridViewResultats[indexVente, index].Value = nbTotalVente;
                }
            }
        }

        /* Méthode permettant d'ajouter les pièces manquantes dans les différentes listes au cas où elles n'auraient pas de stock pour ceratins magasins */
        private void ajouterPiecesManquantes()
        {
            // Gives each selected store an entry with zero quantities for every piece it has no
            // row for, so later lookups per piece and per store find one.
            foreach (InfoMagasin infoMag in listeMagasinsSelectionnes)
                foreach (PieceStock maPiece in listePieceStock)
                    if (infoMag.listePieceStock.Find(item => item.pieceReference == maPiece.pieceReference) == null)
                        infoMag.listePieceStock.Add(new PieceStock(maPiece.pieceReference, 0, 0, 0));
        }

        #endregion

        #region Full datagrid

        /* Méthode permettant d'aligner à droite les colonnes contenant les quantités */
        private void formaterColonnes()
        {
            // Right-aligns NOEMI and every column after it, store columns included.
            for (int i = indexNoemi; i < dataGridViewResultats.ColumnCount; i++)
                dataGridViewResultats.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        /* Méthode permettant de filtrer les colonnes à afficher sur le grid view */
        private void filtrerColonnes()
        {
            // Before the first search no store columns exist, so nothing is changed.
            if (rechercheEffectuee)
            {
                if (radioButtonLocChan.Checked)
                {
                    dataGridViewResultats.Columns[indexLoc].Visible = true;
                    dataGridViewResultats.Columns[indexChantier].Visible = true;
                    dataGridViewResultats.Columns[indexVente].Visible = false;
                    // With one store its three columns equal the totals, so columns 6 to 8 are
                    // hidden and only total columns show.
                    if (listeMagasinsSelectionnes.Count == 1)
                    {
                        this.dataGridViewResultats.Columns[indexVente + 1].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 2].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 3].Visible = false;
                    }
                    else
                    {
                        // Loc-chantier view: store columns whose header contains the translated
                        // Vente word are hidden, all other store columns shown.
                        for (int i = 6; i < dataGridViewResultats.ColumnCount; i++)
                            if (dataGridViewResultats.Columns[i].HeaderText.Contains(maRM.GetString("Vente")))
                                dataGridViewResultats.Columns[i].Visible = false;
                            else
                                dataGridViewResultats.Columns[i].Visible = true;
                    }
                }
                else if (radioButtonLocation.Checked)
                {
                    dataGridViewResultats.Columns[indexLoc].Visible = true;
                    dataGridViewResultats.Columns[indexChantier].Visible = false;
                    dataGridViewResultats.Columns[indexVente].Visible = false;
                    if (listeMagasinsSelectionnes.Count == 1)
                    {
                        this.dataGridViewResultats.Columns[indexVente + 1].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 2].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 3].Visible = false;
                    }
                    else
                    {
                        // Location view: only store columns whose header contains the translated
                        // Location word are shown.
                        for (int i = 6; i < dataGridViewResultats.ColumnCount; i++)
                            if (dataGridViewResultats.Columns[i].HeaderText.Contains(maRM.GetString("Location")))
                                dataGridViewResultats.Columns[i].Visible = true;
                            else
                                dataGridViewResultats.Columns[i].Visible = false;
                    }
                }
                else
                {
                    // Reached for Vente, and also when no radio button is checked.
                    dataGridViewResultats.Columns[indexLoc].Visible = false;
                    dataGridViewResultats.Columns[indexChantier].Visible = false;
                    dataGridViewResultats.Columns[indexVente].Visible = true;
                    if (listeMagasinsSelectionnes.Count == 1)
                    {
                        this.dataGridViewResultats.Columns[indexVente + 1].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 2].Visible = false;
                        this.dataGridViewResultats.Columns[indexVente + 3].Visible = false;
                    }
                    else
                        for (int i = 6; i < dataGridViewResultats.ColumnCount; i++)
                        {
                            if (dataGridViewResultats.Columns[i].HeaderText.Contains(maRM.GetString("Vente")))
                                dataGridViewResultats.Columns[i].Visible = true;
                            else
                                dataGridViewResultats.Columns[i].Visible = false;
                        }
                }
            }
        }

        /* Méthode permettant d'ajouter les données récupérées dans le datagrid */
        public void ajouterDonneesDataGrid()
        {
            // Row values: reference, label, NOEMI value parsed from pieceNoemi (the list total
            // stored as text), then the piece's three stock fields.
            foreach (PieceStock objet in listePieceStock)
            {
                int noemi = int.Parse(objet.pieceNoemi);
                object[] maLigne = new object[] { objet.pieceReference, objet.pieceLibelle, noemi, objet.pieceStockLoc, objet.pieceStockChantier, objet.pieceStockVente };
                dataGridViewResultats.Rows.Add(maLigne);
            }
        }

        private void reinitStockListe()
        {
            foreach (PieceStock maPiece in listePieceStock)
            {
                maPiece.pieceStockLoc = 0;
                maPiece.pieceStockVente = 0;
                maPiece.pieceStockChantier = 0;
            }
        }

        /* Méthode permettant d'incrémenter l'attribut 'pieceStock' de l'objet 'reference' */
        public void setStockListe(string reference, string stockLoc, string stockChantier, string stockVente)
        {
            // Adds the given quantities to the first piece with this reference; empty texts count
            // as 0 and an unknown reference changes nothing.
            bool checkPiece = false;
            int i = 0;
            if (stockLoc == "")
                stockLoc = "0";
            if (stockChantier == "")
                stockChantier = "0";
            if (stockVente == "")
                stockVente = "0";
            while (!checkPiece && i < listePieceStock.Count())
            {
                if (reference == listePieceStock[i].pieceReference)
                {
                    listePieceStock[i].pieceStockLoc += Int32.Parse(stockLoc);
                    listePieceStock[i].pieceStockChantier += Int32.Parse(stockChantier);
                    listePieceStock[i].pieceStockVente += Int32.Parse(stockVente);
                    checkPiece = true;
                }
                i++;
            }
        }

        #endregion

        #region ToolBox

        /* Méthode permettant de doubler les apostrophes d'une valeur insérée dans une requête */
        private static string echapperSql(string valeur)
        {
            // Doubles each apostrophe, e.g. "l'a" becomes "l''a"; null stays null.
            return valeur == null ? null : valeur.Replace("'", "''");
        }

        #endregion

        #region Colorisation cellules datagrid

        /* Méthode permettant d'ajouter une couleur aux lignes paires du datagrid, celle-ci dépend de la société sélectionnée */
        private void ajouterCouleursLignes()
        {
            // Tint depends on Constante.societe, "EE" against every other value.
            Color color;
            if (Constante.societe == "EE")
                color = Color.FromArgb(239, 245, 255);
            else
                color = Color.FromArgb(255, 255, 240);
            int i = 0;
            foreach (DataGridViewRow dgr in dataGridViewResultats.Rows)
            {
                // Rows 1, 3, 5 and so on get the tint; even rows keep the grid default.
                if (i % 2 == 1)
                    dgr.DefaultCellStyle.BackColor = color;
                i++;
            }
        }

        /* Méthode permettant d'enlever les espaces dans un nombre */

        private string suppEspace(string nombre)
        {
            nombre = nombre.Remove(1, 1);
            return nombre;
        }

        /* Méthode permettant d'ajouter une couleur aux cellules représentant les magasins en fonction de la quantité pour chaque pièce par rapport à la norme */
        private void ajouterCouleursQuantiteMagasins()
        {
            int j = 0;
            foreach (DataGridViewRow dgr in dataGridViewResultats.Rows)
            {
                // The NOEMI value is the reference each quantity is compared with.
                float norme = float.Parse(dgr.Cells[indexNoemi].Value.ToString());
                // Scans from QuantiteLocation to the last column and colours only columns whose
                // header contains the translated Location or Vente word.
                for (int i = indexLoc; i < this.dataGridViewResultats.ColumnCount; i++)
                {
                    float quantite = 0;
                    bool colonneMagasin = false;
                    if (this.dataGridViewResultats.Columns[i].HeaderCell.Value.ToString().Contains(maRM.GetString("Location")) ||
                        this.dataGridViewResultats.Columns[i].HeaderCell.Value.ToString().Contains(maRM.GetString("Vente")))
                    {
                        quantite = float.Parse(dgr.Cells[i].Value.ToString());
                        colonneMagasin = true;
                    }
                    if (colonneMagasin)
                    {
                        // Zero stock is always LightCoral, before any division.
                        if (quantite == 0)
                            dgr.Cells[i].Style.BackColor = Color.LightCoral;
                        else
                        {
                            // Ratio of NOEMI to stock: NOEMI 4 and stock 10 give 40, LightGreen;
                            // NOEMI 8 and stock 10 give 80, Khaki; NOEMI 12 and stock 10 give 120,
                            // LightCoral.
                            float pourcentageStock = (norme / quantite) * 100;
                            if (pourcentageStock < 80)
                                dgr.Cells[i].Style.BackColor = Color.LightGreen;
                            else if (pourcentageStock <= 100)
                                dgr.Cells[i].Style.BackColor = Color.Khaki;
                            else
                                dgr.Cells[i].Style.BackColor = Color.LightCoral;
                        }
                    }
                }
                j++;
            }
        }

        private void ajouterCouleursQuantiteNoemi()
        {
            foreach (DataGridViewRow dgr in dataGridViewResultats.Rows)
            {
                float norme = float.Parse(dgr.Cells[indexNoemi].Value.ToString());
                float quantite;
                if (radioButtonLocation.Checked)
                    quantite = float.Parse(dgr.Cells[indexLoc].Value.ToString()); // stock location tous magasins confondus
                else
                    quantite = float.Parse(dgr.Cells[indexVente].Value.ToString()); // stock vente tous magasins confondus

                float pourcentageStock = (norme / quantite) * 100;

                if (pourcentageStock < 80)
                {
                    dgr.Cells[indexLoc].Style.BackColor = Color.LightGreen;
                    dgr.Cells[indexVente].Style.BackColor = Color.LightGreen;
                }
                else if (pourcentageStock <= 100)
                {
                    dgr.Cells[indexLoc].Style.BackColor = Color.Khaki;
                    dgr.Cells[indexVente].Style.BackColor = Color.Khaki;
                }
                else
                {
                    dgr.Cells[indexLoc].Style.BackColor = Color.LightCoral;
                    dgr.Cells[indexVente].Style.BackColor = Color.LightCoral;
                }
            }
        }

        #endregion
        #region Gestion evenement IHM

        /* Mise à jour de l'affichage en fonction de l'onglet locatif ou vente*/

        // Méthode appelée à chaque action sur le bouton radio Location
        private void radioButtonLocation_Click(object sender, EventArgs e)
        {
            // Re-filters and recolours from the current cells; before a search the grid has no
            // rows, so nothing changes.
            filtrerColonnes();
            ajouterCouleursQuantiteMagasins();
        }

        // Méthode appelée à chaque action sur le bouton radio Vente
        private void radioButtonVente_Click(object sender, EventArgs e)
        {
            filtrerColonnes();
            ajouterCouleursQuantiteMagasins();
        }

        // Méthode permettant de transmettre la liste des pièces recherchées pour l'export

        private void buttonExport_Click(object sender, EventArgs e)
        {
            // Same structure check as the search, with translated texts; the form closes when it
            // fails.
            if (!_getUpdatedList().isStructure)
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("InfoGAE"), maRM.GetString("AucuneListeSélectionnee"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                this.Close();
                return;
            }

            // utilisation d'un évènement pour transmettre les quantités et les magasins sélectionnés
            OnStockUpdated?.Invoke(isLocation(), getListeQuantiteTotale(), getListeMagasinsSelectionnes(), isVente(), isLocChantier());
        }

        /// <summary>
        /// Arguments are the current lists themselves, so they hold the last search's results until
        /// the next search clears them.
        /// </summary>
        public event Action<bool,List<PieceStock>, List<InfoMagasin>, bool, bool> OnStockUpdated;
         
        // Méthode permettant d'ajouter tous les magasins d'une agence dans le dataGrid
        private void ajouterTousMagasins()
        {
            // Walks every agency of the current society.
            foreach (InfoAgence infoAg in socActuelle.listeAg())
            {
                // For agency MMC, three named stores are added, each only if it is not already
                // selected. For every other agency, only its main store is added, and only if it
                // is not already selected.
                if (infoAg.codeAgence == "MMC")
                {
                    foreach (InfoMagasin infoMag in infoAg.listeMag())
                        if ((infoMag.codeMagasin == "MMG" || infoMag.codeMagasin == "MGP" || infoMag.codeMagasin == "MVI") && !magasinDejaSelectionne(infoMag.codeMagasin))
                            ajouterMagasin(infoMag);
                }
                else
                {
                    InfoMagasin infoMag = socAg.getMagasinPrincipal(infoAg);
                    if (infoMag != null && !magasinDejaSelectionne(infoMag.codeMagasin))
                        ajouterMagasin(infoMag);
                }
            }
        }

        // Méthode permettant d'ajouter un magasin dans le dataGrid et la sauvegarde dans la registry
        private void ajouterMagasin(InfoMagasin infoMag)
        {
            // Adds without any duplicate check, so callers check first. The registry is rewritten
            // with the full selection and the row shows affMagasin.
            listeMagasinsSelectionnes.Add(infoMag);
            socAg.setListeMagasinsSelectionnes(getChaineMagasinsSelectionnes());
            DataGridViewRow dgr = new DataGridViewRow();
            dgr.CreateCells(this.dataGridViewMagasinsSelectionnes);
            dgr.Cells[0].Value = infoMag.affMagasin;
            this.dataGridViewMagasinsSelectionnes.Rows.Add(dgr);
        }

        // Méthode permettant d'ajouter le magasin 'cbMagasin' au DataGridView
        private void ajouterMagasin()
        {
            // Vérifier que le magasin actuel n'est pas null et non pas déjà sélectionné
            if (magActuel != null && !magasinDejaSelectionne(magActuel.codeMagasin))
            {
                // Row text is cbMagasin.Text, which equals magActuel.affMagasin because
                // cbMagasin_SelectedValueChanged finds the store by that text.
                listeMagasinsSelectionnes.Add(magActuel);
                socAg.setListeMagasinsSelectionnes(getChaineMagasinsSelectionnes());
                DataGridViewRow dgr = new DataGridViewRow();
                dgr.CreateCells(this.dataGridViewMagasinsSelectionnes);
                dgr.Cells[0].Value = cbMagasin.Text;
                this.dataGridViewMagasinsSelectionnes.Rows.Add(dgr);
            }
        }

        // Méthode appelée à chaque action sur le bouton ajouter
        private void buttonAjoutMagasin_Click(object sender, EventArgs e)
        {
            // The "* Toutes les agences" entry exists only for societies "M" and "E"; with it,
            // stores from all agencies are added.
            if (cbAgence.Text == "* Toutes les agences")
                ajouterTousMagasins();
            else
                ajouterMagasin();
        }

        // Méthode permettant de savoir si un magasin a déjà été sélectionné dans la dataGridView du même nom
        private bool magasinDejaSelectionne(string codeMag)
        {
            // Compares store codes only, so two stores with the same code count as one.
            if (listeMagasinsSelectionnes.Find(item => item.codeMagasin == codeMag) != null)
                return true;
            return false;
        }


        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //méthode qui permet d'avoir le stock a la date indiquée la recherche s'actualise si la date indique un stock d'un jour passé par a la date du jour
        private void dtp_DateStock_ValueChanged(object sender, EventArgs e)
        {
            // Only a past date triggers a new search; picking today does nothing.
            if (dtp_DateStock.Value < DateTime.Today)
            {
                this.date_Stock = dtp_DateStock.Value.ToString("dd/MM/yyyy");
                // Runs the full search, with its structure check and store-count check.
                buttonRecherche_Click(sender,e);
            }
        }
        // Méthode permettant de supprimer un magasin du dataGridView magasinsSelectionnés
        private void buttonSuppMagasin_Click(object sender, EventArgs e)
        {
            // Acts only when exactly one row is selected.
            if (dataGridViewMagasinsSelectionnes.SelectedRows.Count == 1)
            {
                int ligne = dataGridViewMagasinsSelectionnes.CurrentCell.RowIndex;
                // Takes the text before the first space as the store code, e.g. "MMG - Nom" gives
                // "MMG"; the first selected store with that code is removed.
                string[] magasin = dataGridViewMagasinsSelectionnes.Rows[ligne].Cells[0].Value.ToString().Split(' ');
                string codeMag = magasin[0];
                listeMagasinsSelectionnes.Remove(listeMagasinsSelectionnes.Find(item => item.codeMagasin == codeMag));
                dataGridViewMagasinsSelectionnes.Rows.RemoveAt(ligne);
                // Registry rewritten so the removed store is not restored next time.
                socAg.setListeMagasinsSelectionnes(getChaineMagasinsSelectionnes());
            }
        }

        private void radioButtonLocChan_Click(object sender, EventArgs e)
        {
            filtrerColonnes();
            ajouterCouleursQuantiteMagasins();
        }

        private void cbMagasin_SelectedValueChanged(object sender, EventArgs e)
        {
            // Empty text or "Tous les magasins" leaves no current store, so the add button adds
            // nothing.
            if (cbMagasin.Text == "" || cbMagasin.Text == "Tous les magasins")
                magActuel = null;
            else
                magActuel = agActuelle.listeMag().Find(item => item.affMagasin == cbMagasin.Text);
        }

        private void cbSociete_SelectedValueChanged(object sender, EventArgs e)
        {
            // Sélectionner la société actuelle
            socActuelle = listeSocietes.Find(item => item.affSociete == cbSociete.Text);
            // Refills agencies for the society just selected; at startup this chain runs when
            // initComboBox sets the society index.
            getCbAgence();
        }

        private void cbAgence_SelectedValueChanged(object sender, EventArgs e)
        {
            // Sélectionner l'agence actuelle avec la société actuelle
            agActuelle = socActuelle.listeAg().Find(item => item.affAgence == cbAgence.Text);
            // No agency matches the "* Toutes les agences" entry, so the store combo is emptied
            // and magActuel cleared.
            if (agActuelle != null)
                getCbMagasin();
            else
            {
                cbMagasin.Items.Clear();
                magActuel = null;
            }
        }
        #endregion
    }
}
