/*
 * Dialog for editing a profile's name, its custom-sort flag and its ordered list of pieces. It
 * uses two grids: the left shows the full catalogue minus the pieces already in the profile, and
 * the right shows the profile's pieces in their kept order. The constructor copies both lists into
 * single-table DataSets with the same three-column schema. The add, remove, up and down handlers
 * then move or reorder rows between those tables, keyed by Reference. The search box binds the
 * left grid to a filtered copy of its table, so handlers look rows up by Reference in the master
 * table rather than trusting the grid. Only the validate handler writes back into the profile, and
 * the dialog ends with DialogResult set to OK, Abort or No.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Resources;
using System.Data;
using Noemi.Utilitaires;
using Noemi.Metier;

namespace Noemi.Presentation
{
    public partial class FM_ParamProfil : Form
    {
        /// <summary>
        /// Catalogue pieces whose Reference is not in the profile, built once by the constructor;
        /// later moves change the DataSet tables, not this list.
        /// </summary>
        private List<om_Piece> listePieceNOEMImoinsUser = new List<om_Piece>();

        /// <summary>
        /// Reads translated strings from "Noemi.MesTraductions" for the error message and the
        /// delete prompt caption.
        /// </summary>
        ResourceManager maRM;

        /// <summary>
        /// Profile being edited; its fields change only when validation succeeds.
        /// </summary>
        public Profil profil;
        /// <summary>
        /// All existing profiles, checked so that a renamed profile keeps a unique name.
        /// </summary>
        public ListeProfil listeProfils;
        /// <summary>
        /// Left-hand master table; adding removes rows from it and removing appends rows to it,
        /// whatever the search box shows.
        /// </summary>
        public DataSet dataSetPieceNoemi = new DataSet();
        /// <summary>
        /// Right-hand table whose row order becomes the profile's piece order on validation; the up
        /// and down handlers rely on its order matching the grid's.
        /// </summary>
        public DataSet dataSetPieceUser = new DataSet();
        /// <summary>
        /// Copy of the rows matching the current search, rebuilt on each search change; edits to it
        /// do not reach the master table.
        /// </summary>
        public DataSet dataPieceSearch = new DataSet();
        /// <summary>
        /// Full catalogue, used on validation to look up each kept Reference and recover its family
        /// and sub-family.
        /// </summary>
        private CollectionPiece fullListNoemi;
        public bool isAsc = true;

        /// <summary>
        /// Builds both tables before binding and styling the grids; any exception is reported
        /// through NoemiError instead of propagating, so the form may open half filled.
        /// </summary>
        public FM_ParamProfil(Profil profil, ListeProfil listeProfils, ListeProfil listeProfilsBase, CollectionPiece listePieceNoemi)
        {
            try
            {
                // Created first so the catch block can use it for the error text.
                maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
                InitializeComponent();
                ToolBox.initSocieteForm(this);

                this.profil = profil;

                textBoxNom.Text = profil.nom;
                checkBoxTri.Checked = profil.triPerso;
                this.listeProfils = listeProfils;
                fullListNoemi = listePieceNoemi;

                listePieceNOEMImoinsUser.Clear();
                //construire la liste des référence que l'utilisateur n'utilise pas

                foreach (om_Piece piece in listePieceNoemi)
                {
                    // Pieces already referenced by the profile are left out, so a Reference never
                    // appears in both grids.
                    if (!this.profil.containRef(piece.Reference))
                    {
                        listePieceNOEMImoinsUser.Add(piece);
                    }
                }

                dataSetPieceNoemi = createDataSet(listePieceNOEMImoinsUser);
                dataSetPieceUser = createDataSet(profil.listePiece);
                dataGridViewPieceNoemi.DataSource = dataSetPieceNoemi.Tables["piecesNOEMI"];
                // Both tables are named "piecesNOEMI", the name every handler uses to reach them.
                dataGridViewPieceUser.DataSource = dataSetPieceUser.Tables["piecesNOEMI"];
                // Called after binding because the grid columns are generated from the table
                // columns only then; the right grid is not sortable so its displayed order stays
                // the stored order used by the up and down buttons.
                configDataGreediViewStyle(dataGridViewPieceNoemi, DataGridViewColumnSortMode.Automatic);
                configDataGreediViewStyle(dataGridViewPieceUser, DataGridViewColumnSortMode.NotSortable);

                //verif si c'est un profil de base
                if (listeProfilsBase.isProfilExist(this.profil.nom))
                {
                    // A profile whose name also exists among the base profiles is shown read-only:
                    // saving, deleting, moving pieces and the sort flag are disabled, while the
                    // name box, search and cancel stay usable.
                    BT_Valider.Enabled = false;
                    button_supr.Enabled = false;
                    buttonAjouter.Enabled = false;
                    buttonRetirer.Enabled = false;
                    dataGridViewPieceNoemi.Enabled = false;
                    dataGridViewPieceUser.Enabled = false;
                    checkBoxTri.Enabled = false;
                }



            }
            catch (Exception e)
            {
                // The message comes from the "Erreur2" resource; the exception text, inner
                // exception and stack trace go into the details.
                NoemiError noemiError = new NoemiError(maRM.GetString("Erreur2"), "\nNoemi.FM_ParamProfil()",
                e.Message + "\n" + e.InnerException + "\n" + e.StackTrace);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        private void configDataGreediViewStyle(DataGridView dataGridViewPiece, DataGridViewColumnSortMode sortMode)
        {
            // Columns are looked up by name, so this expects the three columns that createDataSet
            // creates.
            dataGridViewPiece.Columns["Reference"].Width = 100;
            dataGridViewPiece.Columns["Reference"].SortMode = sortMode;
            dataGridViewPiece.Columns["Famille"].Width = 90;
            dataGridViewPiece.Columns["Famille"].SortMode = sortMode;
            dataGridViewPiece.Columns["Designation"].Width = 250;
            dataGridViewPiece.Columns["Designation"].SortMode = sortMode;
        }

        /// <summary>
        /// Builds a one-table DataSet with one row per piece in list order; an empty list gives an
        /// empty table that still has the schema.
        /// </summary>
        public DataSet createDataSet(List<om_Piece> liste)
        {
            DataSet dataSet1;
            DataTable dataTablePieces;

            DataColumn dc;
            DataRow dr;
            dataSet1 = new DataSet();

            dataTablePieces = new DataTable();
            dataTablePieces.TableName = "piecesNOEMI";

            // Create Column 1: Designation
            dc = new DataColumn();
            // Designation is the only writable column, so it is the one value the user can edit in
            // the grids.
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Designation";
            dc.ReadOnly = false;
            dc.Unique = false;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Create second column.
            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Reference";
            dc.ReadOnly = true;
            // Reference is unique and the primary key, so a list holding the same Reference twice
            // makes Rows.Add throw a ConstraintException.
            dc.Unique = true;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Create ThirdColumn
            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Famille";
            dc.ReadOnly = true;
            dc.Unique = false;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Make the Reference column the primary key column.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = dataTablePieces.Columns["Reference"];
            dataTablePieces.PrimaryKey = PrimaryKeyColumns;

            // Add the new DataTable to the DataSet.
            dataSet1.Tables.Add(dataTablePieces);

            foreach (om_Piece piece in liste)
            {
                dr = dataTablePieces.NewRow();
                dr["Designation"] = piece.Designation;
                dr["Famille"] = piece.Famille;
                dr["Reference"] = piece.Reference;
                dataTablePieces.Rows.Add(dr);
            }
            return dataSet1;
        }

        /// <summary>
        /// Same schema as the list overload, filled from rows of another such table; it turns a
        /// Select result into a table a grid can bind to.
        /// </summary>
        public DataSet createDataSet(DataRow[] liste)
        {
            DataSet dataSet1;
            DataTable dataTablePieces;

            DataColumn dc;
            DataRow dr;
            dataSet1 = new DataSet();

            dataTablePieces = new DataTable();
            dataTablePieces.TableName = "piecesNOEMI";

            // Create Column 1: Designation
            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Designation";
            dc.ReadOnly = false;
            dc.Unique = false;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Create second column.
            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Reference";
            dc.ReadOnly = true;
            dc.Unique = true;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Create ThirdColumn
            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Famille";
            dc.ReadOnly = true;
            dc.Unique = false;
            // Add the Column to the DataColumnCollection.
            dataTablePieces.Columns.Add(dc);

            // Make the Reference column the primary key column.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = dataTablePieces.Columns["Reference"];
            dataTablePieces.PrimaryKey = PrimaryKeyColumns;

            // Add the new DataTable to the DataSet.
            dataSet1.Tables.Add(dataTablePieces);

            foreach (DataRow piece in liste)
            {
                dr = dataTablePieces.NewRow();
                dr["Designation"] = piece["Designation"];
                dr["Famille"] = piece["Famille"];
                dr["Reference"] = piece["Reference"];
                dataTablePieces.Rows.Add(dr);
            }
            return dataSet1;
        }

        #region There be dragons

        private void BT_Valider_Click(object sender, EventArgs e)
        {
            // The name passes if it is unchanged or used by no other profile: for profile "A"
            // among "A" and "B", keeping "A" or typing "C" passes, typing "B" does not.
            if (textBoxNom.Text == profil.nom || !listeProfils.isProfilExist(textBoxNom.Text))
            {
                // An empty name falls through to the warning below even when it passed the
                // uniqueness test.
                if (!textBoxNom.Text.Equals(""))
                {
                    profil.nom = textBoxNom.Text;
                    profil.triPerso = checkBoxTri.Checked;
                    // The piece list is rebuilt from scratch, so the right table's row order
                    // becomes the saved order.
                    profil.listePiece.Clear();

                    foreach (DataRow row in dataSetPieceUser.Tables["piecesNOEMI"].Rows)
                    {
                        // Rows whose Reference is not found in the catalogue are dropped without a
                        // message.
                        om_Piece source = fullListNoemi.Trouver((string)row["Reference"]);
                        if (source != null)
                        {
                            om_Piece piece = new om_Piece();
                            // Designation comes from the grid, where it may have been edited;
                            // Reference, family and sub-family come from the catalogue piece.
                            piece.Designation = row["Designation"].ToString();
                            piece.Reference = source.Reference;
                            piece.Famille = source.Famille;
                            piece.SousFamille = source.SousFamille;
                            profil.listePiece.Add(piece);
                        }
                    }
                    DialogResult = System.Windows.Forms.DialogResult.OK;
                    return;
                }
            }
            // Reached only when validation failed; an empty name gets its own message, and any
            // other failure means the name is taken.
            if (textBoxNom.Text.Equals(""))
                System.Windows.Forms.MessageBox.Show("Le nom du profil est vide", "Nom de profil vide", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            else
                System.Windows.Forms.MessageBox.Show("Le nom du profil choisit est déja utilisé, il doit être unique pour chaque profil", "Nom de profil deja utilisé", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
        }

        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            // Abort is the result this handler leaves on the form when the cancel button is used.
            DialogResult = System.Windows.Forms.DialogResult.Abort;
        }

        private void button_supr_Click(object sender, EventArgs e)
        {
            // Confirming closes the dialog with No, the result used here for deletion; answering
            // no leaves the form open.
            if (MessageBox.Show("Etes vous sur de vouloir supprimer le profil ?", maRM.GetString("Quitter"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                DialogResult = System.Windows.Forms.DialogResult.No;
        }

        int indexRowTablePiecesNoemi(DataSet dataSetPieceUser, string reference)
        {
            DataTable pieceTabUser = dataSetPieceUser.Tables["piecesNOEMI"];
            // Doubles single quotes so the reference is a valid literal in the filter; since
            // Reference is the primary key at most one row matches, and none makes row[0] throw.
            DataRow[] row = pieceTabUser.Select("Reference = '" + reference.Replace("'", "''") + "'");
            return pieceTabUser.Rows.IndexOf(row[0]);
        }

        private void textBoxRecherche_TextChanged(object sender, EventArgs e)
        {
            // Every keystroke re-runs the filter.
            triTable();
        }

        /// <summary>
        /// Escapes text for a LIKE pattern in a DataTable filter: wildcards and brackets are
        /// wrapped in brackets and single quotes are doubled, so "a*b'" becomes "a[*]b''".
        /// </summary>
        private static string echapperLike(string texte)
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            foreach (char c in texte)
            {
                if (c == '[' || c == ']' || c == '*' || c == '%')
                    sb.Append('[').Append(c).Append(']');
                else if (c == '\'')
                    sb.Append("''");
                else
                    sb.Append(c);
            }
            return sb.ToString();
        }

        private void triTable()
        {
            if (textBoxRecherche.Text != "")
            {
                DataRow[] foundRows;
                // Designation may contain the text anywhere, while Reference must start with it:
                // "12" matches reference "1234" but not "A12".
                string filter = "Designation LIKE '%" + echapperLike(textBoxRecherche.Text) + "%' OR Reference LIKE '" +
                    echapperLike(textBoxRecherche.Text) + "%'";
                foundRows = dataSetPieceNoemi.Tables["piecesNOEMI"].Select(filter);
                // Matches are copied into a separate table, so the left grid then shows copies
                // rather than the master rows.
                dataPieceSearch = createDataSet(foundRows);
                dataGridViewPieceNoemi.DataSource = dataPieceSearch.Tables["piecesNOEMI"];
            }
            else
            {
                // An empty search rebinds the master table itself.
                dataGridViewPieceNoemi.DataSource = dataSetPieceNoemi.Tables["piecesNOEMI"];
            }
        }

        private void buttonAjouter_Click(object sender, EventArgs e)
        {
            // New pieces go before the first selected row of the right grid, or at the top when
            // nothing is selected; each one is inserted at the same index, so later ones land
            // above earlier ones.
            int indexDeplacement = 0;
            if (dataGridViewPieceUser.SelectedRows.Count > 0)
            {
                indexDeplacement = dataGridViewPieceUser.SelectedRows[0].Index;
            }

            foreach (DataGridViewRow row in dataGridViewPieceNoemi.SelectedRows)
            {
                DataRowView rowNoemi = (DataRowView)row.DataBoundItem;
                DataRow newRow = dataSetPieceUser.Tables["piecesNOEMI"].NewRow();
                newRow["Designation"] = rowNoemi.Row["Designation"];
                newRow["Famille"] = rowNoemi.Row["Famille"];
                newRow["Reference"] = rowNoemi.Row["Reference"];

                dataSetPieceUser.Tables["piecesNOEMI"].Rows.InsertAt(newRow, indexDeplacement);

                // remove la ligne de noemi present dans l'user
                int i = indexRowTablePiecesNoemi(dataSetPieceNoemi, rowNoemi.Row["Reference"].ToString());
                // The master row is found by Reference because the grid may be showing the search
                // copy rather than the master table.
                dataSetPieceNoemi.Tables["piecesNOEMI"].Rows.RemoveAt(i);
            }
            // Re-applies the search so the moved pieces also leave the filtered view.
            triTable();
        }

        private void buttonRetirer_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow row in dataGridViewPieceUser.SelectedRows)
            {
                DataRowView rowUser = (DataRowView)row.DataBoundItem;
                DataRow newRow = dataSetPieceNoemi.Tables["piecesNOEMI"].NewRow();
                newRow["Designation"] = rowUser.Row["Designation"];
                newRow["Famille"] = rowUser.Row["Famille"];
                newRow["Reference"] = rowUser.Row["Reference"];
                // Returned pieces go at the end of the master table, not back to their former
                // place.
                dataSetPieceNoemi.Tables["piecesNOEMI"].Rows.Add(newRow);

                // remove la ligne de l'user
                DataGridViewRow dataRow = row;
                // Removing a bound grid row also removes its row from the right table.
                dataGridViewPieceUser.Rows.Remove(dataRow);
            }
            // Re-filters so a returned piece shows up only if it matches the current search.
            triTable();
        }

        private void buttonUp_Click(object sender, EventArgs e)
        {
            DataTable pieceTabUser = dataSetPieceUser.Tables["piecesNOEMI"];

            // Each selected row moves up by the number of selected rows, and rows nearer the top
            // than that stay put: a single selected row at index 3 moves to 2.
            int nbRow = dataGridViewPieceUser.SelectedRows.Count;
            DataGridViewRow[] rows = new DataGridViewRow[nbRow];
            int j = 0;

            foreach (DataGridViewRow row in dataGridViewPieceUser.SelectedRows)
            {
                DataRowView rowUser = (DataRowView)row.DataBoundItem;
                DataRow[] rowDataG = pieceTabUser.Select("Reference = '" + rowUser.Row["Reference"].ToString().Replace("'", "''") + "'");
                // Index in the table, which equals the grid index because the right grid cannot be
                // sorted.
                int i = pieceTabUser.Rows.IndexOf(rowDataG[0]);

                DataRow newRowUser = pieceTabUser.NewRow();
                // The values are copied into a detached row before the original is removed, so the
                // reinserted row never shares its primary key with a row still in the table.
                newRowUser.ItemArray = rowDataG[0].ItemArray;

                if (i >= nbRow)
                {
                    dataSetPieceUser.Tables["piecesNOEMI"].Rows.Remove(rowDataG[0]);
                    dataSetPieceUser.Tables["piecesNOEMI"].Rows.InsertAt(newRowUser, i - nbRow);
                    // Moved rows are stored from the end of the array backwards; entries stay null
                    // for rows that could not move.
                    rows[nbRow - j - 1] = dataGridViewPieceUser.Rows[i - nbRow];
                    j++;
                }
            }

            dataGridViewPieceUser.ClearSelection();
            // Scrolls up only when the first stored moved row lies above the first visible row.
            if (rows.Length > 0 && rows[0] != null)
            {
                if (dataGridViewPieceUser.FirstDisplayedScrollingRowIndex > rows[0].Index)
                {
                    dataGridViewPieceUser.FirstDisplayedScrollingRowIndex = rows[0].Index;
                }
            }
            // Re-selects the moved rows after the selection was cleared.
            foreach (DataGridViewRow row in rows)
            {
                if (row != null)
                {
                    row.Selected = true;
                }
            }
        }

        private void buttonDown_Click(object sender, EventArgs e)
        {
            DataTable pieceTabUser = dataSetPieceUser.Tables["piecesNOEMI"];

            int nbRow = dataGridViewPieceUser.SelectedRows.Count;
            int[] index = new int[nbRow];
            // Becomes true once a selected row cannot move, after which no later selected row
            // moves either.
            bool toDown = false;

            int j = 0;
            foreach (DataGridViewRow row in dataGridViewPieceUser.SelectedRows)
            {
                DataRowView rowUser = (DataRowView)row.DataBoundItem;
                DataRow[] rowDataG = pieceTabUser.Select("Reference = '" + rowUser.Row["Reference"].ToString().Replace("'", "''") + "'");
                int i = pieceTabUser.Rows.IndexOf(rowDataG[0]);

                DataRow newRowUser = pieceTabUser.NewRow();
                newRowUser.ItemArray = rowDataG[0].ItemArray;

                // Rows.Count - 2 is the last index that still has a row below it: in a grid of 5
                // rows, indexes 0 to 3 can move down and 4 cannot.
                if (i <= dataGridViewPieceUser.Rows.Count - 2 && !toDown)
                {
                    dataSetPieceUser.Tables["piecesNOEMI"].Rows.Remove(rowDataG[0]);
                    dataSetPieceUser.Tables["piecesNOEMI"].Rows.InsertAt(newRowUser, i + 1);
                    // New indexes are stored from the end of the array backwards.
                    index[nbRow - j - 1] = i + 1;
                    j++;
                }
                else
                {
                    toDown = true;
                }
            }

            dataGridViewPieceUser.ClearSelection();
            int nb = dataGridViewPieceUser.DisplayedRowCount(false);
            // Scrolls when the last stored index lies beyond the visible rows, bringing it to the
            // bottom: with first visible row 0, 10 rows shown and a row moved to 12, the first
            // visible row becomes 3, showing 3 to 12.
            if (index.Length > 0 && dataGridViewPieceUser.FirstDisplayedScrollingRowIndex + nb < index[index.Length - 1])
            {
                dataGridViewPieceUser.FirstDisplayedScrollingRowIndex = index[index.Length - 1] - nb + 1;
            }
            foreach (int i in index)
            {
                dataGridViewPieceUser.Rows[i].Selected = true;
            }
        }
        #endregion
    }

    /// <summary>
    /// Panel with the protected DoubleBuffered property turned on, so it paints through an
    /// off-screen buffer to reduce flicker.
    /// </summary>
    class DoubleBufferedPanel : Panel
    {
        public DoubleBufferedPanel()
        {
            DoubleBuffered = true;
        }
    }

    /// <summary>
    /// DataGridView with the protected DoubleBuffered property turned on, so it paints through an
    /// off-screen buffer to reduce flicker.
    /// </summary>
    class DoubleBufferedDataGridView : DataGridView
    {
        public DoubleBufferedDataGridView()
        {
            DoubleBuffered = true;
        }
    }

}
