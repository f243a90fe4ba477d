/*
 * Lets the user pick an .xlsx workbook and a worksheet, map its columns to reference, designation
 * and quantity, and turns the rows into a list of PieceStock entries handed back to the caller.
 * Choosing a file fills the sheet picker. The two radio buttons then switch between a mode whose
 * column pickers are filled from a typed header row and a mode whose pickers hold the letters A to
 * Z. Each step reopens the workbook from the path kept in filePathTextBox, so that text box and
 * the selected sheet are the state every later step depends on. The insert button reads the rows,
 * merges duplicate references into listPieces and closes the form with DialogResult.OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ClosedXML.Excel;


namespace Noemi.Presentation
{
    public partial class FM_ImportExcel : Form
    {
        /// <summary>
        /// Holds one entry per distinct reference. Entries are only added or increased here, never
        /// removed, so GetListPieces returns the merged totals.
        /// </summary>
        private List<PieceStock> listPieces = new List<PieceStock>();
        // Worksheet column number of each header read by loadColumnInCB, in picker order, and
        // the row those headers were read from.
        private List<int> headerColumnNumbers = new List<int>();
        private int headerRowNumber;
        public FM_ImportExcel()
        {
            InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            // Every option control starts hidden and appears only once a workbook with at least
            // one sheet has been loaded.
            label_radiobutton.Visible = false;
            radioButtonOui.Visible = false;
            radioButtonNon.Visible = false;

            lab_numligneheader.Visible = false;
            tb_numligneheader.Visible = false;
            lab_select_column.Visible = false;
            lab_selection_column_ref.Visible = false;
            cb_selection_column_ref.Visible = false;
            lab_select_column_designation.Visible = false;
            cb_select_column_designation.Visible = false;
            lab_select_column_quantite.Visible = false;
            cb_select_column_quantite.Visible = false;
            // Setting Checked raises CheckedChanged, which calls
            // UpdateControlsBasedOnRadioButtons. With the sheet picker still empty, that call just
            // hides everything again, so header-name mode becomes the default without showing its
            // controls.
            radioButtonOui.Checked = true;
        }

        /// <summary>
        /// Returns the list field itself rather than a copy, so the caller sees every piece merged
        /// by the insert button. It is meant to be read after the form closes with DialogResult.OK.
        /// </summary>
        public List<PieceStock> GetListPieces()
        {
            return listPieces;
        }
        private void buttonImportDeExcel_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog
            {
                Filter = "Fichiers Excel (*.xlsx)|*.xlsx",
                Title = "Sélectionnez un fichier Excel"
            };

            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                string filePath = openFileDialog.FileName;
                // The path is stored before LoadSheetNames runs. Selecting the first sheet raises
                // SelectedIndexChanged, and that handler only updates the controls when this text
                // box is not empty.
                filePathTextBox.Text = filePath;
                try
                {
                    // Any failure to open or read the workbook ends up in the catch below as a
                    // message box, and the chosen path stays in the text box.
                    LoadSheetNames(filePath);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Impossible d'ouvrir le fichier : " + ex.Message, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Fills the sheet picker with the workbook's worksheet names in workbook order, then
        /// reveals the mode radio buttons. The workbook is disposed before any control is updated,
        /// so the file is held only while the names are read.
        /// </summary>
        private void LoadSheetNames(string filePath)
        {
            comboBoxSheets.Items.Clear();
            using (var workbook = new XLWorkbook(filePath))
            {
                foreach (var worksheet in workbook.Worksheets)
                {
                    comboBoxSheets.Items.Add(worksheet.Name);
                }
            }

            if (comboBoxSheets.Items.Count > 0)
            {
                // Selecting index 0 raises SelectedIndexChanged, so the controls for the checked
                // mode are updated there as well as by the explicit call below.
                comboBoxSheets.SelectedIndex = 0;
                label_radiobutton.Visible = true;
                radioButtonOui.Visible = true;
                radioButtonNon.Visible = true;
                UpdateControlsBasedOnRadioButtons();
            }
            else
            {
                // A workbook with no sheets leaves nothing to map, so every option control is
                // hidden.
                HideAllControls();
            }
        }

        /// <summary>
        /// Refreshes the mode controls when another sheet is chosen, as long as a file path is set.
        /// In header mode this hides the column pickers, and the header row box has to be edited
        /// again before they are reloaded for the new sheet.
        /// </summary>
        private void comboBoxSheets_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (comboBoxSheets.Items.Count > 0 && comboBoxSheets.SelectedItem != null)
            {
                string selectedSheetName = comboBoxSheets.SelectedItem.ToString();
                if (!string.IsNullOrEmpty(filePathTextBox.Text))
                {
                    UpdateControlsBasedOnRadioButtons();
                }
            }
            else
            {
                HideAllControls();
            }
        }

        /// <summary>
        /// Runs on every edit of the header row box. For a positive number it reopens the workbook
        /// and reloads the pickers. Example: typing "12" one key at a time triggers a load for row
        /// 1 and then another for row 12.
        /// </summary>
        private void tb_numligneheader_TextChanged(object sender, EventArgs e)
        {
            if (comboBoxSheets.Items.Count == 0 || comboBoxSheets.SelectedItem == null)
            {
                HideAllControls();
                return;
            }
            int numeroLigne = 1;
            if (int.TryParse(tb_numligneheader.Text, out int parsedLigne))
            {
                numeroLigne = parsedLigne;
                // Zero or a negative number hides the pickers without any message.
                if (tb_numligneheader.Visible == true && tb_numligneheader.Text != "" && numeroLigne > 0)
                {
                    lab_selection_column_ref.Visible = true;
                    lab_select_column_designation.Visible = true;
                    lab_select_column_quantite.Visible = true;
                    lab_select_column.Visible = true;
                    cb_selection_column_ref.Visible = true;
                    cb_select_column_designation.Visible = true;
                    cb_select_column_quantite.Visible = true;
                    loadColumnInCB(numeroLigne);
                }
                else
                {
                    lab_selection_column_ref.Visible = false;
                    lab_select_column_designation.Visible = false;
                    lab_select_column_quantite.Visible = false;
                    lab_select_column.Visible = false;
                    cb_selection_column_ref.Visible = false;
                    cb_select_column_designation.Visible = false;
                    cb_select_column_quantite.Visible = false;
                }
            }
            else
            {
                // An empty box, such as after deleting the last digit, fails to parse but shows no
                // warning and leaves the pickers' visibility unchanged.
                if (tb_numligneheader.Text != "")
                {
                    MessageBox.Show("Veuillez saisir un nombre / chiffre pour le numéro de ligne.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    lab_selection_column_ref.Visible = false;
                    lab_select_column_designation.Visible = false;
                    lab_select_column_quantite.Visible = false;
                    lab_select_column.Visible = false;
                    cb_selection_column_ref.Visible = false;
                    cb_select_column_designation.Visible = false;
                    cb_select_column_quantite.Visible = false;
                }
                return;
            }
        }

        /// <summary>
        /// Reads the non-blank header cells of the given row of the selected sheet into all three
        /// pickers and records each header's worksheet column in headerColumnNumbers, so picker
        /// indexes can later be turned into columns. Example: "Ref" in B and "Qté" in D give
        /// headerColumnNumbers [2, 4]. Reference index 1 then means column D, and quantity index 2
        /// means header 1, which is also column D.
        /// </summary>
        private void loadColumnInCB(int numeroLigne)
        {
            string filePath = filePathTextBox.Text;
            string selectedSheetName = comboBoxSheets.SelectedItem?.ToString();

            if (string.IsNullOrEmpty(filePath) || string.IsNullOrEmpty(selectedSheetName))
            {
                MessageBox.Show("Veuillez sélectionner un fichier et une feuille.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            cb_selection_column_ref.Items.Clear();
            cb_select_column_designation.Items.Clear();
            cb_select_column_quantite.Items.Clear();
            // The old headers are dropped and the row number is stored before the sheet is read.
            // An empty row therefore leaves the pickers and headerColumnNumbers empty while
            // headerRowNumber already holds the new row.
            headerColumnNumbers.Clear();
            headerRowNumber = numeroLigne;

            using (var workbook = new XLWorkbook(filePath))
            {
                var worksheet = workbook.Worksheet(selectedSheetName);
                var headerRow = worksheet.Row(numeroLigne);

                if (headerRow == null || headerRow.IsEmpty())
                {
                    MessageBox.Show($"La ligne d'en-tête spécifiée ({numeroLigne}) n'existe pas dans cette feuille.");
                    return;
                }

                // In this mode only the quantity picker gets the "Pas de colonne" entry at index
                // 0. The quantity header at picker index k therefore is header k - 1, while
                // reference and designation use the index itself.
                cb_select_column_quantite.Items.Add("Pas de colonne");

                // CellsUsed skips unused cells, and whitespace-only values are dropped as well.
                // List positions therefore follow the headers rather than the columns, and gaps
                // between headers do not shift the mapping.
                foreach (var cell in headerRow.CellsUsed())
                {
                    string cellValue = cell.GetString().Trim();
                    if (!string.IsNullOrWhiteSpace(cellValue))
                    {
                        cb_selection_column_ref.Items.Add(cellValue);
                        cb_select_column_designation.Items.Add(cellValue);
                        cb_select_column_quantite.Items.Add(cellValue);
                        headerColumnNumbers.Add(cell.Address.ColumnNumber);
                    }
                }
            }

            // Each picker defaults to its first entry: the first header for reference and
            // designation, and "Pas de colonne" for quantity.
            if (cb_selection_column_ref.Items.Count > 0)
            {
                cb_selection_column_ref.SelectedIndex = 0;
            }
            if (cb_select_column_designation.Items.Count > 0)
            {
                cb_select_column_designation.SelectedIndex = 0;
            }
            if (cb_select_column_quantite.Items.Count > 0)
            {
                cb_select_column_quantite.SelectedIndex = 0;
            }
        }
        private string GetCellValue(DocumentFormat.OpenXml.Packaging.SharedStringTablePart stringTable, DocumentFormat.OpenXml.Spreadsheet.Cell cell)
        {
            if (cell == null || cell.CellValue == null)
            {
                return string.Empty;
            }

            string value = cell.CellValue.InnerText;

            if (cell.DataType != null && cell.DataType.Value == DocumentFormat.OpenXml.Spreadsheet.CellValues.SharedString)
            {
                return stringTable.SharedStringTable.ElementAt(int.Parse(value)).InnerText;
            }

            return value;
        }

        /// <summary>
        /// Reads the chosen sheet row by row, builds a piece for each row that has a reference and
        /// merges it into listPieces, then reports success and closes the form with
        /// DialogResult.OK. Any exception is shown with its full text, and the form stays open.
        /// </summary>
        private void button_insert_line_Click(object sender, EventArgs e)
        {
            try
            {
                string filePath = filePathTextBox.Text;
                string selectedSheetName = comboBoxSheets.SelectedItem?.ToString();

                if (string.IsNullOrEmpty(filePath) || string.IsNullOrEmpty(selectedSheetName))
                {
                    MessageBox.Show("Veuillez sélectionner un fichier et une feuille.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // Header-name mode. Picker indexes are turned into worksheet columns through
                // the header cells read by loadColumnInCB.
                if (radioButtonOui.Checked)
                {
                    int refColumnIndex = cb_selection_column_ref.SelectedIndex;
                    int designationColumnIndex = cb_select_column_designation.SelectedIndex;
                    int quantityColumnIndex = cb_select_column_quantite.SelectedIndex;

                    if (refColumnIndex == -1)
                    {
                        MessageBox.Show("Veuillez sélectionner une colonne de référence.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }

                    // Both variables are declared outside the row loop, so their values carry over
                    // between rows. A row with an empty reference cell is counted under the last
                    // non-empty reference above it, and defaultQty keeps the last quantity that
                    // parsed.
                    string reference = string.Empty;
                    int defaultQty = 0;
                    using (var workbook = new XLWorkbook(filePath))
                    {
                        if (!workbook.Worksheets.Contains(selectedSheetName))
                        {
                            MessageBox.Show("La feuille de calcul spécifiée n'existe pas.");
                            return;
                        }

                        // Only rows below the header row the pickers were read from are read.
                        var rows = workbook.Worksheet(selectedSheetName).RowsUsed().Where(r => r.RowNumber() > headerRowNumber);
                        foreach (var row in rows)
                        {
                            string libelle = "";
                            // Without a quantity column, each row adds 1.
                            int stock = 1;
                            // Picker index 0 maps to the column of the first header.
                            string cellValue = row.Cell(headerColumnNumbers[refColumnIndex]).GetValue<string>().Trim();
                            if (!string.IsNullOrEmpty(cellValue))
                            {
                                reference = cellValue;
                            }

                            if (!string.IsNullOrEmpty(reference))
                            {
                                if (designationColumnIndex != -1)
                                {
                                    libelle = row.Cell(headerColumnNumbers[designationColumnIndex]).GetValue<string>().Trim();
                                }
                                // Index 0 is "Pas de colonne", so each row then counts as 1. The
                                // header position is the index minus one because of that
                                // placeholder entry.
                                if (quantityColumnIndex > 0)
                                {
                                    cellValue = row.Cell(headerColumnNumbers[quantityColumnIndex - 1]).GetValue<string>().Trim();
                                    // Example: quantity cells 5, blank and 3 give 5, 5 and 3. A
                                    // blank or non-numeric cell before any number has parsed gives
                                    // 0.
                                    if (!string.IsNullOrEmpty(cellValue) && int.TryParse(cellValue, out int parsedStock))
                                    {
                                        stock = parsedStock;
                                        defaultQty = stock;
                                    }
                                    else
                                    {
                                        stock = defaultQty;
                                    }
                                }

                                if (!string.IsNullOrEmpty(reference))
                                {
                                    // Duplicate references are merged by exact, case-sensitive
                                    // match. The quantities are added, and the designation comes
                                    // from the first row that has one. Example: R1 with 2 and no
                                    // designation, then R1 with 3 and "Vis", give one piece R1
                                    // with 5 and "Vis".
                                    var existingPiece = listPieces.FirstOrDefault(p => p.pieceReference == reference);
                                    if (existingPiece != null)
                                    {
                                        existingPiece.pieceStockLoc += stock;
                                        if (string.IsNullOrEmpty(existingPiece.pieceLibelle) && !string.IsNullOrEmpty(libelle))
                                        {
                                            existingPiece.pieceLibelle = libelle;
                                        }
                                    }
                                    else
                                    {
                                        listPieces.Add(new PieceStock(reference, stock, 0, 0) { pieceLibelle = libelle });
                                    }
                                }
                            }
                        }
                    }
                }
                else if (radioButtonNon.Checked)
                {
                    // Letter mode: each picker holds "Pas de colonne" or a single letter from A to
                    // Z, which ColumnLetterToNumber turns into a column number from 1 to 26.
                    string colRef = cb_selection_column_ref.SelectedItem.ToString();
                    string colLib = cb_select_column_designation.SelectedItem.ToString();
                    string colQty = cb_select_column_quantite.SelectedItem.ToString();

                    using (var workbook = new XLWorkbook(filePath))
                    {
                        if (!workbook.Worksheets.Contains(selectedSheetName))
                        {
                            MessageBox.Show("La feuille de calcul spécifiée n'existe pas.");
                            return;
                        }

                        // Every used row is read, starting from the first, and no row is skipped
                        // in this mode.
                        var rows = workbook.Worksheet(selectedSheetName).RowsUsed();
                        foreach (var row in rows)
                        {
                            string reference = string.Empty;
                            string libelle = string.Empty;
                            int stock = 1;

                            if (colRef != "Pas de colonne")
                            {
                                int refColumnIndex = ColumnLetterToNumber(colRef);
                                reference = row.Cell(refColumnIndex).GetString().Trim();
                            }
                            // Rows with an empty reference cell are skipped here, whereas header
                            // mode reuses the previous reference.
                            if (reference != "")
                            {
                                if (colLib != "Pas de colonne")
                                {
                                    int libeColumnIndex = ColumnLetterToNumber(colLib);
                                    libelle = row.Cell(libeColumnIndex).GetString().Trim();
                                }

                                if (colQty != "Pas de colonne")
                                {
                                    int QtyColumnIndex = ColumnLetterToNumber(colQty);
                                    // A blank or non-numeric quantity keeps the default of 1.
                                    if (int.TryParse(row.Cell(QtyColumnIndex).GetString().Trim(), out int parsedQty))
                                    {
                                        stock = parsedQty;
                                    }
                                }

                                if (!string.IsNullOrEmpty(reference))
                                {
                                    // Merges duplicates under the same rules as header mode:
                                    // quantities are added, and the first non-empty designation is
                                    // kept.
                                    var existingPiece = listPieces.FirstOrDefault(p => p.pieceReference == reference);
                                    if (existingPiece != null)
                                    {
                                        existingPiece.pieceStockLoc += stock;
                                        if (string.IsNullOrEmpty(existingPiece.pieceLibelle) && !string.IsNullOrEmpty(libelle))
                                        {
                                            existingPiece.pieceLibelle = libelle;
                                        }
                                    }
                                    else
                                    {
                                        listPieces.Add(new PieceStock(reference, stock, 0, 0) { pieceLibelle = libelle });
                                    }


                                }
                            }
                        }
                    }
                }
                else
                {
                    MessageBox.Show("Veuillez sélectionner une option.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                MessageBox.Show("Traitement terminé.", "Succès", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // Setting DialogResult before Close makes ShowDialog return OK to the caller,
                // which signals that listPieces can be read.
                DialogResult = DialogResult.OK;
                Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Erreur lors de l'exécution du code : " + ex.ToString(), "Erreurs", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Fonction qui permet de convertir une lettre en nombre (A = 1 / B = 2 ...)
        /// </summary>
        private int ColumnLetterToNumber(string columnLetter)
        {
            // Treats the letters as a base-26 number with A = 1. Example: "C" gives 3, and "AB"
            // gives 1 × 26 + 2 = 28. Only uppercase letters follow this mapping.
            int sum = 0;
            for (int i = 0; i < columnLetter.Length; i++)
            {
                sum *= 26;
                sum += (columnLetter[i] - 'A' + 1);
            }
            return sum;
        }/// <summary>
         /// Fonction qui permet de récupérer la valeur d'une cellule par sa lettre
         /// </summary>
        private string GetCellValueByLetter(DocumentFormat.OpenXml.Packaging.SharedStringTablePart stringTable, DocumentFormat.OpenXml.Spreadsheet.Row row, string columnLetter)
        {
            string cellReference = columnLetter + row.RowIndex;
            var cell = row.Elements<DocumentFormat.OpenXml.Spreadsheet.Cell>().FirstOrDefault(c => c.CellReference.Value == cellReference);
            return GetCellValue(stringTable, cell);
        }
        /// <summary>
        /// Changing the selection raises CheckedChanged on both buttons, one losing its check and
        /// one gaining it. The controls are therefore updated twice, and the second call sees the
        /// final state.
        /// </summary>
        private void radioButtonOui_CheckedChanged(object sender, EventArgs e)
        {
            UpdateControlsBasedOnRadioButtons();
        }

        private void radioButtonNon_CheckedChanged(object sender, EventArgs e)
        {
            UpdateControlsBasedOnRadioButtons();
        }
        /// <summary>
        /// Fonction qui Met a jour les contrôles en fonction des boutons radio
        /// </summary>
        private void UpdateControlsBasedOnRadioButtons()
        {
            // Without a selected sheet there is nothing to map, so everything is hidden, including
            // the radio buttons.
            if (comboBoxSheets.Items.Count == 0 || comboBoxSheets.SelectedItem == null)
            {
                HideAllControls();
                return;
            }

            if (radioButtonOui.Checked)
            {
                // Header mode shows only the row box. The pickers stay hidden until a positive row
                // number is typed and loadColumnInCB refills them.
                lab_numligneheader.Visible = true;
                tb_numligneheader.Visible = true;
                lab_select_column.Visible = false;
                lab_selection_column_ref.Visible = false;
                cb_selection_column_ref.Visible = false;
                lab_select_column_designation.Visible = false;
                cb_select_column_designation.Visible = false;
                lab_select_column_quantite.Visible = false;
                cb_select_column_quantite.Visible = false;
            }
            else if (radioButtonNon.Checked)
            {
                lab_numligneheader.Visible = false;
                tb_numligneheader.Visible = false;
                lab_select_column.Visible = true;
                lab_selection_column_ref.Visible = true;
                cb_selection_column_ref.Visible = true;
                lab_select_column_designation.Visible = true;
                cb_select_column_designation.Visible = true;
                lab_select_column_quantite.Visible = true;
                cb_select_column_quantite.Visible = true;

                // Switching to letter mode replaces any headers and selections already in the
                // pickers.
                PopulateComboBoxesWithLetters();
            }
        }
        /// <summary>
        /// Fonction qui rempli les comboBox avec des lettres de A a Z
        /// </summary>
        private void PopulateComboBoxesWithLetters()
        {
            // Only designation and quantity get the "Pas de colonne" entry, so reference index 0
            // is A while the other two start at no column. The defaults therefore import column A
            // with no designation and a quantity of 1 per row.
            cb_selection_column_ref.Items.Clear();
            cb_select_column_designation.Items.Clear();
            cb_select_column_quantite.Items.Clear();

            cb_select_column_designation.Items.Add("Pas de colonne");
            cb_select_column_quantite.Items.Add("Pas de colonne");

            for (char letter = 'A'; letter <= 'Z'; letter++)
            {
                string letterStr = letter.ToString();
                cb_selection_column_ref.Items.Add(letterStr);
                cb_select_column_designation.Items.Add(letterStr);
                cb_select_column_quantite.Items.Add(letterStr);
            }

            cb_selection_column_ref.SelectedIndex = 0;
            cb_select_column_designation.SelectedIndex = 0;
            cb_select_column_quantite.SelectedIndex = 0;
        }
        /// <summary>
        /// Fonction qui cache tout les contrôles
        /// </summary>
        private void HideAllControls()
        {
            // The mode radio buttons are hidden too, so a workbook with at least one sheet must be
            // loaded to bring them back.
            label_radiobutton.Visible = false;
            radioButtonOui.Visible = false;
            radioButtonNon.Visible = false;

            lab_numligneheader.Visible = false;
            tb_numligneheader.Visible = false;
            lab_select_column.Visible = false;
            lab_selection_column_ref.Visible = false;
            cb_selection_column_ref.Visible = false;
            lab_select_column_designation.Visible = false;
            cb_select_column_designation.Visible = false;
            lab_select_column_quantite.Visible = false;
            cb_select_column_quantite.Visible = false;
        }
    }
}
