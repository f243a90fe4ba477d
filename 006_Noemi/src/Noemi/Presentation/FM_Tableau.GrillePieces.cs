/*
 * Builds and decorates the parts grid dgv_Pieces of FM_Tableau. It also reads the price date from
 * a tariff XML string. majSourceDgvPieces builds SourceTrie and binds it to the grid.
 * RemplirDgvPieces then writes per-structure quantities into the column pairs that follow the
 * "Total" column. The colouring methods depend on one another: the striping and transport passes
 * leave cells already marked color0, colorModif or colorEdition unchanged, so those marks must be
 * set first or the stripes cover them.
 */
using Noemi.Metier;
using Noemi.Presentation.Transport;
using Noemi.Properties;
using PdfSharpCore.Pdf;
using PdfSharpCore.Pdf.IO;
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Scans the XML string for the first PIECE element and reads its Date attribute. That date
        /// goes both into the label, after the localized "DateTarif" text, and into datePrix. The
        /// break stops at the first match; if no PIECE element exists, neither value is touched.
        /// </summary>
        private void ChargerDatePrix(string stringTarif)
        {

            using (MemoryStream Stream = new MemoryStream(System.Text.Encoding.UTF8.GetBytes(stringTarif)))
            {
                using (XmlReader readerXML = XmlReader.Create(Stream))
                {
                    while (readerXML.Read())
                    {
                        if (readerXML.IsStartElement("PIECE"))
                        {
                            lbl_DatePrix.Text = maRM.GetString("DateTarif") + readerXML.GetAttribute("Date");
                            datePrix = readerXML.GetAttribute("Date");
                            break;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Each price cell follows the same three-way rule. A user-entered price gets colorModif.
        /// Otherwise a zero price gets color0, but only when a tariff is loaded (isTarif or
        /// isTarifUser). Everything else is reset to white. An empty cell converts to 0, so it also
        /// counts as zero.
        /// </summary>
        private void ColorerRouge()
        {

            int colonneVente = dgv_Pieces.Columns["TarifVente"].Index;
            int colonneLoc = dgv_Pieces.Columns["TarifLoc"].Index;
            int colonnePoids = dgv_Pieces.Columns["Poids"].Index;

            foreach (DataGridViewRow ligne in dgv_Pieces.Rows)
            {

                om_Piece piece = (om_Piece)ligne.DataBoundItem;

                // A row with no bound item skips the user-price test and is judged on its value
                // alone.
                if (piece != null && piece.isPrixVenteUser)
                {
                    ligne.Cells[colonneVente].Style.BackColor = colorModif;
                }

                else if ((Convert.ToSingle(ligne.Cells[colonneVente].Value) == 0) && (isTarif || isTarifUser))
                {

                    ligne.Cells[colonneVente].Style.BackColor = color0;

                }
                else
                {

                    ligne.Cells[colonneVente].Style.BackColor = Color.White;
                }

                if (piece != null && piece.isPrixLocUser)
                {
                    ligne.Cells[colonneLoc].Style.BackColor = colorModif;
                }

                else if ((Convert.ToSingle(ligne.Cells[colonneLoc].Value) == 0) && (isTarif || isTarifUser))
                {

                    ligne.Cells[colonneLoc].Style.BackColor = color0;

                }
                else
                {
                    ligne.Cells[colonneLoc].Style.BackColor = Color.White;
                }

                // A zero weight is highlighted and left editable so the user can enter it. A
                // non-zero weight is locked, and its colour is not changed here.
                if (Convert.ToSingle(ligne.Cells[colonnePoids].Value) == 0)
                {

                    ligne.Cells[colonnePoids].Style.BackColor = color0;
                    ligne.Cells[colonnePoids].ReadOnly = false;

                }
                else
                {
                    ligne.Cells[colonnePoids].ReadOnly = true;
                }

            }
        }

        /// <summary>
        /// After "Total", each structure j owns two columns: its per-structure count at Total+1+2j
        /// and its scaled total at Total+2+2j. Only the count column is coloured here, and it is
        /// made editable unless that structure is locked.
        /// </summary>
        private void ColorerColonneEdition()
        {

            Color colorEditionColonne = colorEdition;

            int indexColonne = dgv_Pieces.Columns["Total"].Index + 1;




            foreach (DataGridViewRow ligne in dgv_Pieces.Rows)
            {
                for (int i = 0; i < MaListe.MesStructures.Count; i++)
                {

                    // Keeps the colorModif mark that RemplirDgvPieces sets on user-overridden
                    // counts.
                    if (ligne.Cells[indexColonne + (i * 2)].Style.BackColor != colorModif)
                    {
                        ligne.Cells[indexColonne + (i * 2)].Style.BackColor = colorEditionColonne;
                    }
                    ligne.Cells[indexColonne + (i * 2)].ReadOnly = MaListe.MesStructures[i].isLock;

                }

            }


            // Assumes dgv_Plans has at least three rows; rows 0 and 2 get the editing colour.
            dgv_Plans.Rows[0].DefaultCellStyle.BackColor = colorEditionColonne;
            dgv_Plans.Rows[2].DefaultCellStyle.BackColor = colorEditionColonne;

        }

        /// <summary>
        /// Locks every structure count column, whatever each structure's isLock value is.
        /// </summary>
        private void verouillerCollonneDGV()
        {
            int indexColonne = dgv_Pieces.Columns["Total"].Index + 1;

            foreach (DataGridViewRow ligne in dgv_Pieces.Rows)
            {
                for (int i = 0; i < MaListe.MesStructures.Count; i++)
                {
                    ligne.Cells[indexColonne + (i * 2)].ReadOnly = true;
                }
            }
        }

        /// <summary>
        /// Stripes only the visible rows. Counter l advances on visible rows only, so filtered-out
        /// rows do not break the alternation. The first visible row is white, the second colorRows,
        /// and so on.
        /// </summary>
        private void ColorerLignes()
        {

            int l = 0;
            foreach (DataGridViewRow row in dgv_Pieces.Rows)
            {
                if (row.Visible)
                {
                    l++;


                    foreach (DataGridViewCell cell in row.Cells)
                    {
                        if (cell.Style.BackColor != color0 &&
                            cell.Style.BackColor != colorModif &&
                            cell.Style.BackColor != colorEdition)
                        {
                            if (l % 2 != 0)
                            {
                                cell.Style.BackColor = Color.White;
                            }
                            else
                            {
                                cell.Style.BackColor = colorRows;
                            }
                        }

                    }

                }

            }

            // Transport colouring runs after striping because it overwrites stripe colours. It
            // applies only while the transport form is open.
            if (fmTransport != null)
            {
                if (fmTransport.Visible)
                {
                    ColorerTransport();

                }
            }

        }

        /// <summary>
        /// Paints the visible rows whose Reference is in the transport reference list. The same
        /// three status colours are preserved, as in ColorerLignes.
        /// </summary>
        private void ColorerTransport()
        {

            Color colorTransport = Color.LightGreen;

            foreach (DataGridViewRow row in dgv_Pieces.Rows)
            {
                om_Piece piece = (om_Piece)row.DataBoundItem;

                if (row.Visible)
                {
                    if (colisage.transport.refPieceTransport.Contains(piece.Reference))
                    {
                        foreach (DataGridViewCell cell in row.Cells)
                        {
                            if (cell.Style.BackColor != color0 &&
                                cell.Style.BackColor != colorModif &&
                                cell.Style.BackColor != colorEdition)
                            {

                                cell.Style.BackColor = colorTransport;
                            }

                        }


                    }

                }
            }

        }

        /// <summary>
        /// Clears isSave because the grid contents are being rewritten. The first pass relies on
        /// grid row i showing SourceTrie[i], which holds while SourceTrie is the bound DataSource.
        /// </summary>
        private void RemplirDgvPieces()
        {

            isSave = false;
            int indexColonne = (dgv_Pieces.Columns["Total"].Index) + 1;

            for (int i = 0; i < SourceTrie.Count; i++)
            {


                string RefDGV = SourceTrie[i].Reference;

                for (int j = 0; j < MaListe.MesStructures.Count; j++)
                {
                    foreach (om_Structure.CompteurPiece cpt in MaListe.MesStructures[j].mesCompteursPiece)
                    {

                        if ((RefDGV == cpt.piece.Reference))
                        {
                            dgv_Pieces.Rows[i].Cells[(j * 2) + indexColonne].Value = cpt.nombre;

                            // The scaled total is count × NbStructures, rounded with Math.Round's
                            // default to-even rule. For example, count 3 with 1.5 structures gives
                            // 4.5 and rounds to 4, while count 3 with 2.5 gives 7.5 and rounds to
                            // 8.
                            decimal nb = (decimal)cpt.nombre * MaListe.MesStructures[j].NbStructures;

                            dgv_Pieces.Rows[i].Cells[(j * 2) + indexColonne + 1].Value = Convert.ToInt32(Math.Round(nb));
                        }
                    }
                }
            }

            int indexRefPiece = dgv_Pieces.Columns["RefPieces"].Index;
            foreach (DataGridViewRow Ligne in dgv_Pieces.Rows)
            {
                // The reference column is reopened for editing every time the grid is refilled.
                Ligne.Cells[indexRefPiece].ReadOnly = false;
            }

            // The second pass works from each piece's own counters instead of the structures. The
            // column pair comes from structure.indexStruct. Counts with a non-zero user override
            // are marked with colorModif, and the override value goes in the tooltip.
            if (MaListe.isStructure)
            {

                foreach (DataGridViewRow Ligne in dgv_Pieces.Rows)
                {
                    foreach (om_Structure.CompteurPiece cpt in ((om_Piece)Ligne.DataBoundItem).mesCompteurs)
                    {

                        int id_struct = cpt.structure.indexStruct;

                        Ligne.Cells[id_struct * 2 + indexColonne].Value = cpt.nombre;

                        decimal nb = (decimal)cpt.nombre * cpt.structure.NbStructures;

                        Ligne.Cells[id_struct * 2 + indexColonne + 1].Value = Convert.ToInt32(Math.Round(nb));
                        if (cpt.nombreUser != 0)
                        {

                            Ligne.Cells[id_struct * 2 + indexColonne].Style.BackColor = colorModif;
                            Ligne.Cells[id_struct * 2 + indexColonne].ToolTipText = cpt.nombreUser.ToString();

                        }


                    }

                }
            }

            // Totals are recomputed only after both passes have written the column values.
            majTotalPiece();

        }

        /// <summary>
        /// Starts from a copy of the default parts. It then appends each filtered part whose
        /// Reference is not yet present. Because the inner search runs over the growing SourceTrie,
        /// a reference repeated inside SourceTriePlus is also added only once.
        /// </summary>
        private void majSourceDgvPieces()
        {

            SourceTrie = Piece_collec_defaut.Copie();

            SourceTriePlus = Piece_collec_All.Filtrer();

            for (int i = 0; i < SourceTriePlus.Count; i++)
            {
                bool trouve = false;
                for (int j = 0; !trouve && j < SourceTrie.Count; j++)
                {
                    if (SourceTriePlus[i].Reference == SourceTrie[j].Reference)
                    {
                        trouve = true;
                    }
                }
                if (!trouve)
                {
                    SourceTrie.Add(SourceTriePlus[i]);
                }
            }

            // The natural sort applies only when no custom order (triPerso) is active. Otherwise
            // the list keeps the default parts first, followed by the appended ones.
            if (!triPerso)
            {
                SourceTrie.Sort();

            }

            // Rebinding regenerates the rows, so RemplirDgvPieces and the colouring passes have to
            // run again afterwards.
            dgv_Pieces.DataSource = SourceTrie;

        }
    }
}
