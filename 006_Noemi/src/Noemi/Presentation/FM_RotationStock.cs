using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;
using Noemi.Utilitaires;
using Noemi.Metier;
using System.Drawing;
using System.Text.RegularExpressions;

namespace Noemi.Presentation
{
    public partial class FM_RotationStock : System.Windows.Forms.Form
    {
        private Noemi.Utilitaires.Societe_Agence socAg;
        private List<Noemi.Utilitaires.InfoAgence> listeAgencesSelectionnees = new List<Noemi.Utilitaires.InfoAgence>();
        private List<Noemi.Utilitaires.InfoSociete> listeSocietes = new List<Noemi.Utilitaires.InfoSociete>();
        private Noemi.Utilitaires.InfoSociete socActuelle;
        private Noemi.Utilitaires.InfoAgence agActuelle;
        
        private List<PieceStock> listePieceStock = new List<PieceStock>();
        private List<string> listeAgencesSelectionneesRecherche = new List<string>();
        private String listeCodesPieces;
        private String date_Stock = System.DateTime.Today.ToString("dd/MM/yyyy");

        private string codeSoc;
        private bool inclureHs;
        private bool inclureRepa;
        private bool afficherMagasins;
        private bool rechercheEffectuee;
        private bool listeAgencesModifiee;
        private bool inclureStockVente;

        private string formatInt;
        private string formatFloat;

        private int indexQuantiteLoc;
        private int indexQuantiteLocVente;
        private int indexQuantiteChantier;
        private int indexTauxTotal;
        private int indexManqueTotal;

        private bool isDgvInit = false;
        private readonly Func<Noemi.Metier.om_Liste> _getUpdatedList;

        public FM_RotationStock(Noemi.Metier.CollectionPiece  MaListe, Func<Noemi.Metier.om_Liste> getUpdatedList)
        {
            InitializeComponent();
            
            ToolBox.initSocieteForm(this);
            _getUpdatedList = getUpdatedList;

            // MaxDate is set before Value so that today is always accepted.
            dtp_DateStock.MaxDate = DateTime.Today;
            dtp_DateStock.Value = System.DateTime.Today; //Aujourd'hui
                        
            socAg = new Noemi.Utilitaires.Societe_Agence();
            initListPieces(MaListe);
            rbStock.Checked = true;

            inclureHs = false;
            inclureRepa = false;
            afficherMagasins = false;
            rechercheEffectuee = false;

            formatInt = "### ### ##0";
            formatFloat = "N2";
                
            try
            {
                // Companies have to be loaded before initComboBox and
                // initListeAgencesSelectionnees, because both of them look up listeSocietes.
                getCbSociete();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }

            initComboBox();
            initListeAgencesSelectionnees();
        }

