/*
 * Event handlers for the form: the header text boxes copy their text into MaListe, the price boxes
 * check and store numbers, and the two grids and the button panel are kept in step. dgv_Pieces has
 * one row per bound om_Piece and fixed columns up to Total. After Total come two columns per
 * structure of MaListe.MesStructures: an editable count and, beside it, the total. dgv_Plans has
 * one column per structure, with the comment in row 0 and the structure count in row 2. An edit in
 * a structure column goes through endEditColumn, which updates the matching
 * om_Structure.CompteurPiece and starts timerBugDataSourceDgv so that majTableau rebuilds the grid
 * after the edit event. Selection, scrolling and the structure buttons' menu map a pieces column
 * to a structure with (column − first structure column) / 2, while isSave, isSaveTarif and
 * isSaveRef are cleared whenever counts, prices or references change.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using System.Resources;

using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Sets the location price to 0 on every row that has a selected cell. The HashSet keeps
        /// one entry per row index, so a row with several selected cells is changed once. The grid
        /// is then redrawn, the summary and red colouring are recomputed, and the prices are marked
        /// unsaved.
        /// </summary>
        private void locSupprimerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lesCellsId = new HashSet<int>();
            foreach(DataGridViewCell cell in this.dgv_Pieces.SelectedCells)
            {
                lesCellsId.Add(cell.RowIndex);
            }
            foreach(int id in lesCellsId)
            {
                om_Piece p = (om_Piece)dgv_Pieces.Rows[id].DataBoundItem;
                p.PrixLocUser = 0;
                
            }
            this.dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }

        /// <summary>
        /// Collects rows the same way as the delete handler, but writes -1 into PrixLocUser on each
        /// affected row before refreshing the grid, the summary and the colouring.
        /// </summary>
        private void locRestaurerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lesCellsId = new HashSet<int>();
            foreach (DataGridViewCell cell in this.dgv_Pieces.SelectedCells)
            {
                lesCellsId.Add(cell.RowIndex);
            }
            foreach(int id in lesCellsId)
            {
                om_Piece p = (om_Piece)dgv_Pieces.Rows[id].DataBoundItem;
                p.PrixLocUser = -1;

            }
            this.dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }


        #region <Evenements>

        #region GAE2

        private void transfertGAE2ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.showExportGAE2(true);
        }
        
        private void stockGAE2ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            this.showStockGAE2();
        }
        #endregion

        #region Toolbox

        /// <summary>
        /// Each header text box writes its text into the matching MaListe field on every change, so
        /// the list always holds what is shown on screen.
        /// </summary>
        private void tb_client_TextChanged(object sender, EventArgs e)
        {
            MaListe.nom_entreprise = tb_client.Text;
        }

        /// <summary>
        /// Return moves focus along the header fields in this order: Dossier, client, Chantier,
        /// Ouvrage, Plan, then the date picker.
        /// </summary>
        private void tb_client_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                tb_Chantier.Focus();
            }
        }

        private void tb_Chantier_TextChanged(object sender, EventArgs e)
        {
            MaListe.nom_chantier = tb_Chantier.Text;
        }

        private void tb_Chantier_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                tb_Ouvrage.Focus();
            }
        }

        private void tb_Dossier_TextChanged(object sender, EventArgs e)
        {
            MaListe.ref_dossier = tb_Dossier.Text;
        }

        private void tb_Dossier_KeyUp(object sender, KeyEventArgs e)
        {
            if(e.KeyCode == Keys.Return)
            {
                tb_client.Focus();
            }
        }

        private void tb_Ouvrage_TextChanged(object sender, EventArgs e)
        {
            MaListe.ouvrage = tb_Ouvrage.Text;
        }

        private void tb_Ouvrage_KeyUp(object sender, KeyEventArgs e)
        {
            if(e.KeyCode == Keys.Return)
                tb_Plan.Focus();
        }

        private void tb_Plan_TextChanged(object sender, EventArgs e)
        {
            MaListe.ref_plan = tb_Plan.Text;
        }

        private void tb_Plan_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                dtp_Date.Focus();
            }
        }

        private void tb_Observations_TextChanged(object sender, EventArgs e)
        {
            MaListe.observations = tb_Observations.Text;
        }

        private void tb_DatePrevueLivraison_TextChanged(object sender, EventArgs e)
        {
            MaListe.dateLivraison = tb_DatePrevueLivraison.Text;
        }

        private void tb_DatePrevueLivraison_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                tb_DatePrevueLivraison.Focus();
            }
        }

        private void tb_Auteur_TextChanged(object sender, EventArgs e)
        {
            MaListe.auteur = tb_Auteur.Text;
        }

        private void tb_Auteur_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                tb_Auteur.Focus();
            }
        }

        /// <summary>
        /// Remembers the text on entry so that tb_Prix_TextChanged can put it back when the new
        /// text does not parse as a decimal.
        /// </summary>
        private void tb_Prix_Enter(object sender, EventArgs e)
        {
            TextBox tb = (TextBox)sender;
            tb_Sauvegarde_temp = tb.Text;
        }

        /// <summary>
        /// Shared by the remise, ratio and transport boxes. It normalises the decimal separator,
        /// checks that the text parses, and only then copies it into the MaListe field chosen by
        /// the box that raised the event. An empty box skips the parse and stores an empty string.
        /// </summary>
        private void tb_Prix_TextChanged(object sender, EventArgs e)
        {
            TextBox tb = (TextBox)sender;
            try
            {
                // Writing tb.Text below raises TextChanged again. Detaching the handler first
                // stops it from re-entering itself, and the finally block always reattaches it.
                tb.TextChanged -= tb_Prix_TextChanged;
                if (!tb.Text.Equals(""))
                {
                    // Both '.' and ',' become Separateur, so "12.5" and "12,5" end up identical.
                    // The caret position is saved and put back because assigning Text resets the
                    // selection.
                    int selectionStart = tb.SelectionStart;
                    tb.Text = tb.Text.Replace(".", Separateur);
                    tb.Text = tb.Text.Replace(",", Separateur);
                    tb.Select(selectionStart, 0);
                    // The result is discarded: the call only throws FormatException when the text
                    // is not a number, which skips the MaListe update below.
                    decimal.Parse(tb.Text);
                }

                if (tb == tb_RemiseVente)
                    MaListe.remiseV = tb.Text;
                else if (tb == tb_RemiseLoc)
                    MaListe.remiseL = tb.Text;
                else if (tb == tb_Ratio)
                    MaListe.ratioPT = tb.Text;
                else if (tb == tb_TransportVente)
                    MaListe.transportV = tb.Text;
                else if (tb == tb_TransportLoc)
                    MaListe.transportL = tb.Text;
                else if (tb == tb_TransportPrixTonne)
                    MaListe.transportPT = tb.Text;

                RemplirResume();
            }
            catch (System.FormatException fe)
            {
                // The saved text is restored while the handler is still detached, so the restore
                // does not trigger another check.
                MessageBox.Show(
                    maRM.GetString("ErreurSaisieNumerique"),
                    maRM.GetString("ErreurSaisie"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning);
                tb.Text = tb_Sauvegarde_temp;
            }
            catch (Exception ex)
            {
                // Other failures are shown and logged through NoemiError, and the text is left as
                // typed.
                NoemiError err = new NoemiError(maRM.GetString("ErreurSaisie"),
                                              "\nNoemi.Présentation.FM_Tableau.tb_TextChanged()",
                                              ex.Message);
                err.ShowError();
                err.PushError();
            }
            finally
            {
                tb.TextChanged += tb_Prix_TextChanged;
            }
        }

        #endregion

        #region Dgv_Pieces

        /// <summary>
        /// Every end of edit in dgv_Pieces goes through endEditColumn; the Delete key handlers also
        /// call it after writing a cell themselves.
        /// </summary>
        private void dgv_Pieces_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            endEditColumn(e.RowIndex, e.ColumnIndex);            
        }

        /// <summary>
        /// Turns the value of a structure count cell into that piece's counter in that structure.
        /// Structure columns start right after Total and come in pairs, so (column − startIndex) /
        /// 2 gives the structure. With Total at 9, columns 10 and 11 are structure 0 and columns 12
        /// and 13 are structure 1. Any non-null value marks the list unsaved and schedules a grid
        /// rebuild.
        /// </summary>
        private void endEditColumn(int rowIndex, int columnIndex)
        {
            int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
            DataGridViewCell cell = dgv_Pieces.Rows[rowIndex].Cells[columnIndex];
            int structIndex = (cell.ColumnIndex - startIndex) / 2;
            if (cell.Value != null)
            {
                isSave = false;
                if (structIndex >= 0 && structIndex < MaListe.MesStructures.Count)
                {
                    om_Piece lPiece = (om_Piece)dgv_Pieces.Rows[cell.RowIndex].DataBoundItem;
                    om_Structure lStructure = MaListe.MesStructures[structIndex];
                    om_Structure.CompteurPiece lCompteur = null;
                    // Linear search by piece Reference; the first counter that matches is used.
                    foreach (om_Structure.CompteurPiece comptPiece in lStructure.mesCompteursPiece)
                    {
                        if (comptPiece.piece.Reference == lPiece.Reference)
                        {
                            lCompteur = comptPiece;
                            break;
                        }
                    }

                    {
                        // A piece not yet counted in this structure gets a new counter, which is
                        // registered with the structure before its numbers are set.
                        if (lCompteur == null)
                        {
                            lCompteur = new om_Structure.CompteurPiece(lStructure, lPiece);
                            lStructure.addCompteur(lCompteur);
                        }
                        // The group separator is removed before Convert.ToInt32, so a value shown
                        // with thousands grouping parses back. Only the difference from the
                        // automatic count is stored: nombreAuto 4 and a typed 6 give nombreUser 2.
                        int user = System.Convert.ToInt32(cell.Value.ToString().Replace(System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.NumberGroupSeparator, ""));
                        lCompteur.nombreUser = user - lCompteur.nombreAuto;

                        // When neither the user nor the automatic count contributes, this cell and
                        // the total cell to its right are blanked instead of showing 0.
                        if (lCompteur.nombreUser == 0 && lCompteur.nombreAuto == 0)
                        {
                            cell.Value = null;
                            dgv_Pieces.Rows[rowIndex].Cells[columnIndex + 1].Value = null;
                        }
                        else
                        {
                            dgv_Pieces.Rows[rowIndex].Cells[columnIndex + 1].Value = lCompteur.nombreTotal;
                        }

                        // The row's Total cell is likewise left empty rather than showing zero.
                        if (lPiece.total == 0)
                        {
                            dgv_Pieces.Rows[rowIndex].Cells["Total"].Value = null;
                        }
                        else
                        {
                            dgv_Pieces.Rows[rowIndex].Cells["Total"].Value = lPiece.total;
                        }

                        // A cell with a manual change gets colorModif and a tooltip showing the
                        // manual delta; any other cell gets the plain edit colour.
                        if (lCompteur.userAdd)
                        {
                            cell.Style.BackColor = colorModif;
                            cell.ToolTipText = lCompteur.nombreUser.ToString();
                            cell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        }
                        else
                        {
                            cell.Style.BackColor = colorEdition;
                            cell.ToolTipText = "";
                            cell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        }

                        // Editing the last structure column appends an empty structure column
                        // after it, so there is always a free column to type into. The rows and
                        // the edit column are then recoloured.
                        dgv_Pieces.CurrentCell = cell;
                        if (structIndex == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(structIndex + 1);
                            ColorerLignes();
                            ColorerColonneEdition();
                        }
                        // The structure now holds at least one count.
                        lStructure.ListeVide = false;
                    }
                }

                // The full rebuild by majTableau runs later, on the timer tick, outside this edit
                // event.
                timerBugDataSourceDgv.Start();
            }
        }

        /// <summary>
        /// Runs once per Start, because the timer is stopped first. It records the current cell and
        /// the first visible row, then rebuilds the grid with majTableau. It restores them only if
        /// the row still exists and the cell or row is visible, since the rebuild can change the
        /// rows and columns.
        /// </summary>
        private void timerBugDataSourceDgv_Tick(object sender, EventArgs e)
        {
            timerBugDataSourceDgv.Stop();
            this.Invoke((MethodInvoker)delegate () {
                bool hasCurrentCell = false;
                int currentColumnIndex = 9;
                int currentRowIndex = 0;
                if (dgv_Pieces.CurrentCell != null)
                {
                    currentColumnIndex = dgv_Pieces.CurrentCell.ColumnIndex;
                    currentRowIndex = dgv_Pieces.CurrentCell.RowIndex;
                    hasCurrentCell = true;
                }
                int firstDisplayedRow = dgv_Pieces.FirstDisplayedScrollingRowIndex;
                majTableau();
                if (hasCurrentCell && currentRowIndex < dgv_Pieces.Rows.Count && dgv_Pieces.Rows[currentRowIndex].Cells[currentColumnIndex].Visible)
                {
                    dgv_Pieces.CurrentCell = dgv_Pieces.Rows[currentRowIndex].Cells[currentColumnIndex];
                }
                if (firstDisplayedRow >= 0 && firstDisplayedRow < dgv_Pieces.Rows.Count && dgv_Pieces.Rows[firstDisplayedRow].Visible)
                {
                    dgv_Pieces.FirstDisplayedScrollingRowIndex = firstDisplayedRow;
                }
            });
        }

        /// <summary>
        /// Colours a price cell according to whether the bound piece marks that price as set by the
        /// user, and clears the matching saved flag. Header-row events (RowIndex −1) are ignored.
        /// </summary>
        private void dgv_Pieces_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                if (e.ColumnIndex == dgv_Pieces.Columns["TarifVente"].Index)
                {
                    if(((om_Piece)dgv_Pieces.Rows[e.RowIndex].DataBoundItem).isPrixVenteUser)
                    {
                        dgv_Pieces.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.BackColor = colorModif;
                    }
                    else
                    {
                        dgv_Pieces.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.BackColor = Color.White;
                    }
                    isSaveTarif = false;
                }
                else if (e.ColumnIndex == dgv_Pieces.Columns["TarifLoc"].Index)
                {
                    if(((om_Piece)dgv_Pieces.Rows[e.RowIndex].DataBoundItem).isPrixLocUser)
                    {
                        dgv_Pieces.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.BackColor = colorModif;
                    }
                    else
                    {
                        dgv_Pieces.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.BackColor = Color.White;
                    }
                    isSaveTarif = false;
                }
                else if (e.ColumnIndex == dgv_Pieces.Columns["RefPieces"].Index)
                {
                    isSaveRef = false;
                }
            }
        }

        /// <summary>
        /// Checks typed text by column header text, not column name. Under "Un." it must be an
        /// integer once group separators are removed; under the price and weight headers it must be
        /// a decimal once '.' and ',' are normalised. Empty text and other columns pass unchecked.
        /// Any failure shows a warning and sets Cancel, which keeps the cell in edit mode.
        /// </summary>
        private void dgv_Pieces_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (String.IsNullOrEmpty(e.FormattedValue.ToString()))
                return;

            string headerText = dgv_Pieces.Columns[e.ColumnIndex].HeaderText;

            try
            {
                if (headerText.Equals("Un."))
                {
                    System.Convert.ToInt32(e.FormattedValue.ToString().Replace(System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.NumberGroupSeparator, ""));
                }
                else if (headerText.Equals("Tarif vente") || headerText.Equals("Tarif location") || headerText.Equals("Poids"))
                {
                    System.Convert.ToDecimal(e.FormattedValue.ToString().Replace(".", Separateur).Replace(",", Separateur));
                }
            }
            catch (System.InvalidCastException ice)
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSaisieEntier"),
                                                     maRM.GetString("ErreurSaisie"),
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Warning);
                e.Cancel = true;
            }
            catch (System.FormatException fe)
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSaisieEntier"),
                                                     maRM.GetString("ErreurSaisie"),
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Warning);
                e.Cancel = true;
            }
            catch (System.OverflowException oe)
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSaisieEntier"),
                                                     maRM.GetString("ErreurSaisie"),
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Warning);
                e.Cancel = true;
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(
                    maRM.GetString("ErreurSaisie"),
                    "\nNoemi.Présentation.FM_Tableau.dgv_Pièces_CellEndEdit()",
                    ex.Message);
                err.ShowError();
                err.PushError();
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Converts the accepted text into the stored value, using the same header rules as
        /// validation. Empty input becomes 0 first, so it is stored as zero. In a column that none
        /// of the headers match, the int 0 is kept as it is.
        /// </summary>
        private void dgv_Pieces_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            if (String.IsNullOrEmpty(e.Value.ToString()))
            {
                e.Value = 0;
            }
            string headerText = dgv_Pieces.Columns[e.ColumnIndex].HeaderText;
            try
            {
                if (headerText.Equals("Un."))
                {
                    e.Value = System.Convert.ToInt32(e.Value);
                }
                else if (headerText.Equals("Tarif vente") || headerText.Equals("Tarif location") || headerText.Equals("Poids"))
                {
                    e.Value = System.Convert.ToDecimal(e.Value.ToString()
                                                              .Replace(".", Separateur)
                                                              .Replace(",", Separateur));
                }
                // ParsingApplied tells the grid the value is final. When conversion throws, it is
                // set to false and the grid falls back to its own parsing.
                e.ParsingApplied = true;
            }
            catch
            {
                e.ParsingApplied = false;
            }
        }

        private void dgv_Pieces_Scroll(object sender, ScrollEventArgs e)
        {
            // Mono's grid hands on its vertical scroll bar's events, which carry no orientation (so
            // read as horizontal): there a horizontal scroll is one that moved the grid's offset.
            if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll && (Type.GetType("Mono.Runtime") == null || e.NewValue == dgv_Pieces.HorizontalScrollingOffset))
            {
                // Keeps the plans grid and the button panel aligned with the pieces grid. Setting
                // the panel's scroll Value outside its range throws, so the error is caught and
                // reported instead of ending the scroll handling.
                try
                {
                    dgv_Plans.HorizontalScrollingOffset = e.NewValue;
                    pan_boutons.HorizontalScroll.Value = e.NewValue;
                }
                catch (Exception ex)
                {
                    NoemiError err = new NoemiError(maRM.GetString("Erreur"),
                        "Noemi.Presentation.FM_Tableau.dgv_Pieces_Scroll()",
                        ex.Message);
                    err.ShowError();
                    err.PushError();
                }
            }
        }

        /// <summary>
        /// A click in a structure column selects the matching column in dgv_Plans.
        /// </summary>
        private void dgv_Pieces_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            majDgv_Pieces_CurrentCell();
        }

        /// <summary>
        /// Delete and Backspace undo edits. When whole rows are selected, every cell goes through
        /// ApplyActionOnCells. Otherwise the action depends on the current column and touches only
        /// selected cells of the same kind. Each undo writes the cell and calls endEditColumn so
        /// counters and totals follow. After any key, the plans grid selection is resynced.
        /// </summary>
        private void dgv_Pieces_KeyUp(object sender, KeyEventArgs e)
        {
            if (this.dgv_Pieces.CurrentCell != null)
            {
                int columnIndex = this.dgv_Pieces.CurrentCell.ColumnIndex;
                int rowIndex = this.dgv_Pieces.CurrentCell.RowIndex;
                if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
                {
                    if (this.dgv_Pieces.SelectedRows.Count > 0)
                    {
                        foreach (DataGridViewRow row in this.dgv_Pieces.SelectedRows)
                        {
                            foreach (DataGridViewCell cell in row.Cells)
                            {
                                ApplyActionOnCells(cell);
                            }
                        }
                    }
                        // Supprimer les valeurs des prix
                    else if (columnIndex == dgv_Pieces.Columns["TarifVente"].Index ||
                             columnIndex == dgv_Pieces.Columns["TarifLoc"].Index)
                    {
                        foreach (DataGridViewCell cell in this.dgv_Pieces.SelectedCells)
                        {
                            if (cell.ColumnIndex == dgv_Pieces.Columns["TarifVente"].Index ||
                                cell.ColumnIndex == dgv_Pieces.Columns["TarifLoc"].Index)
                            {
                                // A price is cleared by writing "0" into the cell and running the
                                // same end-of-edit path.
                                cell.Value = "0";
                                endEditColumn(cell.RowIndex, cell.ColumnIndex);
                            }
                        }
                    }
                        // Supprimer les valeurs de la ligne
                    else if (columnIndex == dgv_Pieces.Columns["RefPieces"].Index)
                    {
                        foreach (DataGridViewCell cell in this.dgv_Pieces.SelectedCells)
                        {
                            if (cell.ColumnIndex == dgv_Pieces.Columns["RefPieces"].Index)
                            {
                                om_Piece lPiece = (om_Piece)dgv_Pieces.Rows[cell.RowIndex].DataBoundItem;
                                // Deleting a reference puts back the piece's own Reference.
                                cell.Value = lPiece.Reference;
                                endEditColumn(cell.RowIndex, cell.ColumnIndex);
                            }
                        }
                    }
                        // Supprimer les nombres manuels de la ligne
                    else if (columnIndex >= 10 && columnIndex % 2 == 0)
                    {
                        // The literal 10 and the even test pick the first cell of each structure
                        // pair only while Total is at column 9, where startIndex is 10. Resetting
                        // the cell to nombreAuto makes endEditColumn compute nombreUser =
                        // nombreAuto − nombreAuto = 0, which drops the manual change: auto 4 with
                        // user 2 goes back to 4.
                        foreach (DataGridViewCell cell in this.dgv_Pieces.SelectedCells)
                        {
                            if (cell.ColumnIndex == columnIndex)
                            {
                                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                                int structIndex = (cell.ColumnIndex - startIndex) / 2;
                                om_Structure structureA = MaListe.MesStructures[structIndex];
                                om_Piece p = (om_Piece)dgv_Pieces.Rows[cell.RowIndex].DataBoundItem;
                                foreach (om_Structure.CompteurPiece comptP in structureA.mesCompteursPiece)
                                {
                                    if (comptP.piece.Reference == p.Reference)
                                    {
                                        // If no counter matches, the cell keeps its current value
                                        // and endEditColumn recomputes from it.
                                        cell.Value = comptP.nombreAuto;
                                        break;
                                    }
                                }
                                endEditColumn(cell.RowIndex, cell.ColumnIndex);
                            }
                        }
                    }
                }
                else if (e.KeyCode == Keys.Left)
                {
                    // Left and Right are handled only past the first structure column. At the last
                    // column, Right steps back one column instead of going further.
                    int limit = dgv_Pieces.Columns["Total"].Index + 1;
                    if (columnIndex > limit)
                    {
                        this.dgv_Pieces.CurrentCell = this.dgv_Pieces.Rows[rowIndex].Cells[columnIndex - 1];
                    }

                }
                else if (e.KeyCode == Keys.Right)
                {
                    int limit = dgv_Pieces.Columns["Total"].Index + 1;
                    if (columnIndex > limit)
                    {
                        if (columnIndex + 1 < dgv_Pieces.Columns.Count)
                        {
                            this.dgv_Pieces.CurrentCell = this.dgv_Pieces.Rows[rowIndex].Cells[columnIndex + 1];
                        }
                        else
                        {
                            this.dgv_Pieces.CurrentCell = this.dgv_Pieces.Rows[rowIndex].Cells[columnIndex - 1];
                        }
                    }
                }
            }
            majDgv_Pieces_CurrentCell();
        }

        /// <summary>
        /// Per-cell undo used when whole rows are selected. A reference cell gets the piece
        /// Reference back and a structure count cell gets its automatic count, each followed by
        /// endEditColumn. Price cells and other cells are left as they are, so deleting rows does
        /// not clear prices.
        /// </summary>
        private void ApplyActionOnCells(DataGridViewCell cell)
        {
            int columnIndex = cell.ColumnIndex;
            if(columnIndex == dgv_Pieces.Columns["RefPieces"].Index)
            {
                om_Piece lPiece = (om_Piece)dgv_Pieces.Rows[cell.RowIndex].DataBoundItem;
                cell.Value = lPiece.Reference;
                endEditColumn(cell.RowIndex, cell.ColumnIndex);
            }
            else if (columnIndex >= 10 && columnIndex % 2 == 0)
            {
                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                int structIndex = (cell.ColumnIndex - startIndex) / 2;
                om_Structure structureA = MaListe.MesStructures[structIndex];
                om_Piece p = (om_Piece)dgv_Pieces.Rows[cell.RowIndex].DataBoundItem;
                foreach (om_Structure.CompteurPiece comptP in structureA.mesCompteursPiece)
                {
                    if (comptP.piece.Reference == p.Reference)
                    {
                        cell.Value = comptP.nombreAuto;
                        break;
                    }
                }
                endEditColumn(cell.RowIndex, cell.ColumnIndex);
            }
        }


        /// <summary>
        /// Outside the reference column, only digits, ',', '.', Backspace (char 8) and '-' (char
        /// 45) reach the cell. Any other key is swallowed by setting Handled.
        /// </summary>
        private void dgv_Pieces_KeyPress(object sender, KeyPressEventArgs e)
        {
            bool isRefCell = false;
            if(this.dgv_Pieces.CurrentCell != null)
            {
                isRefCell = (this.dgv_Pieces.CurrentCell.ColumnIndex == dgv_Pieces.Columns["RefPieces"].Index);
            }
            if (!isRefCell && !char.IsNumber(e.KeyChar) && (e.KeyChar != ',') && (e.KeyChar != '.') &&
                e.KeyChar != Convert.ToChar(8) && e.KeyChar != 45)
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Columns before the structures show the right-click hint while the mouse is over them;
        /// the leave handler clears it again.
        /// </summary>
        private void dgv_Pieces_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if(e.ColumnIndex >= 0 && e.RowIndex >= 0)
            {
                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                if(e.ColumnIndex < startIndex)
                {
                    ((DataGridView)sender)[e.ColumnIndex, e.RowIndex].ToolTipText = maRM.GetString("InfoClicDroit");
                }
            }
        }

        private void dgv_Pieces_CellMouseLeave(object sender, DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex >= 0 && e.RowIndex >= 0)
            {
                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                if (e.ColumnIndex < startIndex)
                {
                    ((DataGridView)sender)[e.ColumnIndex, e.RowIndex].ToolTipText = "";
                }
            }
        }

        /// <summary>
        /// Maps the current pieces cell to its structure and selects that column in row 0 of
        /// dgv_Plans; for example, column 13 with startIndex 10 gives (13 − 10) / 2 = 1. Cells to
        /// the left of the structures leave the plans selection alone.
        /// </summary>
        private void majDgv_Pieces_CurrentCell()
        {
            if (dgv_Pieces.CurrentCell != null)
            {
                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                int columnIndex = dgv_Pieces.CurrentCell.ColumnIndex;
                int rowIndex = dgv_Pieces.CurrentCell.RowIndex;

                /* Vérification si on est dans le tableau des structures */
                if (columnIndex >= startIndex)
                {
                    dgv_Plans.ClearSelection();
                    dgv_Plans.Rows[0].Cells[(columnIndex - startIndex) / 2].Selected = true;
                }
            }
        }
        #endregion

        #region Dgv_Plans

        /// <summary>
        /// dgv_Plans has one column per structure, so the column index is the index into
        /// MesStructures. Any edit marks the list unsaved, but only row 0 (the comment) and row 2
        /// (the structure count) are stored.
        /// </summary>
        private void dgv_Plans_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            DataGridViewCell cell = dgv_Plans.Rows[e.RowIndex].Cells[e.ColumnIndex];
            isSave = false;
            /* Si on est sur la première ligne DONC dans le champ de commentaire */
            if (e.RowIndex == 0)
            {
                if (cell.Value == null)
                {
                    // An emptied comment cell is stored as an empty string, not null.
                    MaListe.MesStructures[e.ColumnIndex].Commentaire = "";
                }
                else
                {
                    MaListe.MesStructures[e.ColumnIndex].Commentaire = cell.Value.ToString();
                }
            }
            else if (cell.RowIndex == 2)
            {
                if (cell.Value != null)
                {
                    decimal user = System.Convert.ToDecimal(cell.Value.ToString().Replace(".", Separateur).Replace(",", Separateur));
                    // Counts above 1000 are capped to 1000 in both the cell and the structure, and
                    // the pieces grid is rebuilt at once from the new count.
                    if (user > 1000)
                    {
                        user = 1000;
                        cell.Value = user;
                    }
                    MaListe.MesStructures[e.ColumnIndex].NbStructures = user;
                    majTableau();
                }
            }
            
        }

        /// <summary>
        /// Only row 2 is checked. A non-empty entry must be a decimal from −1000 to 1000 after '.'
        /// and ',' are normalised; otherwise a warning is shown and the cell stays in edit mode.
        /// </summary>
        private void dgv_Plans_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (!string.IsNullOrEmpty(e.FormattedValue.ToString()))
            {
                if(e.RowIndex == 2)
                {
                    try
                    {
                        decimal user = System.Convert.ToDecimal(e.FormattedValue.ToString().Replace(".", Separateur).Replace(",", Separateur));
                        if(user > 1000 || user < -1000)
                        {
                            System.Windows.Forms.MessageBox.Show(
                                                    maRM.GetString("ErreurSaisieEntier"),
                                                    maRM.GetString("ErreurSaisie"),
                                                    MessageBoxButtons.OK,
                                                    MessageBoxIcon.Warning);
                            e.Cancel = true;
                        }
                    }
                    catch (System.InvalidCastException ice)
                    {
                        System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSaisieEntier"),
                                                             maRM.GetString("ErreurSaisie"),
                                                             MessageBoxButtons.OK,
                                                             MessageBoxIcon.Warning);
                        e.Cancel = true;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSaisieEntier"),
                                                             maRM.GetString("ErreurSaisie"),
                                                             MessageBoxButtons.OK,
                                                             MessageBoxIcon.Warning);
                        e.Cancel = true;
                    }
                    catch (Exception ex)
                    {
                        NoemiError err = new NoemiError(
                            maRM.GetString("ErreurSaisie"),
                            "\nNoemi.Présentation.FM_Tableau.dgv_Pièces_CellEndEdit()",
                            ex.Message);
                        err.ShowError();
                        err.PushError();
                        e.Cancel = true;
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors dgv_Pieces_Scroll in the other direction, so all three views stay aligned.
        /// </summary>
        private void dgv_Plans_Scroll(object sender, ScrollEventArgs e)
        {
            if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll)
            {
                try
                {
                    // Maximum − LargeChange + 1 is the highest value a scroll bar reaches by
                    // scrolling. With Maximum 999 and LargeChange 200, the panel stops at 800 even
                    // if the plans grid goes further.
                    dgv_Pieces.HorizontalScrollingOffset = e.NewValue;
                    // Mono's plans grid counts its row headers in its range: the panel stops at its own end.
                    pan_boutons.HorizontalScroll.Value = Math.Min(e.NewValue, pan_boutons.HorizontalScroll.Maximum - pan_boutons.HorizontalScroll.LargeChange + 1);
                }
                catch (Exception ex)
                {
                    NoemiError err = new NoemiError(maRM.GetString("Erreur"),
                        "Noemi.Presentation.FM_Tableau.dgv_Plans_Scroll()",
                        ex.Message);
                    err.ShowError();
                    err.PushError();
                }
            }
        }

        /// <summary>
        /// A click in a plans cell, while a pieces row is selected, jumps to that row's count cell
        /// for the clicked structure and opens it for editing with its text selected. Rows 0 and 2
        /// are left out because those cells are edited in place. The pieces column is columnIndex *
        /// 2 + startIndex, so plan column 1 with startIndex 10 gives column 12.
        /// </summary>
        private void dgv_Plans_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (dgv_Plans.CurrentCell != null)
            {
                int startIndex = dgv_Pieces.Columns["Total"].Index + 1;
                int columnIndex = e.ColumnIndex;
                int rowIndex = e.RowIndex;

                if (dgv_Pieces.SelectedRows.Count > 0 && columnIndex >= 0)
                {
                    int row = 0;
                    row = dgv_Pieces.SelectedRows[0].Index;
                    if (row < dgv_Pieces.Rows.Count && row >= 0 && rowIndex != 0 && rowIndex != 2)
                    {
                        dgv_Pieces.Focus();
                        dgv_Pieces.CurrentCell = dgv_Pieces.Rows[row].Cells[columnIndex * 2 + startIndex];
                        dgv_Pieces.BeginEdit(true);
                    }
                }
            }
        }
        #endregion

        #region Boutons

        /// <summary>
        /// Both structure buttons open the same options menu through initCM_Options.
        /// </summary>
        private void bt_nouveau_MouseDown(object sender, MouseEventArgs e)
        {
            initCM_Options((Button)sender, e);
        }

        private void bt_Plan3D_MouseDown(object sender, MouseEventArgs e)
        {
            initCM_Options((Button)sender, e);
        }


        /// <summary>
        /// Acts on right-click only. The button's Tag holds its structure index as text, which
        /// int.Parse turns into the index into MesStructures; a non-numeric Tag throws here. Menu
        /// items are enabled from that structure's flags, the paste items only when copyStruct
        /// holds a copied structure, and the lock item's text offers the opposite of the current
        /// lock state.
        /// </summary>
        private void initCM_Options(Button bouton, MouseEventArgs e)
        {
            Point locationCursor = new Point(e.X, e.Y);
            if (e.Button == MouseButtons.Right)
            {
                int structIndex = int.Parse(bouton.Tag.ToString());
                om_Structure structure = MaListe.MesStructures[structIndex];
                copierToolStripMenuItem.Enabled = structure.StructureCopiable;
                enregistrerLePlanToolStripMenuItem.Enabled = structure.AUnPlanDXF;
                exportplanNOEMISketchUpToolStripMenuItem.Enabled = structure.AUnPlanSKP;
                exportPlanNOEMIRevitToolStripMenuItem.Enabled = structure.AUnPlanRVT;
                if (copyStruct == null)
                {
                    collerToolStripMenuItem.Enabled = false;
                    insererColonneCopieeToolStripMenuItem.Enabled = false;
                    collerListeDesPiècesToolStripMenuItem.Enabled = false;
                }
                else
                {
                    collerToolStripMenuItem.Enabled = true;
                    insererColonneCopieeToolStripMenuItem.Enabled = true;
                    collerListeDesPiècesToolStripMenuItem.Enabled = true;
                }

                if(structure.isLock)
                {
                    verouillerColonneToolStripMenuItem.Text = maRM.GetString("DeverouillerColonne");
                }
                else
                {
                    verouillerColonneToolStripMenuItem.Text = maRM.GetString("VerouillerColonne");
                }

                // The menu opens at the click point relative to the button, and its Tag receives
                // the structure index so the item handlers know which structure to act on. Show
                // returns without waiting for a choice, so the tag is set before any item is
                // clicked.
                CM_Options.Show(bouton, locationCursor);
                CM_Options.Tag = bouton.Tag;
            }
        }
    #endregion
    #endregion
}
}
