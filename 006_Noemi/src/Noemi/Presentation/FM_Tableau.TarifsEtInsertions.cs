/*
 * Loads price lists into the full piece collection and the tally, checks the case fields before
 * showing the GAE2 export, and pulls pieces in from a BP search or an Excel import. maj_tarif
 * first loads the SCAFF list, from the remote source on the domain or else from a local
 * per-country file. It then merges a client list, choosing the merge method by whether isTarif was
 * set. The BP and Excel imports replace the last structure of MaListe with a new one filled piece
 * by piece, append an empty structure, and then refresh the table. Both search buttons need
 * pingAlaska to succeed before opening their dialogs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Management;
using System.Resources;
using System.Windows.Forms;
using System.Xml.Serialization;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        #region "Methode privées"

        /// <summary>
        /// Méthode privée <br/>
        /// Charge le tarif SCAFF : depuis TarifsGAE2 (fichier NomBddTarif + ".xml") sur le domaine SCAFF, sinon depuis le fichier local NomBddTarif + code pays.<br />
        /// Charge ensuite le tarif client s'il existe. Les tarifs trouvés sont ajoutés à la collection de pièces et au décompte de la liste.
        /// </summary>
        private void maj_tarif()
        {
            // The local file name is nomBddTarif followed by this country code, while the remote
            // lookup uses nomBddTarif plus ".xml".
            string cde_base = GetBasePays();
            string fileNameTarif = nomBddTarif + ".xml";
            string fileNameDateTarifUser = nomBddTarif + cde_base;

            // The ratios apply only when isEMI is true; otherwise they are 1 and leave prices
            // unchanged. Every add call below receives them, including the calls for the client
            // list.
            decimal ratioVenteTarifGAE2 = ToolBox.isEMI() ? tarifsGae.RatioTarifVente : 1;
            decimal ratioLocTarifGAE2 = ToolBox.isEMI() ? tarifsGae.RatioTarifLoc : 1;

            // on charge le tarif SCAFF
            try
            {
                // On the domain, only the remote string is used. If it comes back null or empty,
                // the local file is not tried and isTarif keeps its previous value.
                if (ToolBox.isELMERODomain())
                {
                    string xml = tarifsGae.getStringTarif(fileNameTarif);
                    if (!string.IsNullOrEmpty(xml))
                    {
                        // The price date is read from the same XML before its pieces are parsed.
                        ChargerDatePrix(xml);

                        CollectionPiece collTarifPiece = bd_Pieces.ChargerPieceTarif(xml);

                        // The same parsed collection goes into both the piece collection and the
                        // tally, so that both hold identical SCAFF prices.
                        Piece_collec_All.AjouterTarifSCAFF(collTarifPiece, ratioVenteTarifGAE2, ratioLocTarifGAE2);              // [un] on ajoute le tarif SCAFF
                        MaListe.MonDecompte.AjouterTarifSCAFF(collTarifPiece, ratioVenteTarifGAE2, ratioLocTarifGAE2);
                        // This flag decides below which method merges the client list into the
                        // piece collection.
                        isTarif = true;
                    }
                }
                else if (System.IO.File.Exists(fileNameDateTarifUser))
                {
                    string xml;
                    CollectionPiece collTarifPiece;
                    // The using block closes the file before the text is parsed.
                    using (StreamReader myReader = new StreamReader(fileNameDateTarifUser))
                    {
                        xml = myReader.ReadToEnd();
                    }
                    ChargerDatePrix(xml);

                    collTarifPiece = bd_Pieces.ChargerPieceTarif(xml);

                    Piece_collec_All.AjouterTarifSCAFF(collTarifPiece, ratioVenteTarifGAE2, ratioLocTarifGAE2);          //[deux] on ajoute le tarif SCAFF
                    MaListe.MonDecompte.AjouterTarifSCAFF(collTarifPiece, ratioVenteTarifGAE2, ratioLocTarifGAE2);
                    isTarif = true;
                }
            }
            catch (Exception e)
            {
                // Any failure while loading SCAFF is shown and pushed, and execution then
                // continues. A client list can still be loaded, and isTarif stays false if the
                // failure came before it was set.
                var err = new NoemiError(maRM.GetString("ErreurChargementForm"), "Noemi.FM_Tableau.maj_tarif()", e.Message);
                err.ShowError();
                err.PushError();
            }

            // on charge le tarif client
            if (System.IO.File.Exists(nomBddTarifUser))
            {
                // The client list is read from nomBddTarifUser only when that file exists.
                bd_Tarif bdTarif = bd_Tarif.lireTarif(nomBddTarifUser);

                // An empty client list changes nothing and leaves isTarifUser unset.
                if (bdTarif.listTarifPiece.Count > 0)
                {
                    // With SCAFF prices present, the collection uses AjouterTarifSCAFFUser;
                    // without them, it uses AjouterTarif. The tally uses AjouterTarifSCAFFUser in
                    // both branches.
                    if (isTarif)
                    {
                        Piece_collec_All.AjouterTarifSCAFFUser(bdTarif, ratioVenteTarifGAE2,ratioLocTarifGAE2); // [trois] on ajoute le tarif client
                        MaListe.MonDecompte.AjouterTarifSCAFFUser(bdTarif, ratioVenteTarifGAE2,ratioLocTarifGAE2);
                    }
                    else
                    {
                        Piece_collec_All.AjouterTarif(bdTarif, ratioVenteTarifGAE2,ratioLocTarifGAE2);        // [quatre] on ajoute le tarif fusionné
                        MaListe.MonDecompte.AjouterTarifSCAFFUser(bdTarif, ratioVenteTarifGAE2,ratioLocTarifGAE2);
                    }

                    // This is set only when a non-empty client list was merged.
                    isTarifUser = true;
                }
            }
        }

        /// <summary>
        /// Checks apply only to a preparation slip. The case number needs at least 8 characters, so
        /// a 7-character entry is refused, and the description must not be empty. Each failed check
        /// shows a message and returns without exporting, while a normal spec goes straight to
        /// showExportGAE2.
        /// </summary>
        private void afficherExportGAE2(bool isPrepa)
        {
            if (isPrepa)
            {
                if (tb_Dossier.TextLength < 8)
                {
                    MessageBox.Show(maRM.GetString("NumeroAffaireTropCourt"),
                                    maRM.GetString("NumeroAffaireIncorrect"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                else if (tb_Ouvrage.TextLength == 0)
                {
                    MessageBox.Show(maRM.GetString("DescriptionIncorrecteMessage"),
                                    maRM.GetString("DescriptionIncorrecte"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                    return;
                }
            }

            showExportGAE2(isPrepa);
        }

        #endregion "Methode privées"

        #region "Eve"

        /// <summary>
        /// Two menu items lead to the preparation export and two lead to the normal spec. Each
        /// handler only forwards the flag.
        /// </summary>
        private void bonDePrépaToolStripMenuItem_Click(object sender, EventArgs e)
        {
            afficherExportGAE2(true);
        }

        private void spécifNormaleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            afficherExportGAE2(false);
        }

        private void toolStripMenuItemBonPrepa_Click(object sender, EventArgs e)
        {
            afficherExportGAE2(true);
        }

        private void toolStripMenuItemSpecifNormale_Click(object sender, EventArgs e)
        {
            afficherExportGAE2(false);
        }

        private void buttonRechercheAffaire_Click(object sender, EventArgs e)
        {
            // When pingAlaska fails, only the connection message is shown and no dialog opens.
            if (ToolBox.pingAlaska())
            {
                try
                {
                    // The dialog starts from the current case number, which is overwritten below
                    // once a row is chosen.
                    FM_RechercheAffaire frmRechercheAffaire = new FM_RechercheAffaire(tb_Dossier.Text);

                    if (frmRechercheAffaire.ShowDialog() == DialogResult.OK)
                    {
                        // The row is taken from the first selected cell. Any exception, such as an
                        // empty selection or a null cell value, is caught below and shown.
                        int rowindex = frmRechercheAffaire.dataGridViewResultats.SelectedCells[0].RowIndex;

                        // In the case search grid, column 4 fills the client, column 1 the site
                        // and column 0 the case number.
                        tb_client.Text = frmRechercheAffaire.dataGridViewResultats.Rows[rowindex].Cells[4].Value.ToString();
                        tb_Chantier.Text = frmRechercheAffaire.dataGridViewResultats.Rows[rowindex].Cells[1].Value.ToString();
                        tb_Dossier.Text = frmRechercheAffaire.dataGridViewResultats.Rows[rowindex].Cells[0].Value.ToString();
                    }
                }
                catch (Exception exception)
                {
                    MessageBox.Show(exception.Message);
                }
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionSCAFF"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void rbTransportClient_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged fires on both the button being cleared and the one being set. The
            // test ensures only the newly checked button writes the flag.
            if (rbTransportClient.Checked)
            {
                MaListe.transportParNosSoins = false;
            }
        }

        private void rbLivraisonNosSoins_CheckedChanged(object sender, EventArgs e)
        {
            if (rbLivraisonNosSoins.Checked)
            {
                MaListe.transportParNosSoins = true;
            }
        }

        private void Suppression_Action_Manuel_Click(object sender, EventArgs e)
        {
            // ApplyActionOnCells runs on every cell of each selected row, in selection order.
            if (dgv_Pieces.SelectedRows.Count > 0)
            {
                foreach (DataGridViewRow row in dgv_Pieces.SelectedRows)
                {
                    foreach (DataGridViewCell c in row.Cells)
                    {
                        ApplyActionOnCells(c);
                    }
                }
            }
        }

        private void CM_clique_droit_liste_Opening(object sender, CancelEventArgs e)
        {
            // This is evaluated each time the menu opens, so the item appears only when rows are
            // selected.
            Suppression_Action_Manuel.Visible = (dgv_Pieces.SelectedRows.Count > 0);
        }

        #endregion "Eve"

        private void rechercheBP_Click(object sender, EventArgs e)
        {
            if (ToolBox.pingAlaska())
            {
                try
                {
                    FM_RechercheBP frmRechercheBP = new FM_RechercheBP(tb_Dossier.Text);

                    if (frmRechercheBP.ShowDialog() == DialogResult.OK)
                    {
                        // In the BP grid, the case number comes from column 1 rather than column
                        // 0.
                        int rowindex = frmRechercheBP.dataGridViewResultats.SelectedCells[0].RowIndex;

                        tb_client.Text = frmRechercheBP.dataGridViewResultats.Rows[rowindex].Cells[4].Value.ToString();
                        tb_Dossier.Text = frmRechercheBP.dataGridViewResultats.Rows[rowindex].Cells[1].Value.ToString();

                        // The chosen BP is inserted into the list before majTableau redraws it.
                        insererBP(frmRechercheBP.getListeMagasinsSelectionnes(), frmRechercheBP.getListeQuantiteTotale(), frmRechercheBP.getbpNum());
                        majTableau();
                    }
                }
                catch (Exception exception)
                {
                    MessageBox.Show(exception.Message);
                }
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionSCAFF"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void insererBP(List<InfoMagasin> listeMagasins, List<PieceStock> listeQuantiteTotale, string bpNum)
        {
            // Obtenir l'index de la dernière structure existante

            int lastIndex = MaListe.MesStructures.Count() - 1;
            // Insertion de la structure consolidée à cet index
            insererStructureBP(listeQuantiteTotale, null, lastIndex, bpNum);
            // A new empty structure is appended after the BP structure that replaced the last one.
            insererStructureVide();
        }

        private void insererStructureBP(List<PieceStock> listeQuantiteTotale, InfoMagasin infoMag, int index, string bpNum)
        {
            // The BP structure counts once, is named "BP" and stores the BP number as its comment.
            om_Structure structureBP = new om_Structure(index, Piece_collec_All, this.MaListe.MonDecompte);
            structureBP.NbStructures = 1;
            structureBP.NomMateriel = "BP";
            structureBP.Commentaire = bpNum;
            structureBP.ListeVide = false;
            // The structure is placed in the list before pieces are added, so the additions act on
            // the instance the list holds.
            MaListe.remplacerStructure(index, structureBP);
            foreach (PieceStock pieceStock in listeQuantiteTotale)
            {
                // Each piece's quantiteBP goes in as the fifth argument, after two zero counters.
                structureBP.addPieceCompteurs(
                    pieceStock.pieceReference,
                    pieceStock.pieceLibelle,
                    0,
                    0,
                    pieceStock.quantiteBP
                );
            }

        }

        private void buttonImportExcel_Click(object sender, EventArgs e)
        {
            try
            {
                // Création de l'instance du formulaire d'import Excel
                FM_ImportExcel frmImport = new FM_ImportExcel();

                // Processus de traitement des pièces
                if (frmImport.ShowDialog() == DialogResult.OK)
                {
                    List<PieceStock> listePiecesExcel = frmImport.GetListPieces();
                    // A null or empty list shows a warning and inserts nothing. Exceptions from
                    // the dialog or the insertion are shown by the catch below.
                    if (listePiecesExcel != null && listePiecesExcel.Count > 0)
                    {
                        insererExcel(listePiecesExcel);
                    }
                    else
                    {
                        MessageBox.Show("Aucune pièce importée depuis le fichier Excel.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }

        /// <summary>
        /// The last existing structure is replaced by the imported one, then the table is redrawn.
        /// </summary>
        private void insererExcel(List<PieceStock> listePiecesExcel)
        {
            // Obtenir l'index de la dernière structure existante

            int lastIndex = MaListe.MesStructures.Count() - 1;
            // Insertion de la structure importée à cet index
            insererStructureExcel(listePiecesExcel, lastIndex);
            insererStructureVide();


            // Mise à jour de l'affichage
            majTableau();
        }

        private void insererStructureExcel(List<PieceStock> listePiecesExcel, int index)
        {
            om_Structure structureBP = new om_Structure(index, Piece_collec_All, this.MaListe.MonDecompte);
            structureBP.NbStructures = 1;
            structureBP.NomMateriel = "IMPORT EXCEL";
            // The comment records the local import time in the current culture's format.
            structureBP.Commentaire = "Importé depuis Excel le " + DateTime.Now.ToString();
            structureBP.ListeVide = false;
            MaListe.remplacerStructure(index, structureBP);
            foreach (PieceStock pieceStock in listePiecesExcel)
            {
                // Unlike the BP insertion, this uses addPieceCompteursAvecOuSansCle and takes each
                // piece's pieceStockLoc as the quantity.
                structureBP.addPieceCompteursAvecOuSansCle(
                    pieceStock.pieceReference,
                    pieceStock.pieceLibelle,
                    0,
                    0,
                    pieceStock.pieceStockLoc
                );
            }
            insererStructureVide();
        }

        protected override void Dispose(bool disposing)
        {
            // Designer components are released only on an explicit dispose; the base class then
            // finishes the cleanup.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

    }
}