        //Affecte la liste des agences sélectionnées à la liste des agences sélectionnées dans la fenêtre
        private void initListeAgencesSelectionnees()
        {
            // The registry holds a comma-separated list of agency display labels. Each match is
            // added once, and the loop stops after as many matches as there are entries.
            string listeAg = socAg.getListeAgencesSelectionneesRegistre();

            if(listeAg != "" && listeAg != null)
            {
                //On transforme la chaine en tableau pour pouvoir l'utiliser dans les LINQ
                string[] listeAgTab = listeAg.Split(',');

                int nbAgences = listeAgTab.Count();

                //On crée une collection d'infos agence à partir des ref agences enregistré dans le registre
                foreach (Noemi.Utilitaires.InfoSociete soci in listeSocietes)
                {
                    foreach (Noemi.Utilitaires.InfoAgence agenc in soci.listeAg()) 
                    {
                        for(int i = 0; i < listeAgTab.Count(); i++)
                        {
                            //On vérifie si l'agence est dans la liste des refs des agences enregistrées dans le registre, 
                            //si oui, on la rajoute dans la liste des agences sélectionnées dans la fenêtre et on vérifie si l'agence durant l'itération est la dernière de la liste des agences
                            if(agenc.affAgence == listeAgTab[i])
                            {
                                ajouterAgence(agenc);
                                nbAgences--;
                                if (nbAgences == 0)
                                {
                                    return;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                //Si la liste des agences est vide, on affecte les périmètres de la société et de l'agence sélectionnée à la liste des agences sélectionnées dans la fenêtre
                string soc = cbSociete.Text;
                string agence = cbAgence.Text;

                if (soc != null && soc != "" && agence != null && agence != "")
                {
                    InfoSociete societeActuelle = listeSocietes.Find(item => item.affSociete == soc);

                    if (societeActuelle != null)
                    {
                        InfoAgence agenceActuelle = societeActuelle.listeAg().Find(item => item.affAgence == agence);

                        if (agenceActuelle != null)
                        {
                            ajouterAgence(agenceActuelle);
                        }
                    }
                }
            }            
        }

        //Affecte la Société et l'agence sélectionnées à la liste des agences sélectionnées dans la fenêtre
        private void initComboBox()
        {
            string soc = socAg.getSocieteRegistre();
            string ag = socAg.getAgenceStockRegistre();

            // When the registry holds no company or agency, the values come from the machine IP.
            // If those are missing too, the first entry of each combo is selected.
            if (soc == null || soc == "" || ag == null || ag == "")
            {
                socAg.getIp();
                soc = socAg.getSocieteIp();
                ag = socAg.getAgenceIp();

                if (soc == null || soc == "" || ag == null || ag == "")
                {
                    cbSociete.SelectedIndex = 0;
                    cbAgence.SelectedIndex = 0;
                    return;
                }
                cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                cbAgence.SelectedIndex = cbAgence.FindStringExact(ag);
            }
            else
            {
                cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                cbAgence.SelectedIndex = cbAgence.FindStringExact(ag);
            }
        }

        //Met à jour la liste des pièces pour la recherche de stock
        public void initListPieces(CollectionPiece maliste)
        {
            listePieceStock.Clear();
            this.listeCodesPieces = "";

            foreach (om_Piece uneLigne in maliste)
            {
                // Only references matching six digits, a dash and one digit with a non-zero total
                // are kept. That makes Substring(0, 6) below always valid and gives the article
                // code sent to the procedure.
                if (codeCorrect(uneLigne.Reference) && uneLigne.total != 0)
                {
                    listePieceStock.Add(new PieceStock(uneLigne.Reference, uneLigne.Designation, uneLigne.total.ToString()));
                    if (listeCodesPieces == "")   
                    {
                        listeCodesPieces = uneLigne.Reference.Substring(0, 6);
                    }
                    else
                    {
                        listeCodesPieces = listeCodesPieces + "," + uneLigne.Reference.Substring(0, 6);
                    }
                }               
            }
        }

        //Méthode qui vérifie si une référence de pièce est correct ou pas
        public bool codeCorrect(String maRef)
        {
            // Six digits, a dash, then one check digit. Anything else is left out of the search.
            var regex = new Regex("^[0-9]{6}-[0-9]$");
            return regex.IsMatch(maRef);
        }

        //Méthode qui initialise le dgv
        private void initDgv()
        {
            dgvRotation.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing;

            //On double la hauteur des en-têtes de colonnes du dgv
            dgvRotation.ColumnHeadersHeight = dgvRotation.ColumnHeadersHeight * 2;

            //On changer l'alignement des header de colonnes en bas
            dgvRotation.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter;

            #region Override
            this.dgvRotation.Scroll += new ScrollEventHandler(dgvRotation_Scroll);
            this.dgvRotation.ColumnWidthChanged += new DataGridViewColumnEventHandler(dgvRotation_ColumnWidthChanged);
            this.dgvRotation.CellPainting += new DataGridViewCellPaintingEventHandler(dgvRotation_CellPainting);
            this.dgvRotation.Paint += new PaintEventHandler(dgvRotation_Paint);
            #endregion
        }

        //Méthode qui remplit le dgv au départ avec les 7 premières colonnes, et en fonction du nombre d'agence sélectionnées à un moment précis
        private void remplirDgv()
        {
            //On nettoie tout d'abord le Dgv
            dgvRotation.Columns.Clear();

            //On crée les 7 premières colonnes du Dgv
            dgvRotation.Columns.Add("artCode", "Code");
            dgvRotation.Columns.Add("artLib", "Libelle");
            dgvRotation.Columns.Add("stockLoc", "Quantité Location");
            dgvRotation.Columns.Add("totalLocVente", "Quantité Location + Vente");
            dgvRotation.Columns.Add("stockChantier", "Quantité Chantier");
            dgvRotation.Columns.Add("taux", "Taux");
            dgvRotation.Columns.Add("manque", "Manque");

            //On les geles pour les scroll
            dgvRotation.Columns[0].Frozen = true;
            dgvRotation.Columns[1].Frozen = true;

            dgvRotation.Columns["stockLoc"].DefaultCellStyle.Format = formatInt;
            dgvRotation.Columns["totalLocVente"].DefaultCellStyle.Format = formatInt;
            dgvRotation.Columns["stockChantier"].DefaultCellStyle.Format = formatInt;
            dgvRotation.Columns["manque"].DefaultCellStyle.Format = formatInt;

            indexQuantiteLoc = dgvRotation.Columns["stockLoc"].Index;
            indexQuantiteLocVente = dgvRotation.Columns["totalLocVente"].Index;
            indexQuantiteChantier = dgvRotation.Columns["stockChantier"].Index;
            indexTauxTotal = dgvRotation.Columns["taux"].Index;
            indexManqueTotal = dgvRotation.Columns["manque"].Index;

            //On les rend en read-only pour le code et le libélle      
            dgvRotation.Columns[0].ReadOnly = true;
            dgvRotation.Columns[1].ReadOnly = true;

            //Ensuite, pour chaque agence son code peut avoir plusieurs magasins, on rajoute à partir de la colonne suivante autant de colonnes que de magasins dans l'agence
            //Et une fois le stock rechercher dans les magasins d'une agence, on calcule la somme des quantités des pièces des colonnes de l'agence et on met ça dans la colonne de l'agence précisément
            foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees) 
            {
                if (checkBoxTousMagasins.Checked)
                {
                    //Si la case est cochée, on affiche les magasins de l'agence en commençant par ceux pour le stock, puis Hs , puis Repa
                    foreach (Noemi.Utilitaires.InfoMagasin mag in agence.listeMag())
                    {
                        // This filter decides which shops get a column block: HS shops only when
                        // HS is included, REPA shops only when repair is included, and ordinary
                        // shops always. ajouterStock and dgvRotation_Paint must use the same test,
                        // or their column offsets drift apart.
                        if ((inclureHs && mag.nomMagasin.Contains("HS")) || (inclureRepa && mag.nomMagasin.Contains("REPA")) || (!mag.nomMagasin.Contains("HS") && !mag.nomMagasin.Contains("REPA")))
                        {
                            for (int i = 0 ; i < 5; i++) 
                            {
                                string type = "";
                                string name = "";

                                switch (i)
                                {
                                    case 0:
                                        type = "Loc";
                                        if (inclureStockVente)
                                        {
                                            name = "Location + Vente";
                                        }
                                        else
                                        {
                                            name = "Location";
                                        }
                                        break;
                                    case 1:
                                        type = "Cha";
                                        name = "Chantier";
                                        break;
                                    case 2:
                                        type = "Tau";
                                        name = "Taux";
                                        break;
                                    case 3:
                                        type = "Man";
                                        name = "Manque / Surplus";
                                        break;
                                    case 4:
                                        type = "Bes";
                                        name = "Besoin";
                                        break;
                                }
                                // A column name is the lowercased shop or agency name followed by
                                // a three-letter type. filtrerColonnes and the header painting
                                // rely on that three-letter suffix.
                                dgvRotation.Columns.Add(mag.nomMagasin.ToLower() + type, name);
                                if (name == "Taux")
                                {
                                    
                                    dgvRotation.Columns[mag.nomMagasin.ToLower() + type].DefaultCellStyle.Format = formatFloat;
                                }
                                else
                                {
                                    dgvRotation.Columns[mag.nomMagasin.ToLower() + type].DefaultCellStyle.Format = formatInt;
                                }
                            }
                        }
                    }
                }
                else
                {
                    //Sinon on affiche simplement 5 colonnes par agences, une pour le stock, une pour les stock chantier, une pour les taux, une pour les manques, une de besoin
                    for (int i = 0; i < 5; i++)
                    {
                        string type = "";
                        string name = "";

                        switch (i)
                        {
                            case 0:
                                type = "Loc";
                                if (inclureStockVente)
                                {
                                    name = "Location + Vente";
                                }
                                else
                                {
                                    name = "Location";
                                }
                                break;
                            case 1:
                                type = "Cha";
                                name = "Chantier";
                                break;
                            case 2:
                                type = "Tau";
                                name = "Taux";
                                break;
                            case 3:
                                type = "Man";
                                name = "Manque / Surplus";
                                break;
                            case 4:
                                type = "Bes";
                                name = "Besoin";
                                break;
                        }
                        dgvRotation.Columns.Add(agence.nomAgence.ToLower() + type, name);
                        if (name == "Taux")
                        {
                            dgvRotation.Columns[agence.nomAgence.ToLower() + type].DefaultCellStyle.Format = formatFloat;
                        }
                        else
                        {
                            dgvRotation.Columns[agence.nomAgence.ToLower() + type].DefaultCellStyle.Format = formatInt;
                        }
                    }
                }       
            }

            //On définit la largeur de la colonne des codes et des libelle
            dgvRotation.Columns[0].Width = 75;
            dgvRotation.Columns[1].Width = 300;

            dgvRotation.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dgvRotation.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;

            //On définit une valeur d'affichage des colonnes, soit da droite, soit au centre, soit de gauche
            for (int i = 2; i < dgvRotation.ColumnCount; i++)
            {
                dgvRotation.Columns[i].Width = 50;
                dgvRotation.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            }
            
        }

        //Fonction permettant de supprimer les pieces des magasins selectionnées dans la fenêtre
        private void suppListePieces()
        {
            foreach(Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
            {
                foreach(Noemi.Utilitaires.InfoMagasin magasin in agence.listeMag())
                {
                    magasin.listePieceStock.Clear();
                }
            }
        }

        //Fonction permettant dans le dgv d'ajouter le stock dans chaque colonne d'agence ou de magasin
        //Taille O(n^4)
        private void ajouterStock()
        {
            int c;
            foreach (PieceStock maPiece in listePieceStock) 
            {
                // Detail columns start just after the "manque" column, and each site takes five
                // columns in this order: Loc, Cha, Tau, Man, Bes. c moves by 5 per site. With
                // seven fixed columns, the first site uses columns 7 to 11 and the second uses 12
                // to 16.
                c = indexManqueTotal + 1;
                int stockAgenceLoc; 
                int stockAgenceChantier;
                int stockAgenceLocVente;
                int LocTotal = 0;
                int ChantierTotal = 0;
                int LocVenteTotal = 0;

                //On récupère la ligne du dgv en enlevant l'index des colonnes pour pouvoir rajouter les stocks des pièces dans les magasins et ensuite sur les agences duns les bonnes colonnes
                int rowIndex = -1;
                // First throws if no row has this code, so the -1 test below can never see a miss.
                // Each search therefore relies on ajouterInfosPieces having added one row for
                // every piece.
                rowIndex = dgvRotation.Rows.Cast<DataGridViewRow>().Where(r => r.Cells["artCode"].Value.ToString().Equals(maPiece.pieceReference)).First().Index;

                //Si la pièce existe bien dans le dgv (uniquement pour le dev ne pas en tenir compte)
                if (rowIndex != -1)
                {
                    //Deuxième cas, si la case est cochée on affiche chaque magasin pour chaque agence
                    if (checkBoxTousMagasins.Checked)
                    {
                        //On stocke d'abord les quantités chaque agences de chaque magasin pour pouvoir les rajouter dans les colonnes agences
                        foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                        {
                            //On cherche foreachs la référence de la pièce dans la liste de pièce pour l'ajouter au bon magasin, sinon on l'ajoute avec un stock de 0
                            foreach (Noemi.Utilitaires.InfoMagasin magasinAgence in agence.listeMag())
                            {
                                PieceStock pieceStockAg = magasinAgence.listePieceStock.Find(item => item.pieceReference == maPiece.pieceReference);
                                stockAgenceLoc = 0;
                                stockAgenceLocVente = 0;
                                stockAgenceChantier = 0;

                                // The HS/REPA test has to match the one in remplirDgv exactly, so
                                // that c advances once for each column block that actually exists.
                                if ((inclureHs && magasinAgence.nomMagasin.Contains("HS")) || (inclureRepa && magasinAgence.nomMagasin.Contains("REPA")) || (!magasinAgence.nomMagasin.Contains("HS") && !magasinAgence.nomMagasin.Contains("REPA")))
                                {
                                    if (pieceStockAg != null)
                                    {
                                        stockAgenceLoc = stockAgenceLoc + pieceStockAg.pieceStockLoc;
                                        // When sale stock is included, the Loc column shows rental
                                        // plus sale. The totals below still keep rental and rental
                                        // plus sale apart.
                                        stockAgenceLocVente = stockAgenceLocVente + pieceStockAg.pieceStockLoc + pieceStockAg.pieceStockVente;
                                        // Only the main shop of an agency adds on-site stock, so
                                        // the site quantity is counted once per agency and not
                                        // once per shop.
                                        if (socAg.isMagasinPrincipal(agence, magasinAgence))
                                        {
                                            stockAgenceChantier = stockAgenceChantier + pieceStockAg.pieceStockChantier;
                                        }
                                    }
                                    
                                    //On affiche sans les valeurs nulles
                                    if (inclureStockVente)
                                    {
                                        if (stockAgenceLocVente == 0)
                                        {
                                            dgvRotation[c, rowIndex].Value = 0;
                                        }
                                        else
                                        {
                                            dgvRotation[c, rowIndex].Value = stockAgenceLocVente;
                                        }
                                    }
                                    else
                                    {
                                        if (stockAgenceLoc == 0)
                                        {
                                            dgvRotation[c, rowIndex].Value = 0;
                                        }
                                        else
                                        {
                                            dgvRotation[c, rowIndex].Value = stockAgenceLoc;
                                        }
                                    }

                                    if (stockAgenceChantier == 0)
                                    {
                                        dgvRotation[c + 1, rowIndex].Value = 0;
                                    }
                                    else
                                    {
                                        dgvRotation[c + 1, rowIndex].Value = stockAgenceChantier;
                                    }
                                    LocTotal = LocTotal + stockAgenceLoc;
                                    LocVenteTotal = LocVenteTotal + stockAgenceLocVente; 
                                    ChantierTotal = ChantierTotal + stockAgenceChantier;
                                    c = c + 5;
                                }
                            }
                        }
                        //On affiche sans les valeurs nulles
                        if (LocTotal == 0)
                        {
                            dgvRotation[indexQuantiteLoc, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteLoc, rowIndex].Value = LocTotal;
                        }

                        if (ChantierTotal == 0)
                        {
                            dgvRotation[indexQuantiteChantier, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteChantier, rowIndex].Value = ChantierTotal;
                        }

                        if (LocVenteTotal == 0)
                        {
                            dgvRotation[indexQuantiteLocVente, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteLocVente, rowIndex].Value = LocVenteTotal;
                        }

                    }
                    //Sinon on affiche simplement le stock de chaque agence en colonne
                    else
                    {
                        //On stocke d'abord les quantités chaque agences de chaque magasin pour pouvoir les rajouter dans les colonnes agences
                        foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                        {
                            stockAgenceLoc = 0;
                            stockAgenceLocVente = 0;
                            stockAgenceChantier = 0;

                            //On cherche foreachs la référence de la pièce dans la liste de pièce pour l'ajouter au bon magasin, sinon on l'ajoute avec un stock de 0
                            foreach (Noemi.Utilitaires.InfoMagasin magasinAgence in agence.listeMag())
                            {
                                PieceStock pieceStockAg = magasinAgence.listePieceStock.Find(item => item.pieceReference == maPiece.pieceReference);

                                if ((inclureHs && magasinAgence.nomMagasin.Contains("HS")) || (inclureRepa && magasinAgence.nomMagasin.Contains("REPA")) || (!magasinAgence.nomMagasin.Contains("HS") && !magasinAgence.nomMagasin.Contains("REPA")))
                                {
                                    if (pieceStockAg != null)
                                    {
                                        stockAgenceLoc = stockAgenceLoc + pieceStockAg.pieceStockLoc;
                                        stockAgenceLocVente = stockAgenceLocVente + pieceStockAg.pieceStockLoc + pieceStockAg.pieceStockVente;
                                        // In agency mode the site quantity is taken from the first
                                        // shop that returns a non-zero value. Later shops of the
                                        // same agency are not added to it.
                                        if (stockAgenceChantier == 0)
                                        {
                                            stockAgenceChantier = stockAgenceChantier + pieceStockAg.pieceStockChantier;
                                        }
                                    }
                                    
                                }
                            }
                            //On affiche sans les valeurs nulles
                            if (inclureStockVente)
                            {
                                if (stockAgenceLocVente == 0)
                                {
                                    dgvRotation[c, rowIndex].Value = 0;
                                }
                                else
                                {
                                    dgvRotation[c, rowIndex].Value = stockAgenceLocVente;
                                }
                            }
                            else 
                            {
                                if (stockAgenceLoc == 0)
                                {
                                    dgvRotation[c, rowIndex].Value = 0;
                                }
                                else
                                {
                                    dgvRotation[c, rowIndex].Value = stockAgenceLoc;
                                }
                            }

                            if (stockAgenceChantier == 0)
                            {
                                dgvRotation[c + 1, rowIndex].Value = 0;
                            }
                            else
                            {
                                dgvRotation[c + 1, rowIndex].Value = stockAgenceChantier;
                            }
                            LocTotal = LocTotal + stockAgenceLoc;
                            LocVenteTotal = LocVenteTotal + stockAgenceLocVente;
                            ChantierTotal = ChantierTotal + stockAgenceChantier;
                            c = c + 5;
                        }

                        //On affiche sans les valeurs nulles  
                        if (LocTotal == 0)
                        {
                            dgvRotation[indexQuantiteLoc, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteLoc, rowIndex].Value = LocTotal;
                        }

                        if (ChantierTotal == 0)
                        {
                            dgvRotation[indexQuantiteChantier, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteChantier, rowIndex].Value = ChantierTotal;
                        }

                        if (LocVenteTotal == 0)
                        {
                            dgvRotation[indexQuantiteLocVente, rowIndex].Value = 0;
                        }
                        else
                        {
                            dgvRotation[indexQuantiteLocVente, rowIndex].Value = LocVenteTotal;
                        }
                    }
                }
            }
        }

        //Fonction qui en fonction du bouton radio cliquée dans l'interface, on affiche qu'une seule partie (stock ou taux)
        private void filtrerColonnes(String filtre)
        {
            foreach(DataGridViewColumn col in dgvRotation.Columns)
            {
                //On affiche toujours dans tous les cas les 2 premières colonnes pour avoir la ref et le libellé de la pièce sous les yeux
                if (col.Name == "artCode" || col.Name == "artLib")
                {
                    col.Visible = true;
                }
                else
                {
                    //Pour le premier filtre (bouton radio Stocks)
                    if (filtre == "loc")
                    {
                        // Les colonnes que l'on affiche obligatoirmenet dans le cas d'un stock sont les colonnes afficchant les stocks locations des différentes agences
                        // La colonne du stock total des agences
                        // Et la colonne du stock chantier de l'agence maison
                        // Mais en fonction des autres paramètres, on n'affiche pas certaines colonnes des stocks locations selon le cas "stock vente", les magasins options (hs ou repa)
                        if ((col.Name.Substring(col.Name.Count() - 3, 3) == "Loc" && col.Name != "stockLoc") || col.Name.Substring(col.Name.Count() - 3, 3) == "Cha")
                        {
                            col.Visible = true;
                        }
                        else if (col.Name == "stockChantier" && dgvRotation.Columns.Count > 12)
                        {
                            col.Visible = true;
                        }
                        else if (col.Name == "stockLoc" && !inclureStockVente && dgvRotation.Columns.Count > 12)
                        {
                            col.Visible = true;
                        }
                        else if (col.Name == "totalLocVente" && inclureStockVente && dgvRotation.Columns.Count > 12)
                        {
                            col.Visible = true;
                        }
                        else
                        {
                            col.Visible = false;
                        }

                    }
                    //Pour le deuxième filtre (bouton radio Taux)
                    else if (filtre == "taux")
                    {
                        // OPour ce filtre, on affiche simplement les colonnes des taux de la couleur des agences sélectionnées et les colonnes des manques de toutes les agences sélectionnées
                        // Ainsi que la colonne des taux de toutes les agences sélectionnées
                        if ((col.Name.Substring(col.Name.Count() - 3, 3) == "Tau" && col.Name != "taux") || (col.Name.Substring(col.Name.Count() - 3, 3) == "Man" && col.Name != "manque"))
                        {
                            col.Visible = true;
                        }
                        else if (col.Name == "taux" || col.Name == "manque")
                        {
                            if (dgvRotation.Columns.Count > 12)
                            {
                                col.Visible = true;
                            }
                            else
                            {
                                col.Visible = false;
                            }
                        }
                        else
                        {
                            col.Visible = false;
                        }
                    }
                    //Pour le troisième filtre (bouton radio Manque)
                    else if (filtre == "manque") 
                    {
                        // Ce filtre affiche la colonne des besoins par agence, et la colonne du manque par agence
                        if (col.Name.Substring(col.Name.Count() - 3, 3) == "Man" || col.Name.Substring(col.Name.Count() - 3, 3) == "Bes")
                        {
                            col.Visible = true;
                        }
                        else
                        {
                            col.Visible = false;
                        }
                    }
                }
            }
        }
        
        //Fonction qui réaffiche le header des colonnes des agences lors de son changement de taille de colonne
        private void dgvRotation_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            System.Drawing.Rectangle rtHeader = this.dgvRotation.DisplayRectangle;
            // Only the upper half of the header is invalidated, since that is the band where the
            // group names are drawn by hand. They have to be redrawn after a scroll or a width
            // change.
            rtHeader.Height = this.dgvRotation.ColumnHeadersHeight / 2;
            this.dgvRotation.Invalidate(rtHeader);
        }

        //Fonction qui réaffiche le header des colonnes des agences lors de son scroll
        private void dgvRotation_Scroll(object sender, ScrollEventArgs e)
        {
            System.Drawing.Rectangle rtHeader = this.dgvRotation.DisplayRectangle;
            rtHeader.Height = this.dgvRotation.ColumnHeadersHeight / 2;
            this.dgvRotation.Invalidate(rtHeader);
        }

        //Fonction qui récupère le nombre de magasins dans toutes les agences sélectionnées
        private int getNbMagasinsSelectionnes()
        {
            int nbMag = 0; 
            foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
            {
                foreach (Noemi.Utilitaires.InfoMagasin magasin in agence.listeMag())
                {
                    nbMag = nbMag + 1;
                }
            }
            return nbMag;
        }

        //Fonction qui redessine le header pour reformer les cellules de gauche et droite pour les agences et les magasins
        private void dgvRotation_Paint(object sender, PaintEventArgs e)
        {
            //Index permettant de mettre les colonnes au niveau des agences
            int newColIndex = 0;

            //Première version dans le cas d'un affichage de tous les magasins
            if (checkBoxTousMagasins.Checked)
            {
                //On associe l'index de la première colonne après le manque (soit la première colonne de stock d'agence) à la variable qui s'incrémentera pour assigner les index aux colonnes des agences
                int indexPremCol = indexManqueTotal + 1;

                //Pour chaque agence , ainsi que chaque magasin de chaque agence
                foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                {
                    foreach (Noemi.Utilitaires.InfoMagasin magasin in agence.listeMag())
                    {
                        //On affiche pour chacun des magasins, sa colonne de stock puis celle de son stock Chantier, le faire pour chaque magasin de chaque agence et ça contient "HS" ou "REPA" ou aucun des deux
                        if ((inclureHs && magasin.nomMagasin.Contains("HS")) || (inclureRepa && magasin.nomMagasin.Contains("REPA")) || (!magasin.nomMagasin.Contains("HS") && !magasin.nomMagasin.Contains("REPA")))
                        {
                            if (indexPremCol + 4 >= dgvRotation.ColumnCount) return;
                            Rectangle r1;
                            int width;

                            // The group name spans the first two visible columns of the block. For
                            // Stock these are offsets 0 and 1, for Taux they are 2 and 3, and
                            // otherwise they are 3 and 4. This follows the five-column layout
                            // built in remplirDgv.
                            if (rbStock.Checked)
                            {
                                r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol, -1, true);
                                width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 1, -1, true).Width;
                            }
                            else if (rbTaux.Checked)
                            {
                                r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol + 2, -1, true);
                                width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 3, -1, true).Width;
                            }
                            else
                            {
                                r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol + 3, -1, true);
                                width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 4, -1, true).Width;
                            }


                            r1.X += 1;
                            r1.Y += 1;
                            // The name rectangle covers the two columns less a one-pixel border on
                            // each side. Its height is half the header less 2, so for example two
                            // columns 50 pixels wide give a rectangle 98 pixels wide.
                            r1.Width = r1.Width + width - 2;
                            r1.Height = r1.Height / 2 - 2;

                            e.Graphics.FillRectangle(new SolidBrush(this.dgvRotation.ColumnHeadersDefaultCellStyle.BackColor), r1);
                            var format = new System.Drawing.StringFormat();
                            format.Alignment = System.Drawing.StringAlignment.Center;
                            format.LineAlignment = System.Drawing.StringAlignment.Center;

                            e.Graphics.DrawString(magasin.nomMagasin, this.dgvRotation.ColumnHeadersDefaultCellStyle.Font, new SolidBrush(this.dgvRotation.ColumnHeadersDefaultCellStyle.ForeColor), r1, format);
                            newColIndex = newColIndex + 1;
                            indexPremCol = indexPremCol + 5;
                        }
                    }
                }
            }
            else
            {
                //On associe l'index de la première colonne après le manque (soit la première colonne de stock d'agence) à la variable qui s'incrémentera pour assigner les index aux colonnes des agences
                int indexPremCol = indexManqueTotal + 1;
                //Pour chaque agence , ainsi que chaque magasin de chaque agence
                foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                {
                    //On affiche pour chacun des magasins, sa colonne de stock puis celle de son stock Chantier uniquement pour les magasins principales de chaque agence
                    if (indexPremCol + 4 >= dgvRotation.ColumnCount) return;
                     Rectangle r1;
                    int width;

                    if (rbStock.Checked)
                    {
                        r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol, -1, true);
                        width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 1, -1, true).Width;
                    }
                    else if (rbTaux.Checked)
                    {
                        r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol + 2, -1, true);
                        width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 3, -1, true).Width;
                    }
                    else
                    {
                        r1 = dgvRotation.GetCellDisplayRectangle(indexPremCol + 3, -1, true);
                        width = dgvRotation.GetCellDisplayRectangle(indexPremCol + 4, -1, true).Width;
                    }

                            r1.X += 1;
                            r1.Y += 1;
                            r1.Width = r1.Width + width - 2;
                            r1.Height = r1.Height / 2 - 2;

                            e.Graphics.FillRectangle(new SolidBrush(this.dgvRotation.ColumnHeadersDefaultCellStyle.BackColor), r1);
                            var format = new System.Drawing.StringFormat();
                            format.Alignment = System.Drawing.StringAlignment.Center;
                            format.LineAlignment = System.Drawing.StringAlignment.Center;

                            e.Graphics.DrawString(agence.nomAgence, this.dgvRotation.ColumnHeadersDefaultCellStyle.Font, new SolidBrush(this.dgvRotation.ColumnHeadersDefaultCellStyle.ForeColor), r1, format);
                            newColIndex = newColIndex + 1;
                            indexPremCol = indexPremCol + 5;
                }
            }
        }

        //Méthode qui met de la couleur pour certaines cellules ou lignes du dgv
        private void dgvRotation_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            //Si on est au niveau des headers du dgv, on les redessine avec la couleur du fond de la colonne
            if (e.RowIndex == -1 && e.ColumnIndex > -1)
            {
                Rectangle r = e.CellBounds;
                // Only the lower half of the header cell is painted here, which leaves the upper
                // half free for the group name drawn in dgvRotation_Paint.
                r.Y = e.CellBounds.Y + e.CellBounds.Height / 2;
                r.Height = e.CellBounds.Height / 2;

                e.PaintBackground(r, true); 
                e.PaintContent(r);
                e.Handled = true; 
            }
        }

        #region Methodes (remplir combobox)
        //Méthode récupérant les magasins à partir de la base de données via la procèdure stockée (c'est l'agence occasionnel dans toutes les agences qui possèdent des magasins)
        private void getCbAgence()
        {
            cbAgence.Items.Clear();

            // Substring throws when the company text is empty, so a company must be selected
            // before this runs.
            codeSoc = cbSociete.Text.Substring(0, 1);

            if (codeSoc != "")
            {
                try
                {
                    //Pour la société principale, pour les agences
                    if (codeSoc == "M" || codeSoc == "E")
                    {
                        cbAgence.Items.Add("* Toutes les agences");
                    }

                    foreach (Noemi.Utilitaires.InfoAgence info in socActuelle.listeAg())
                    {
                        cbAgence.Items.Add(info.codeAgence + " - " + info.nomAgence);
                    }
                    cbAgence.SelectedIndex = 0;

                }
                catch (Exception ex)
                {
                    System.Windows.Forms.MessageBox.Show(ex.Message);
                }
            }
        }

        //Méthode récupérant les sociétées à partir de la base de données via la procèdure stockée (dans la requète sélectionnée avec Jdbc, il n'y avait pas les sociétés)
        private void getCbSociete()
        {
            cbSociete.Items.Clear();

            try
            {
                listeSocietes = socAg.ListeSocietes();
                foreach (Noemi.Utilitaires.InfoSociete info in listeSocietes)
                {
                    cbSociete.Items.Add(info.codeSociete + " - " + info.nomSociete);
                }
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
        }

        //Méthode permettant de remettre à 0 les quantités des pièces de la liste des pièces
        private void reinitStockListe()
        {
            foreach (PieceStock piece in listePieceStock)
            {
                piece.pieceStockLoc = 0;
                piece.pieceStockVente = 0;
                piece.pieceStockChantier = 0;
            }
        }
        #endregion

        #region Recherche de stock
        //Méthode principale effectuant la recherche de stocks via la PSU. (Dans le cas où la date a été modifiée antérieurement, on spécifie la date)
        private void rechercheStock(System.DateTime? anterior_date = null)
        {

            // The list supplier is asked again on every search. If it no longer holds a structure,
            // the form closes before any grid work starts.
            if (!this._getUpdatedList().isStructure)
            {
                System.Windows.Forms.MessageBox.Show("Erreur : Aucune liste sélectionnée.", "Erreur de sélection", MessageBoxButtons.OK, MessageBoxIcon.Error);
                this.Close();
                return;
            }

            // The scroll, width, paint and cell-paint handlers are attached only once. Attaching
            // them on each search would fire every handler several times.
            if (!isDgvInit)
            {
                initDgv();
                isDgvInit = true;
            }
            //On nettoie le dgv car rien ne l'a précédement nettoyé mise à part le bouton générer un nouveau stock
            dgvRotation.Rows.Clear();
            //On vide la liste des pièce correspondant à chaque magasin des agences précédement sélectionnées
            suppListePieces();

            if (listeAgencesSelectionnees.Count == 0)
            {
                System.Windows.Forms.MessageBox.Show("Il faut ajouter au moins une agence dans la liste des agences sélectionnées");
                return;
            }

            listeAgencesSelectionneesRecherche.Clear();

            foreach (Noemi.Utilitaires.InfoAgence info in listeAgencesSelectionnees)
            {
                listeAgencesSelectionneesRecherche.Add(info.nomAgence);
            }

            if (anterior_date != null)
            {
                // The date is sent to the procedure as "dd/MM/yyyy". When no date is passed, the
                // date shown in the picker is used.
                date_Stock = anterior_date.Value.ToString("dd/MM/yyyy");
            }
            else
            {
                date_Stock = dtp_DateStock.Value.ToString("dd/MM/yyyy");
            }

            string uti;

            if (Constante.societe == "EE")
            {
                uti = "NOEMI_EE";
            }
            else
            {
                uti = "NOEMI_MI";
            }

            try
            {
                this.Cursor = Cursors.WaitCursor;

                using (SqlManagerGAE2 maBase = new SqlManagerGAE2())
                {
                    //Limitation à 98 pièces par requête car trop de pièces bloque la PSU.
                    String[] arrCodes = listeCodesPieces.Split(',');
                    int i = 0;
                    while (i < arrCodes.Length)
                    {
                        String lstPieces = "";
                        int startIndex = i;
                        // The size of the current batch, capped at 98. The inner loop then
                        // advances i itself until it reaches startIndex plus that size.
                        int tailleLot = arrCodes.Length - i;
                        if (tailleLot > 98) tailleLot = 98;
                        for (int j = startIndex + tailleLot; i < j; i++)
                        {
                            // A comma goes after every code except the last one of the batch, so
                            // no batch string ends with a separator.
                            if (i == j - 1) lstPieces += arrCodes[i];
                            else lstPieces += arrCodes[i] + ',';
                        }

                        foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                        {
                            foreach (Noemi.Utilitaires.InfoMagasin magasin in agence.listeMag())
                            {
                                // Every argument is joined into the command text inside single
                                // quotes. A quote inside a shop code or an agency code would end
                                // the literal early.
                                using (SqlDataReader reader = maBase.select("EXECUTE [dbo].[PSU_Stock_Par_Agence] @p_Uti_Cod = '" + uti + "' , @p_Lng_Cod = 'FR' , @p_Soc_Cod = '" + magasin.codeSoc + "' , @p_Ag_Cod = '" + magasin.codeAg + "' , @p_Mag_Cod = '" + magasin.codeMagasin + "' , @p_Art_Cod = '" + lstPieces + "' , @p_Date_Stock = '" + date_Stock + "' , @p_Parametres = '';"))
                                {
                                    while (reader.Read())
                                    {
                                        // The key is built as "Art_Cod-Art_Cle" so that it matches
                                        // the references kept by initListPieces, which follow the
                                        // pattern six digits, a dash, one digit.
                                        String pieceReference = reader["Art_Cod"].ToString() + "-" + reader["Art_Cle"].ToString();
                                        // Each stock value arrives as text and loses its last
                                        // three characters before it is parsed as a whole number:
                                        // "12.000" gives "12". A value shorter than three
                                        // characters throws here, and an empty result becomes "0"
                                        // a few lines below.
                                        String pieceStockVente = reader["Mag_V_Stock"].ToString().Substring(0, reader["Mag_V_Stock"].ToString().Length - 3);
                                        String pieceStockLoc;
                                        String pieceStockChantier;

                                        // An HS shop reads its rental quantity from Mag_L_HS, and
                                        // a REPA shop reads it from Mag_L_Reparation. Both force
                                        // the on-site quantity to "0", so only an ordinary shop
                                        // ever brings a site quantity.
                                        if (magasin.nomMagasin.Contains("HS"))
                                        {
                                            pieceStockLoc = reader["Mag_L_HS"].ToString().Substring(0, reader["Mag_L_HS"].ToString().Length - 3);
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

                                        if (pieceStockLoc == "")
                                        {
                                            pieceStockLoc = "0";
                                        }
                                        if (pieceStockChantier == "")
                                        {
                                            pieceStockChantier = "0";
                                        }
                                        if (pieceStockVente == "")
                                        {
                                            pieceStockVente = "0";
                                        }

                                        // Every row returned is appended to the shop's list.
                                        // suppListePieces must run first, otherwise one search
                                        // would stack its rows on top of the previous search.
                                        magasin.listePieceStock.Add(new PieceStock(pieceReference, Int32.Parse(pieceStockLoc), Int32.Parse(pieceStockVente), Int32.Parse(pieceStockChantier)));
                                    }
                                }
                            }
                        }
                    }

                    //Quand la recherche et l'enregistrement dans chaque magasin des pièces s'est effectuée, on ajoute les pièces manquantes avec un stock de 0
                    ajouterPiecesManquantes();
                    rechercheEffectuee = true;
                    listeAgencesModifiee = false;

                    //Enfin on prépare le remplissage du dgv en fonction du filtre pour le stock ou le taux coché dans l'interface
                    filtrerColonnes(getFiltre());
                    ajouterInfosPieces();
                    ajouterStock();
                    ajouterCouleursLignes();
                    calculerTaux();
                    calculerManque();
                    ajouterCouleursTaux(getFiltre());

                    // The company and agency are saved to the registry only after a successful
                    // search, so a failed search keeps the previous choice.
                    socAg.setSocieteRegistres(cbSociete.SelectedItem.ToString());
                    socAg.setAgenceStockRegistres(cbAgence.SelectedItem.ToString());
                } 
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
            finally
            {
                //On remet par défaut le curseur
                this.Cursor = Cursors.Default;
            }
        }
        #endregion

        //Méthode permettant de calculer quand la colonne total a une valeur supérieur à 80, on met la case de la colonne en rouge
        private void ajouterCouleursTaux(String filtre)
        {
            for (int i = 0; i < listePieceStock.Count(); i++)
            {
                // With more than six columns the total rate column exists and can be parsed. A
                // cell written by calculerTaux must hold a number, or float.Parse throws.
                if (dgvRotation.ColumnCount > 6)
                {
                    // Spaces are removed before parsing because the "### ### ##0" format can put
                    // spaces between digit groups.
                    float valeurCell = float.Parse(dgvRotation[indexTauxTotal, i].Value.ToString().Replace(" ", ""));
                    // A rate above 80 is highlighted in red. That threshold is the same 80 used in
                    // the shortage formula in calculerManque.
                    if (valeurCell > 80)
                    {
                        if (filtre == "loc")
                        {
                            if (!inclureStockVente)
                            {
                                dgvRotation[indexQuantiteLoc, i].Style.BackColor = Color.LightCoral;
                            }
                            else
                            {
                                dgvRotation[indexQuantiteLocVente, i].Style.BackColor = Color.LightCoral;
                            }

                        }
                        else if (filtre == "taux")
                        {
                            dgvRotation[indexTauxTotal, i].Style.BackColor = Color.LightCoral;
                        }
                    }
               }

                    // For each site block, offset 2 holds the rate. When the rate is above 80,
                    // only the cell for the current filter turns red and the other four are reset
                    // to white. A block at 80 or below keeps whatever colour it already had.
                    for (int j = indexManqueTotal + 1 ; j < dgvRotation.ColumnCount ; j = j + 5)
                    {
                        float valeurCell = float.Parse(dgvRotation[j + 2, i].Value.ToString().Replace(" ", ""));
                        if (valeurCell > 80)
                        {
                            if (filtre == "loc")
                            {
                                dgvRotation[j , i].Style.BackColor = Color.LightCoral;
                                dgvRotation[j + 1, i].Style.BackColor = Color.White;
                                dgvRotation[j + 2, i].Style.BackColor = Color.White;
                                dgvRotation[j + 3, i].Style.BackColor = Color.White;
                                dgvRotation[j + 4, i].Style.BackColor = Color.White;
                            }
                            else if (filtre == "taux")
                            {
                                dgvRotation[j, i].Style.BackColor = Color.White;
                                dgvRotation[j + 1, i].Style.BackColor = Color.White;
                                dgvRotation[j + 2, i].Style.BackColor = Color.LightCoral;
                                dgvRotation[j + 3, i].Style.BackColor = Color.White;
                                dgvRotation[j + 4, i].Style.BackColor = Color.White;

                            }
                            else if (filtre == "manque")
                            {
                                dgvRotation[j, i].Style.BackColor = Color.White;
                                dgvRotation[j + 1, i].Style.BackColor = Color.White;
                                dgvRotation[j + 2, i].Style.BackColor = Color.White;
                                dgvRotation[j + 3, i].Style.BackColor = Color.LightCoral;
                                dgvRotation[j + 4, i].Style.BackColor = Color.White;
                            }
                        }
                    }
                
            }
        }

        //Méthode qui spécifie que pour chaque manque d'une agence d'un magasin, on ajoute la valeur dans sa cellule (Formule que l'on retrouve dans la BDD qui a été formaté pour ce programme en duplicata dnas le C#)
        //Formule 1 -> manque (stockLoc) = stockLoc - (stockChantier/80*100) + stockChantier = stockLoc - stockChantier * 1.25 + stockChantier = stockLoc - stockChantier * 1,25 + stockChantier
        //Formule 2 -> manque (stockLoc + stockVente) = stockLoc + stockVente - (stockChantier/80*100) + stockChantier = stockLoc + stockVente - stockChantier * 1.25 + stockChantier = stockLoc + stockVente - stockChantier * 1,25 + stockChantier
        //Les 100 sont pour pourcentages, donc c'est pas forcément pour calculer la séquence stockChantier*1.25, sinon ça serait possible de trouver un manque en minus de l'autre coté de la fourchette de taux optimale;
        private void calculerManque()
        {
            for (int i = 0; i < listePieceStock.Count(); i++)
            {
                //récuperer les valeur de chaque cellule concernée
                float stockLoc;
                float stockVente;
                float valeurChantier;

                String stockLocStr = dgvRotation[indexQuantiteLoc, i].Value.ToString();
                String stockVenteStr = dgvRotation[indexQuantiteLocVente, i].Value.ToString();
                String valeurChantierStr = dgvRotation[indexQuantiteChantier, i].Value.ToString();

                stockLocStr = stockLocStr.Replace(" ", "");
                stockVenteStr = stockVenteStr.Replace(" ", "");
                String valeurChantierStr2 = valeurChantierStr.Replace(" ", "");

                stockLoc = float.Parse(stockLocStr);
                stockVente = float.Parse(stockVenteStr);
                valeurChantier = float.Parse(valeurChantierStr2);

                //calcul
                float valeurManqueTotal;

                if (inclureStockVente)
                {
                    // Shortage equals stock minus site times 100/80, plus site. For example, with
                    // stock 40 and site 20: 40 - 25 + 20 = 35. The result is rounded to a whole
                    // number.
                    valeurManqueTotal = -valeurChantier * 100 / 80 + stockVente + valeurChantier;
                    valeurManqueTotal = (float)Math.Round(valeurManqueTotal);
                }
                else
                {
                    // When sale stock is left out, the same formula uses rental stock only.
                    valeurManqueTotal = -valeurChantier * 100 / 80 + stockLoc + valeurChantier;
                    valeurManqueTotal = (float)Math.Round(valeurManqueTotal);
                }
                

                dgvRotation[indexManqueTotal, i].Value = valeurManqueTotal;

                //calcul de tout sauf le stock total et son manque
                for (int j = indexManqueTotal + 1; j < dgvRotation.ColumnCount; j = j + 5)
                {
                    //récup des valeur de stock voulus
                    float valeurStockLoc;
                    float valeurChantier2;

                    String valeurStockLocStr = dgvRotation[j, i].Value.ToString();
                    String valeurChantier2Str = dgvRotation[j + 1, i].Value.ToString();

                    valeurStockLocStr = valeurStockLocStr.Replace(" ", "");
                    String valeurChantier2Str2 = valeurChantier2Str.Replace(" ", "");

                    valeurStockLoc = float.Parse(valeurStockLocStr);
                    valeurChantier2 = float.Parse(valeurChantier2Str2);

                    //calcul
                    float valeurManque = -valeurChantier2 * 100 / 80 + valeurStockLoc + valeurChantier2;
                    valeurManque = (float)Math.Round(valeurManque);

                    dgvRotation[j + 3, i].Value = valeurManque;

                }
            }
        }

        //Méthode qui spécifie que pour chaque Taux d'une agence d'un magasin, on ajoute la valeur dans sa cellule (Formule que l'on retrouve dans la BDD qui a été formaté pour ce programme en duplicata dnas le C#)
        //Les taux de chantier se trouvent pour ceux de l'agence à la colonne Taux de l'agence présélectionné et perpendiculairement avec le stock chantier des agences affichés dans les colonnes stocks correspondants
        //Formule 1 -> Taux total (stockLoc) = stockChantier / (stockLoc + stockChantier)
        //Formule 2 -> Taux total (stockLoc + stockVente) = stockChantier / (stockLoc + stockVente + stockChantier)
        //Formule 3 -> Taux des agences = stockChantierAgence Selectionnée / (stockLocAgence selectionnée + stock Chantier Agence selectionnée) -> Uniquement le stock Locale possible car stock Vente se passe uniquement qu'au global
        private void calculerTaux()
        {
            for (int i = 0; i < listePieceStock.Count(); i++)
            {
                //Récupération des stocks présent initiale dans l'affichage
                float stockLoc;
                float stockVente;
                float valeurChantier;

                String stockLocStr = dgvRotation[indexQuantiteLoc, i].Value.ToString();
                String stockVenteStr = dgvRotation[indexQuantiteLocVente, i].Value.ToString();
                String valeurChantierStr = dgvRotation[indexQuantiteChantier, i].Value.ToString();

                stockLocStr = stockLocStr.Replace(" ", "");
                stockVenteStr = stockVenteStr.Replace(" ", "");
                String valeurChantierStr2 = valeurChantierStr.Replace(" ", "");

                stockLoc = float.Parse(stockLocStr);
                stockVente = float.Parse(stockVenteStr);
                valeurChantier = float.Parse(valeurChantierStr2);

                //Calcul avec la formule classique sous format pourcentage
                float valeurTauxTotal;

                // The guard tests rental plus site quantity, while the sale branch divides by
                // rental plus sale plus site. When that divisor is zero the result is not finite.
                if (stockLoc + valeurChantier != 0)
                {
                    if (inclureStockVente)
                    {
                        // Rate equals site divided by (stock plus site), times 100, rounded to 2
                        // decimals. For example, 20 / (80 + 20) × 100 = 20.00.
                        valeurTauxTotal = valeurChantier / (stockVente + valeurChantier) * 100;
                        valeurTauxTotal = (float)Math.Round(valeurTauxTotal, 2); //on arrondi le resultat à la deuxième valeur
                    }
                    else
                    {
                        valeurTauxTotal = valeurChantier / (stockLoc + valeurChantier) * 100;
                        valeurTauxTotal = (float)Math.Round(valeurTauxTotal, 2); //on arrondi le resultat à la deuxième valeur
                    }
                    
                }
                else
                {
                    valeurTauxTotal = 0;
                }
                dgvRotation[indexTauxTotal, i].Value = valeurTauxTotal;

                //calcul de tout sauf le stock total et son taux
                for (int j = indexManqueTotal + 1; j < dgvRotation.ColumnCount; j = j + 5)
                {
                    //récupère la valeur voulue du stock et du chantier de l'agence SELECTIONNE (peu importe l'agence sélectionné dans les flèches défilantes, seulet l'agence qui est sélectionné leur est utilisée)
                    float valeurStockLoc;
                    float valeurChantier2;

                    String valeurStockLocStr = dgvRotation[j, i].Value.ToString();
                    String valeurChantier2Str = dgvRotation[j + 1, i].Value.ToString();

                    valeurStockLocStr = valeurStockLocStr.Replace(" ", "");
                    String valeurChantier2Str2 = valeurChantier2Str.Replace(" ", "");

                    valeurStockLoc = float.Parse(valeurStockLocStr);
                    valeurChantier2 = float.Parse(valeurChantier2Str2);

                    //Calcul avec la formule classique sous format pourcentage
                    float valeurTaux;
                    // A site with no rental and no on-site stock gets a rate of 0 instead of a
                    // division by zero.
                    if (valeurChantier2 + valeurStockLoc != 0)
                    {
                        //Calcul avec la formule classique sous format pourcentage
                        valeurTaux = valeurChantier2 / (valeurStockLoc + valeurChantier2) * 100;
                        valeurTaux = (float)Math.Round(valeurTaux, 2); //on arrondi le resultat à la deuxième valeur
                    }
                    else
                    {
                        valeurTaux = 0;
                    }
                    dgvRotation[j + 2, i].Value = valeurTaux; 
                }
            }
        }

        //Méthode permettant de mettre les couleurs pour une ligne sur deux
        private void ajouterCouleursLignes()
        {
            Color couleurLigneFond;

            if(Constante.societe == "EE")
            {
                // Alternate rows are tinted with a background colour that depends on the company.
                couleurLigneFond = Color.FromArgb(239, 245, 255);
            }
            else
            {
                couleurLigneFond = Color.FromArgb(255, 255, 240);
            }
            
            int count = 0;

            foreach(DataGridViewRow row in dgvRotation.Rows)
            {
                //On colore toutes les pièces d'une ligne sur deux
                if (count % 2 == 1)
                {
                    row.DefaultCellStyle.BackColor = couleurLigneFond;
                }
                count++;
            }
        }

        //Méthode permettant d'ajouter les informations des pièces sélectionnées (code et libellé) dans le dgv
        public void ajouterInfosPieces()
        {
            foreach (PieceStock piece in listePieceStock)
            {
                String[] row = new String[] { piece.pieceReference, piece.pieceLibelle };
                dgvRotation.Rows.Add(row);
            }
        }

        //Méthode affectent des valeurs de stock à une pièce de la liste des pièces (pour chaque magasins de chaque agence)
        public void setStockListe(string reference, string stockLoc, string stockChantier, string stockVente)
        {
            bool existe = false;
            int i = 0;

            if(stockLoc == "")
            {
                stockLoc = "0";
            }
            if (stockChantier == "")
            {
                stockChantier = "0";
            }
            if (stockVente == "")
            {
                stockVente = "0";
            }
            while (!existe && i < listePieceStock.Count())
            {
                if (reference == listePieceStock[i].pieceReference)
                {
                    listePieceStock[i].pieceStockLoc += Int32.Parse(stockLoc);
                    listePieceStock[i].pieceStockChantier += Int32.Parse(stockChantier);
                    listePieceStock[i].pieceStockVente += Int32.Parse(stockVente);
                    existe = true;
                }
                i++;
            }
        }

        #region Actions formulaire
        //Méthode affectant la societe sélectionnée dans la liste déroulante à une variable afin d'ajouter dans les agences disponibles celle correspondant a son code
        private void cbSociete_SelectedValueChanged(object sender, EventArgs e)
        {
            socActuelle = listeSocietes.Find(item => item.affSociete == cbSociete.Text);
            getCbAgence();
        }

        //Méthode permettant d'ajouter l'agence sélectionnée dans la liste déroulante aux agences sélectionnées
        private void buttonAjoutAgence_Click(object sender, EventArgs e)
        {
            // After adding all agencies the combo goes back to index 0, so execution then falls
            // through to ajouterAgence with whatever agency is at index 0.
            if (cbAgence.Text == "* Toutes les agences")
            {
                ajouterToutesAgences();
            }
            if (cbAgence.Text != "")
            {
                ajouterAgence();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Impossible d'ajouter l'agence sélectionnée, elle ne possède pas de magasin");
            }
        }

        //Méthode permettant de rajouter toutes les agences
        private void ajouterToutesAgences()
        {
            foreach (Noemi.Utilitaires.InfoAgence info in socActuelle.listeAg())
            {
                // Agencies are matched by code, so adding the same agency twice leaves a single
                // entry.
                if (!agencesDejaSelectionnees(info))
                {
                    listeAgencesModifiee = true;
                    listeAgencesSelectionnees.Add(info);
                    //Dans le dgv des agences sélectionnées, on va rajouter une seule ligne à chaque fois en fonction du libelle des agences sélectionnées
                    DataGridViewRow newDataRow = new DataGridViewRow();

                    newDataRow.CreateCells(dataGridViewAgencesSelectionnees);

                    newDataRow.Cells[0].Value = info.affAgence;

                    //Et on l'ajoute en mettant le nom des agences sélectionnées dans la première colonne 
                    dataGridViewAgencesSelectionnees.Rows.Add(newDataRow);
                }
            }
            socAg.setListeAgencesSelectionnees(getChaineAgencesSelectionnees());
            cbAgence.SelectedIndex = 0;
        }

        /// <summary>
        /// This overload adds without checking for duplicates. It is used when rebuilding from the
        /// registry and from the combo boxes.
        /// </summary>
        private void ajouterAgence(InfoAgence infoAg)
        {
            // Setting the change flag makes the next checkbox or radio event run a new search
            // before the grid is rebuilt.
            listeAgencesModifiee = true;
            listeAgencesSelectionnees.Add(infoAg);

            DataGridViewRow newDataRow = new DataGridViewRow();

            newDataRow.CreateCells(dataGridViewAgencesSelectionnees);
            newDataRow.Cells[0].Value = infoAg.affAgence;

            dataGridViewAgencesSelectionnees.Rows.Add(newDataRow);
            socAg.setListeAgencesSelectionnees(getChaineAgencesSelectionnees());
        }

        //Méthode permettant de rajouter au brut une agence qui n'est pas déjà dans la liste des agences selectionnées
        private void ajouterAgence()
        {
            //Le populteur cbAgence est null dans le cas où la société sélectionnée n'a pas de magasin à déclarer = pas d'agence à disposition dans la liste déroulante
            if (agActuelle != null && !agencesDejaSelectionnees(agActuelle))
            {
                listeAgencesModifiee = true;
                listeAgencesSelectionnees.Add(agActuelle);

                DataGridViewRow newDataRow = new DataGridViewRow();

                newDataRow.CreateCells(dataGridViewAgencesSelectionnees);

                newDataRow.Cells[0].Value = agActuelle.affAgence;
                dataGridViewAgencesSelectionnees.Rows.Add(newDataRow);
                socAg.setListeAgencesSelectionnees(getChaineAgencesSelectionnees());
            }
        }

        //Méthode qui spécifie que pour chaque magasins, les pièces non trouves durant la recherche de stock initiale avec la PSU, on initialise la valeur du stock à 0 pour chaque magasin
        private void ajouterPiecesManquantes()
        {
            foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
            {
                foreach (Noemi.Utilitaires.InfoMagasin mag in agence.listeMag())
                {
                    foreach (PieceStock maPiece in listePieceStock)
                    {
                        PieceStock pieceTrouvee = mag.listePieceStock.Find(item => item.pieceReference == maPiece.pieceReference);
                        if (pieceTrouvee == null)
                        {
                            mag.listePieceStock.Add(new PieceStock(maPiece.pieceReference, 0, 0, 0));
                        }
                    }
                }
            }
        }

        //Méthode permettant de vérifier que l'agence que l'on souhaite ajouter est déjà dans la liste des agences sélectionnées (on vérifie avec le code agence)
        private bool agencesDejaSelectionnees(Noemi.Utilitaires.InfoAgence infoAgence)
        {

            if (listeAgencesSelectionnees.Find(item => item.codeAgence == infoAgence.codeAgence) == null)
            {
                return false;
            }
            return true;
        }

        //Méthode permettant d'affecter l'agence sélectionnée dans la combobox a une variable pour l'ajouter dans les agence sélectionnée avec un bonton plus
        private void cbAgence_SelectedValueChanged(object sender, EventArgs e)
        {
            agActuelle = (socActuelle.listeAg().Find(item => item.affAgence == cbAgence.Text));
        }

        //Méthode qui supprimer l'agence se trouvant dans le datagriviewagence selectionnée
        private void buttonSuppAgence_Click(object sender, EventArgs e)
        {
            if(dataGridViewAgencesSelectionnees.SelectedRows.Count == 1)
            {
                listeAgencesModifiee = true;
                int rowIndex = dataGridViewAgencesSelectionnees.CurrentCell.RowIndex;
                // The agency code is taken as the text before the first space of the displayed
                // label, and the agency is then removed by that code.
                string[] codeAgenceCourant = dataGridViewAgencesSelectionnees.Rows[rowIndex].Cells[0].Value.ToString().Split(' ');
                string codeAg = codeAgenceCourant[0];
                listeAgencesSelectionnees.Remove(listeAgencesSelectionnees.Find(item => item.codeAgence == codeAg));
                dataGridViewAgencesSelectionnees.Rows.RemoveAt(rowIndex);

                socAg.setListeAgencesSelectionnees(getChaineAgencesSelectionnees());
            }
        }

        //Méthode permettant d'ajouter les magasins de type "r" (repa)
        private void checkBoxRepa_CheckedChanged(object sender, EventArgs e)
        {
            inclureRepa = checkBoxRepa.Checked;
            if (rechercheEffectuee && listeAgencesSelectionnees.Count > 0)
            {
                remplirDgv();
                // When agencies have changed, rechercheStock clears and refills the rows. The rows
                // are then cleared again and rebuilt from the new shop lists.
                if (listeAgencesModifiee) //Si on a modifier les agences en rajoutant ou luevant il faut rechercher de nouveau le stock pour réajouter les informations de stock pour une nouvelle colonne et calculer les taux et manque de nouveau
                {
                    rechercheStock();
                }
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                //On réaffiche les colonnes selectionnées par les radios buttons
                filtrerColonnes(getFiltre());
            }
        }

        //Méthode permettant d'afficher les magasins de type "m" aussi pour les agences 
        private void checkBoxTousMagasins_CheckedChanged(object sender, EventArgs e)
        {
            if (rechercheEffectuee && listeAgencesSelectionnees.Count > 0)
            {
                afficherMagasins = checkBoxTousMagasins.Checked;
                remplirDgv();
                if (listeAgencesModifiee) //Si on a modifier les agences en rajoutant ou luevant il faut rechercher de nouveau le stock pour réajouter les informations de stock pour une nouvelle colonne et calculer les taux et manque de nouveau
                {
                    rechercheStock();
                }
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                //On réaffiche les colonnes selectionnées par les radios buttons
                filtrerColonnes(getFiltre());
            }
        }

        //Méthode affichant des changements au niveau du resize du dgv
        private void dgvRotation_Resize(object sender, EventArgs e)
        {
            dgvRotation.Refresh();
        }

        //Méthode permettant de récupérer le filtre sélectionné par le radio button coché
        private string getFiltre()
        {
            // Any state other than Stock counts as Taux.
            return rbStock.Checked ? "loc" : "taux";
        }

        //Bouton recherche stock
        private void buttonRecherche_Click(object sender, EventArgs e)
        {
            if(listeAgencesSelectionnees.Count == 0)
            {
                System.Windows.Forms.MessageBox.Show("Il faut ajouter au moins une agence dans la liste des agences sélectionnées");
                return;
            }
            remplirDgv();
            rechercheStock();
        }

        //Méthode permettant d'ajouter les magasins de type "hs"
        private void checkBoxHs_CheckedChanged(object sender, EventArgs e)
        {
            inclureHs = checkBoxHs.Checked;
            if (rechercheEffectuee && listeAgencesSelectionnees.Count > 0)
            {
                remplirDgv();
                if (listeAgencesModifiee) //Si on a modifier les agences en rajoutant ou luevant il faut rechercher de nouveau le stock pour réajouter les informations de stock pour une nouvelle colonne et calculer les taux et manque de nouveau
                {
                    rechercheStock();
                }
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                //On réaffiche les colonnes selectionnées par les radios buttons
                filtrerColonnes(getFiltre());
            }
        }

        //Méthode d'annulation de la fenêtre
        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        //Méthode gérant le changement de filtrage de colonne avec la radio button "Stock"
        private void rbStock_CheckedChanged(object sender, EventArgs e)
        {
            // With no agency change the visible columns and colours are simply reapplied.
            // Otherwise stock is searched again and the grid is rebuilt.
            if (!listeAgencesModifiee)
            {
                if (rbStock.Checked)
                {
                    filtrerColonnes("loc");
                    ajouterCouleursTaux("loc");
                }
            }
            else if (rechercheEffectuee && listeAgencesSelectionnees.Count > 0)
            {
                remplirDgv();
                rechercheStock();
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                //On réaffiche les colonnes selectionnées par les radios buttons
                filtrerColonnes(getFiltre());
            }
        }

        //Méthode gérant le changement de filtrage de colonne avec la radio button "Taux"
        private void rbTaux_CheckedChanged(object sender, EventArgs e)
        {
            if (!listeAgencesModifiee)
            {
                if (rbTaux.Checked)
                {
                    filtrerColonnes(getFiltre());
                    ajouterCouleursTaux(getFiltre());
                }
            }
            else if (rechercheEffectuee && listeAgencesSelectionnees.Count > 0)
            {
                remplirDgv();
                rechercheStock();
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                //On réaffiche les colonnes selectionnées par les radios buttons
                filtrerColonnes(getFiltre());
            }
        }

        //Méthode permettant en fonction des agences sélectionnées, on fabrique une string avec les différents codes d'agence seaprés par des virgules
        private string getChaineAgencesSelectionnees()
        {
            string listeAg = "";
            if (listeAgencesSelectionnees.Count > 0)
            {
                foreach (Noemi.Utilitaires.InfoAgence agence in listeAgencesSelectionnees)
                {
                    if (listeAg == "")
                    {
                        listeAg = agence.affAgence;
                    }
                    else
                    {
                        listeAg = listeAg + "," + agence.affAgence;
                    }
                }
            }
            return listeAg;
        }
        #endregion

        private void checkBoxStockVente_CheckedChanged(object sender, EventArgs e)
        {
            inclureStockVente = checkBoxStockVente.Checked;

            // The grid is rebuilt only once its fixed columns exist, that is after the first
            // search.
            if (dgvRotation.Columns["totalLocVente"] != null)
            {
                remplirDgv();
                if (listeAgencesModifiee && listeAgencesSelectionnees.Count > 0)
                {
                    rechercheStock();
                }
                dgvRotation.Rows.Clear();

                ajouterInfosPieces();
                ajouterStock();
                ajouterCouleursLignes();
                calculerTaux();
                calculerManque();
                ajouterCouleursTaux(getFiltre());

                filtrerColonnes(getFiltre());
            }
        }

        private void dtp_DateStock_ValueChanged(object sender, EventArgs e)
        {
            // Only a past date starts a new search. The picker cannot go beyond today.
            if (dtp_DateStock.Value < System.DateTime.Today) 
            {
                remplirDgv();
                rechercheStock(dtp_DateStock.Value);
            }
        }
    }
}
