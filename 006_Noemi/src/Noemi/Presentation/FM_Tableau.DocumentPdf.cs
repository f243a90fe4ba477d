/*
 * Builds the printed PDF of the form's parts table with MigraDocCore and saves it to a given path,
 * taking every value from the form's grid, labels and text boxes. The page format and orientation
 * are chosen first from how many structures there are. Column widths come from fixed centimetre
 * proportions scaled to one table width in points. After BuildHeaderTable fills the header, rows
 * are appended in print order: one row per qualifying grid row, a closing rule, a total-weight
 * band and a spacer. The optional price, beam-info and observation blocks follow, then the footer.
 * The column layout is computed once and shared: tariff columns, an optional image column, four
 * fixed columns, then two columns per visible structure. Data rows and the total band address
 * cells by those same positions, the border pass runs after every row exists, and rendering comes
 * last.
 */
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.DocumentObjectModel.Fields;
using MigraDocCore.DocumentObjectModel.Shapes.Charts;
using MigraDocCore.Rendering;
using Noemi.Metier;
using System;
using System.Linq;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using ClosedXML.Excel;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Builds the whole PDF in memory and writes it in one pass. The page setup, styles and
        /// main table come first, then rows are appended top to bottom in print order, extra blocks
        /// are added to the section after the table, and the renderer runs only at the end.
        /// printParameters chooses the page format and which optional columns and blocks appear.
        /// </summary>
        private void CreateDocument(string path, SavePrintParameters printParameters)
        {
            // This lets PDFsharp resolve "Arial" and the other styles' fonts from the installed
            // Windows fonts when the document is rendered.
            // PDFsharp's UseWindowsFontsUnderWindows: PdfSharpCore's default font resolver already reads the system's fonts.

            MigraDocCore.DocumentObjectModel.Document document = new MigraDocCore.DocumentObjectModel.Document();
            // All content goes into this single section, so the page format, orientation, margins
            // and footer set on it apply to every page.
            MigraDocCore.DocumentObjectModel.Section section = document.AddSection();

            // Réduire les marges au strict minimum pour maximiser l'espace
            section.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1);
            section.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1);
            section.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1);
            section.PageSetup.HeaderDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1);

            //CALCUL TAILLE DU TABLEAU
            int nbStructure = MaListe.MesStructures.Count;
            // The last entry of MesStructures is read without a check, so the list must hold at
            // least one entry. When that entry's PoidsTotalStructure is zero, it is left out of
            // the count used to choose the orientation. Example: 7 structures with the last at 0
            // give nbStructure 6.
            if (MaListe.MesStructures[MaListe.MesStructures.Count - 1].PoidsTotalStructure == 0)
            {
                nbStructure--;
            }

            // tableWidth is in points. The column scaling, the observation block and the footer
            // are all sized from this one width.
            float tableWidth = 0;
            // A3 allows more structures than A4 before switching to landscape. Example on A4: 6
            // structures are more than 5, so the page turns landscape with 800 points. Five or
            // fewer keep portrait at 550 points.
            if (printParameters.format == "A3")
            {
                section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A3;
                if (nbStructure > 9)
                {
                    section.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape;
                    tableWidth = 1131.31f; // Optimisé pour A3 Landscape
                }
                else
                {
                    section.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait;
                    tableWidth = 778.78f; // Optimisé pour A3 Portrait
                }
            }
            else
            {
                section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4;
                if (nbStructure > 5)
                {
                    section.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape;
                    tableWidth = 800f; // Optimisé pour A4 Landscape
                }
                else
                {
                    section.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait;
                    tableWidth = 550f; // Optimisé pour A4 Portrait
                }
            }

            // The thick border used for the table outline and the separators between groups. The
            // light lines between data rows use 0.3, set cell by cell below.
            float cellBorderThickness = 1.1f;

            // Construire dynamiquement les colonnes selon les options
            List<int> idStructVisible = new List<int>();
            // Only structures with a non-zero PoidsStructure get columns. The loop stops before
            // the last entry of MesStructures, so that entry never gets columns whatever its
            // weight. Each kept indexStruct is used later both to find the structure's grid
            // columns and as its position in MesStructures.
            for (int i = 0; i < MaListe.MesStructures.Count - 1; i++)
            {
                if (MaListe.MesStructures[i].PoidsStructure != 0)
                    idStructVisible.Add(MaListe.MesStructures[i].indexStruct);
            }

            // Columns from the left are: sale and/or rental tariff columns (nbCtlg, 0 to 2), an
            // optional image column, then designation, reference, weight and total. colFixedCount
            // is therefore the index of the first structure column.
            int nbCtlg = (printParameters.isTarifVente ? 1 : 0) + (printParameters.isTarifLoc ? 1 : 0);
            int nbImg = (printParameters.afficherImagePiece ? 1 : 0);
            int nbFixed = 4 + nbImg; // [Image], Désignation, Réf, Poids, Total
            int colFixedCount = nbCtlg + nbFixed;

            // Colonnes du tableau pour chaque structure visible (poids, total)
            List<(int idxPiece, int idxTotal)> colonnesStructures = new List<(int idxPiece, int idxTotal)>();
            for (int i = 0; i < idStructVisible.Count; i++)
            {
                // Each visible structure takes two adjacent PDF columns, weight then total.
                // Example: both tariffs plus the image give colFixedCount 7, so structure 0 maps
                // to (7, 8) and structure 1 to (9, 10).
                int idxPiece = colFixedCount + i * 2;
                colonnesStructures.Add((idxPiece, idxPiece + 1));
            }

            MigraDocCore.DocumentObjectModel.Color bleu = new MigraDocCore.DocumentObjectModel.Color(22, 21, 190);

            // Style optimisé
            MigraDocCore.DocumentObjectModel.Style style = document.Styles.AddStyle("Italic6", "Normal");
            // Each derived style inherits its base style's font, so only the property that differs
            // is set on it. Example: Bold8Red takes Arial 8 from Normal8 and bold from Bold8, and
            // adds only red. A base must be added before any style built on it.
            style.Font.Name = "Arial"; style.Font.Size = 6; style.Font.Italic = true;

            style = document.Styles.AddStyle("Normal7", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 7;

            document.Styles.AddStyle("Normal7Blue", "Normal7").Font.Color = bleu;

            style = document.Styles.AddStyle("Normal8", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 8;

            document.Styles.AddStyle("Normal8Blue", "normal8").Font.Color = bleu;
            document.Styles.AddStyle("Normal8Red", "normal8").Font.Color = MigraDocCore.DocumentObjectModel.Colors.Red;
            document.Styles.AddStyle("Bold8", "Normal8").Font.Bold = true;
            document.Styles.AddStyle("Bold8Red", "Bold8").Font.Color = MigraDocCore.DocumentObjectModel.Colors.Red;

            style = document.Styles.AddStyle("Normal10Red", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 10;
            style.Font.Color = MigraDocCore.DocumentObjectModel.Colors.Red;

            style = document.Styles.AddStyle("Normal10Blue", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 10;
            style.Font.Color = bleu;

            style = document.Styles.AddStyle("Normal10Green", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 10;
            style.Font.Color = new MigraDocCore.DocumentObjectModel.Color(3, 150, 3);

            style = document.Styles.AddStyle("Normal10Violet", "Normal");
            style.Font.Name = "Arial"; style.Font.Size = 10;
            style.Font.Color = new MigraDocCore.DocumentObjectModel.Color(153, 51, 102);

            document.Styles.AddStyle("Bold10Red", "Normal10Red").Font.Bold = true;
            document.Styles.AddStyle("Bold10Blue", "Normal10Blue").Font.Bold = true;
            document.Styles.AddStyle("Bold10Violet", "Normal10Violet").Font.Bold = true;

            // Créer documents
            PdfDocumentRenderer pdfRenderer = new PdfDocumentRenderer();
            // The renderer keeps a reference to this document object, so everything added
            // afterwards is still part of what RenderDocument lays out at the end.
            pdfRenderer.Document = document;

            // Remises
            float remiseVente = 0, remiseLoc = 0;
            // textTarif gathers the tariff titles with the price date, sale first, with a blank
            // line before rental. Each title also gets its discount percentage when the discount
            // option is on and the percentage is positive.
            string textTarif = "";

            if (printParameters.isTarifVente)
            {
                textTarif += "" + maRM.GetString("TarifVente") + " " + datePrix;
                // The order of the conditions matters. TryParse runs only when the box has text,
                // and it leaves remiseVente at 0 when the text does not parse. A blank or invalid
                // box therefore means no discount on the sale prices of the rows below.
                if (!string.IsNullOrEmpty(tb_RemiseVente.Text) && float.TryParse(tb_RemiseVente.Text, out remiseVente) && remiseVente > 0 && printParameters.isTarifRemise)
                    textTarif += "\n" + "Remise " + remiseVente.ToString() + "%";
            }
            if (printParameters.isTarifLoc)
            {
                if (!string.IsNullOrEmpty(textTarif)) textTarif += "\n\n";
                textTarif += "" + maRM.GetString("TarifLoc") + " " + datePrix;
                // Same parsing as the sale discount. remiseLoc drives the rental price reduction
                // applied to each row.
                if (!string.IsNullOrEmpty(tb_RemiseLoc.Text) && float.TryParse(tb_RemiseLoc.Text, out remiseLoc) && remiseLoc > 0 && printParameters.isTarifRemise)
                    textTarif += "\n" + "Remise " + remiseLoc.ToString() + "%";
            }

            // Largeurs de colonnes
            List<MigraDocCore.DocumentObjectModel.Unit> widths = new List<MigraDocCore.DocumentObjectModel.Unit>();

            bool afficherImagePiece = printParameters.afficherImagePiece;

            // nbColonnes ends up equal to colFixedCount. It is passed to
            // SupprimerBorduresVerticalesStructures at the end, together with the number of
            // visible structures.
            int nbColonnes = 4; // Désignation, Réf, Poids, Total
            if (printParameters.isTarifVente) nbColonnes++;
            if (printParameters.isTarifLoc) nbColonnes++;
            if (afficherImagePiece) nbColonnes++;

            float availableWidth = tableWidth;

            // Largeurs en cm des colonnes statiques
            // (Tarifs, Image, Désignation, Réf, Poids, Total)
            List<double> sectionColWidthsCm = new List<double>();
            // These centimetre values are relative weights, not final widths. They follow the
            // column order and are rescaled to tableWidth just below. The image column is sized
            // from the same constant as the image row height.
            if (printParameters.isTarifVente) sectionColWidthsCm.Add(0.7);
            if (printParameters.isTarifLoc) sectionColWidthsCm.Add(0.7);
            if (afficherImagePiece) sectionColWidthsCm.Add(IMG_ROW_H_CM); // En largeur : même valeur que la hauteur (carré)
            sectionColWidthsCm.AddRange(new double[] { 3.7, 1.1, 1, 1 }); // Désignation, Réf, Poids, Total

            // Largeurs des structures (2 sous-colonnes par structure : poids | total)
            for (int i = 0; i < idStructVisible.Count; i++)
            {
                sectionColWidthsCm.Add(0.7); // poids
                sectionColWidthsCm.Add(0.7); // total
            }

            // ── Conversion : largeurs en cm → Points via un seul facteur identique pour toutes les colonnes ──
            // Le total reste égal à tableWidth, seules les proportions sont conservées.
            double sumCm = sectionColWidthsCm.Sum();
            // One points-per-unit factor applies to every column, which keeps the proportions and
            // makes the widths add up to tableWidth. Example: A4 portrait (550 pt), sale tariff
            // only, no image, 2 structures: 0.7 + 3.7 + 1.1 + 1 + 1 + 4 × 0.7 = 10.3. That gives
            // unitPt ≈ 53.4, and the designation column gets about 197.6 pt.
            double unitPt = availableWidth / sumCm;               // points par cm

            // widths = largeur physique de chaque colonne en points (somme == tableWidth, répartition naturelle)
            widths = sectionColWidthsCm
                .Select(w => MigraDocCore.DocumentObjectModel.Unit.FromPoint(w * unitPt))
                .ToList();
            // ── Création du tableau principal ──
            MigraDocCore.DocumentObjectModel.Tables.Table table = null;

            table = section.AddTable();
            table.Borders.Width = cellBorderThickness;
            table.Rows.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0);

            foreach (MigraDocCore.DocumentObjectModel.Unit w in widths)
            {
                // One table column is added per computed width, in the same order, so column
                // indices match colFixedCount and colonnesStructures.
                table.AddColumn(w).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
            }

            // Rows are centred on the page and each column's paragraphs default to centred. Cells
            // below override this to right alignment, or add an indent, where needed.
            table.Rows.Alignment = RowAlignment.Center;
            table.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;


            // Construction de l'en-tête (watermarks, titre, périmètre, entête pièces, en-têtes colonnes)
            BuildHeaderTable(section, table, idStructVisible, printParameters, datePrix, maRM, cellBorderThickness, widths);

            // Données
            int idx_NbPieces = dgv_Pieces.Columns["TarifVente"].Index;
            int idx_NbLocation = dgv_Pieces.Columns["TarifLoc"].Index;
            int idx_Libpieces = dgv_Pieces.Columns["LibPieces"].Index;
            int idx_RefPieces = dgv_Pieces.Columns["RefPieces"].Index;
            int idx_Poids = dgv_Pieces.Columns["Poids"].Index;
            int idx_Total = dgv_Pieces.Columns["Total"].Index;
            // Right after its Total column, the grid holds two columns per structure, weight then
            // total, ordered by indexStruct. firstdynCol is where that block begins. Example: with
            // Total at grid index 8, the structure with indexStruct 2 is read from columns 13 and
            // 14.
            int firstdynCol = idx_Total + 1;
            // Ligne 3 vide en entette
            MigraDocCore.DocumentObjectModel.Tables.Row emptyHeaderRow = table.AddRow();
            // HeadingFormat makes MigraDoc repeat this row, along with any heading rows before it,
            // at the top of each new page. Every cell's borders are cleared except a thick top
            // edge, so the 0.1 cm row draws only a rule under the header.
            emptyHeaderRow.HeadingFormat = true;
            emptyHeaderRow.HeightRule = RowHeightRule.Exactly;
            emptyHeaderRow.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.1);
            for (int j = 0; j < table.Columns.Count; j++)
            {
                MigraDocCore.DocumentObjectModel.Tables.Cell cell = emptyHeaderRow.Cells[j];
                cell.Borders.Width = 0;
                cell.Borders.Top.Width = cellBorderThickness;
            }
            foreach (DataGridViewRow row in dgv_Pieces.Rows)
            {
                // Rows with a null Total are normally skipped. isLigneTotal0 lets them print, but
                // only when at least one grid cell holds a value, starting at column 11 and taking
                // every second column after it. Hidden grid rows never print.
                bool is0Affiche = printParameters.isLigneTotal0;
                if (is0Affiche)
                {
                    // La ligne est-elle réellement à zéro ?
                    bool tousStructNull = false;
                    for (int c = 11; c < dgv_Pieces.ColumnCount; c += 2)
                        tousStructNull |= row.Cells[c].Value != null;
                    is0Affiche &= tousStructNull;
                }
                if (row.Visible && (row.Cells[idx_Total].Value != null || is0Affiche))
                {


                    MigraDocCore.DocumentObjectModel.Tables.Row r = table.AddRow();
                    if (afficherImagePiece)
                    {
                        r.HeightRule = RowHeightRule.Exactly; // fixe -> image bornée à la cellule, pas d'élargissement de colonne
                        r.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(IMG_ROW_H_CM);
                    }
                    else
                    {
                        r.HeightRule = RowHeightRule.AtLeast; // auto-grow si image absente
                        r.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.4);
                    }
                    r.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center;



                    // --- CATALOGUE ---
                    MigraDocCore.DocumentObjectModel.Tables.Cell cellCat = r.Cells[0];
                    // Only the leftmost printed cell of a row gets the thick left border. Each
                    // block sets cellBorderThickness on its left edge only when no block exists to
                    // its left. The 0.3 top and bottom borders draw the light lines between data
                    // rows.
                    if (printParameters.isTarifVente)
                    {
                        // A raw value of "0" prints as a single space, and that space fails
                        // float.TryParse, so blank cells are never discounted. Value is read
                        // without a null check, so the tariff cells must hold a value on every
                        // printed row.
                        string txtTarifVente = row.Cells[idx_NbPieces].Value.ToString() == "0" ? " " : String.Format("{0:n}", row.Cells[idx_NbPieces].FormattedValue);
                        float valTarifVente;
                        if (printParameters.isTarifRemise && float.TryParse(txtTarifVente, out valTarifVente))
                        {
                            // The discount is applied per row as price × (1 − percent/100),
                            // rounded to 2 decimals. Example: 120 with remiseVente 10 gives 120 ×
                            // 0.9 = 108, shown in the current culture's number format.
                            valTarifVente = (float)Math.Round(valTarifVente * (1 - remiseVente / 100), 2);
                            txtTarifVente = String.Format("{0:n}", valTarifVente);
                        }
                        cellCat.AddParagraph(txtTarifVente);
                        cellCat.Style = "Normal7Blue";
                        cellCat.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                        r.Cells[0].Borders.Left.Width = cellBorderThickness;
                        r.Cells[0].Borders.Top.Width = 0.3;
                        r.Cells[0].Borders.Bottom.Width = 0.3;
                        r.Cells[0].Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                    }
                    if (printParameters.isTarifLoc)
                    {
                        // Rental prices follow the same blanking and discount rules as sale, using
                        // remiseLoc.
                        string txtTarifLoc = row.Cells[idx_NbLocation].Value.ToString() == "0" ? " " : String.Format("{0:n}", row.Cells[idx_NbLocation].FormattedValue);
                        float valTarifLoc;
                        if (printParameters.isTarifRemise && float.TryParse(txtTarifLoc, out valTarifLoc))
                        {
                            valTarifLoc = (float)Math.Round(valTarifLoc * (1 - remiseLoc / 100), 2);
                            txtTarifLoc = String.Format("{0:n}", valTarifLoc);
                        }
                        // The rental price goes in column 1 when the sale column is present,
                        // otherwise in column 0. The blue style is set on the paragraph, not on
                        // the cell.
                        int indexColCat = printParameters.isTarifVente ? 1 : 0;
                        MigraDocCore.DocumentObjectModel.Paragraph pLoc = r.Cells[indexColCat].AddParagraph(txtTarifLoc);
                        pLoc.Style = "Normal7Blue";
                        pLoc.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                        r.Cells[indexColCat].Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                        if (!printParameters.isTarifVente) // si pas de tarif de vente
                        {
                            r.Cells[indexColCat].Borders.Left.Width = cellBorderThickness; //Bordures gauches
                        }
                        r.Cells[indexColCat].Borders.Top.Width = 0.3;
                        r.Cells[indexColCat].Borders.Bottom.Width = 0.3;
                    }


                    // ---- IMAGE PIÈCE ----
                    if (afficherImagePiece)
                    {
                        // The image column comes right after the tariff columns, so its index
                        // equals nbCtlg. When no image matches the reference, the cell stays empty
                        // but keeps its borders.
                        int indexColImg = nbCtlg;
                        string refPieceKey = row.Cells[idx_RefPieces].FormattedValue?.ToString();
                        string imgPath;
                        if (TryFindPieceImage(ImagesPiecesDir, refPieceKey, out imgPath))
                        {
                            AddImageToCell(r.Cells[indexColImg], imgPath, 2, IMG_ROW_H_CM);
                        }
                        r.Cells[indexColImg].Borders.Top.Width = 0.3;
                        r.Cells[indexColImg].Borders.Bottom.Width = 0.3;
                        r.Cells[indexColImg].Borders.Left.Width = (printParameters.isTarifVente || printParameters.isTarifLoc) ? 0 : cellBorderThickness;
                    }
                    // ---- FIN IMAGE ----

                    int indexColNom = nbCtlg + (afficherImagePiece ? 1 : 0);
                    // The designation, reference, weight and total columns shift right by one for
                    // each tariff column and by one more when the image column is shown.
                    int indexColRef = nbCtlg + (afficherImagePiece ? 1 : 0) + 1;
                    int indexColPoids = nbCtlg + (afficherImagePiece ? 1 : 0) + 2;
                    int indexColTotal = nbCtlg + (afficherImagePiece ? 1 : 0) + 3;

                    // FormattedValue is used so the PDF shows the text as the grid displays it.
                    // These four cells read it without a null check.
                    MigraDocCore.DocumentObjectModel.Paragraph pNom = r.Cells[indexColNom].AddParagraph(row.Cells[idx_Libpieces].FormattedValue.ToString());
                    pNom.Style = "Normal8";
                    pNom.Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(1);
                    r.Cells[indexColNom].Borders.Left.Width = (printParameters.isTarifVente || printParameters.isTarifLoc || afficherImagePiece) ? 0 : cellBorderThickness;
                    r.Cells[indexColNom].Borders.Top.Width = 0.3;
                    r.Cells[indexColNom].Borders.Bottom.Width = 0.3;

                    MigraDocCore.DocumentObjectModel.Paragraph pRef = r.Cells[indexColRef].AddParagraph(row.Cells[idx_RefPieces].FormattedValue.ToString());
                    pRef.Style = "Normal8";
                    pRef.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    r.Cells[indexColRef].Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    r.Cells[indexColRef].Borders.Top.Width = 0.3;
                    r.Cells[indexColRef].Borders.Bottom.Width = 0.3;

                    MigraDocCore.DocumentObjectModel.Tables.Cell cellPoids = r.Cells[indexColPoids];
                    MigraDocCore.DocumentObjectModel.Paragraph pPoids = cellPoids.AddParagraph(row.Cells[idx_Poids].FormattedValue.ToString());
                    pPoids.Style = "Normal8";
                    pPoids.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                    cellPoids.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
                    cellPoids.Borders.Top.Width = 0.3;
                    cellPoids.Borders.Bottom.Width = 0.3;

                    MigraDocCore.DocumentObjectModel.Tables.Cell cellTotal = r.Cells[indexColTotal];
                    MigraDocCore.DocumentObjectModel.Paragraph pTotal = cellTotal.AddParagraph(row.Cells[idx_Total].FormattedValue.ToString());
                    pTotal.Style = "Bold8Red";
                    pTotal.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    cellTotal.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    cellTotal.Borders.Top.Width = 0.3;
                    cellTotal.Borders.Bottom.Width = 0.3;

                    // Valeurs des structures
                    for (int j = 0; j < idStructVisible.Count; j++)
                    {
                        // Grid columns are found from indexStruct through firstdynCol, while PDF
                        // columns come from the structure's position in the visible list. Skipped
                        // structures therefore leave gaps in the grid but none in the PDF.
                        // Example: visible indexStruct values 0 and 3 read grid pairs
                        // firstdynCol+0/+1 and firstdynCol+6/+7, but fill PDF pairs
                        // (colFixedCount, +1) and (colFixedCount+2, +3). Null grid cells print
                        // empty.
                        int indexColPoidsStruct = firstdynCol + idStructVisible[j] * 2;
                        int indexColTotalStruct = indexColPoidsStruct + 1;
                        (int col1, int col2) = colonnesStructures[j];
                        string textPoidsStruct = row.Cells[indexColPoidsStruct].FormattedValue?.ToString() ?? "";
                        string textTotalStruct = row.Cells[indexColTotalStruct].FormattedValue?.ToString() ?? "";

                        // In totals-only mode, the weight cell spans both columns and holds the
                        // total. In both modes a thick right border closes each structure's pair.
                        // Split mode draws a hairline of 0.15 between the weight and the total.
                        if (printParameters.afficherUniquemetTotaux)
                        {
                            MigraDocCore.DocumentObjectModel.Tables.Cell merged = r.Cells[col1];
                            merged.MergeRight = 1;
                            merged.Borders.Right.Width = cellBorderThickness;
                            merged.Borders.Top.Width = 0.3;
                            merged.Borders.Bottom.Width = 0.3;
                            merged.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                            merged.AddParagraph().AddFormattedText(textTotalStruct).Style = "normal8Blue";
                        }
                        else
                        {
                            MigraDocCore.DocumentObjectModel.Tables.Cell cellPoidsStructure = r.Cells[col1];
                            cellPoidsStructure.Borders.Right.Width = 0.15;
                            cellPoidsStructure.Borders.Top.Width = 0.3;
                            cellPoidsStructure.Borders.Bottom.Width = 0.3;
                            cellPoidsStructure.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                            cellPoidsStructure.AddParagraph().AddFormattedText(textPoidsStruct, MigraDocCore.DocumentObjectModel.TextFormat.NotBold);

                            MigraDocCore.DocumentObjectModel.Tables.Cell cellTotalStructure = r.Cells[col2];
                            cellTotalStructure.Borders.Right.Width = cellBorderThickness;
                            cellTotalStructure.Borders.Top.Width = 0.3;
                            cellTotalStructure.Borders.Bottom.Width = 0.3;
                            cellTotalStructure.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                            cellTotalStructure.AddParagraph().AddFormattedText(textTotalStruct).Style = "normal8Blue";
                        }

                    }
                }
            }

            //ligne 2
            MigraDocCore.DocumentObjectModel.Tables.Row endDataBodyRow = table.AddRow();
            // A 0.1 cm exact-height row whose only visible border is a thick top line closes the
            // data body under the last printed part.
            endDataBodyRow.HeightRule = RowHeightRule.Exactly;
            endDataBodyRow.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.1);
            for (int j = 0; j < table.Columns.Count; j++)
            {
                MigraDocCore.DocumentObjectModel.Tables.Cell cell = endDataBodyRow.Cells[j];
                cell.Borders.Width = 0;
                cell.Borders.Top.Width = cellBorderThickness;
            }

            // Ligne 7 : Bandeau de poids total
            MigraDocCore.DocumentObjectModel.Tables.Row totalPoidsRow = table.AddRow();
            totalPoidsRow.HeadingFormat = true;
            totalPoidsRow.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5);
            totalPoidsRow.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5);
            totalPoidsRow.Format.Font.Size = 8;
            totalPoidsRow.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center;
            totalPoidsRow.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.4);

            // Fusion des cellules de la colonne 0 à colFusionTotal - 1
            int colFusionTotal = 3 + (afficherImagePiece ? 1 : 0);
            // colFusionTotal ends up at colFixedCount − 1, the index of the Total column. The
            // label merges every column before it, and the overall weight sits in the Total column
            // itself. Example: sale tariff plus image give 3 + 1 + 1 = 5, so cell 0 merges right
            // by 4 over columns 0–4 and the total goes in column 5.
            if (printParameters.isTarifVente) colFusionTotal++;
            if (printParameters.isTarifLoc) colFusionTotal++;

            MigraDocCore.DocumentObjectModel.Tables.Cell phraseCell = totalPoidsRow.Cells[0];
            phraseCell.MergeRight = colFusionTotal - 1;
            MigraDocCore.DocumentObjectModel.Paragraph phrasePoidsTotal = phraseCell.AddParagraph(maRM.GetString("PoidsTotal"));
            phrasePoidsTotal.Style = "Normal8Red";
            phrasePoidsTotal.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
            phraseCell.Borders.Top.Width = cellBorderThickness;
            phraseCell.Borders.Bottom.Width = cellBorderThickness;
            phraseCell.Borders.Right.Width = 0;

            // Cellule poidsTotal
            MigraDocCore.DocumentObjectModel.Tables.Cell totalCell = totalPoidsRow.Cells[colFusionTotal];
            // The overall weight is copied from lb_PoidsTotal as the form shows it, not summed
            // from the rows printed above.
            MigraDocCore.DocumentObjectModel.Paragraph totalParagraph = totalCell.AddParagraph(lb_PoidsTotal.Text);
            totalParagraph.Style = "Bold8Red";
            totalParagraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
            totalCell.Borders.Top.Width = cellBorderThickness;
            totalCell.Borders.Bottom.Width = cellBorderThickness;

            // Poids totaux des structures
            for (int i = 0; i < idStructVisible.Count; i++)
            {
                // indexStruct values are used here as positions in MesStructures, so they must
                // match each structure's place in that list.
                Noemi.Metier.om_Structure s = MaListe.MesStructures[idStructVisible[i]];
                // Casting to int truncates toward zero, so a weight of 12.8 prints as 12.
                string textPoidsStructure = ((int)s.PoidsStructure).ToString();
                string textTotalStructure = ((int)s.PoidsTotalStructure).ToString();
                // Starting one past the Total column lands on colFixedCount. These are the same
                // pairs as colonnesStructures, so the band lines up with the data rows above.
                int indexCol1 = colFusionTotal + 1 + i * 2;
                int indexCol2 = indexCol1 + 1;
                // As in the data rows, totals-only mode merges the pair and shows only the
                // structure's total.
                if (printParameters.afficherUniquemetTotaux)
                {
                    // Fusion sur 2 colonnes (poids + total)
                    MigraDocCore.DocumentObjectModel.Tables.Cell cellFusion = totalPoidsRow.Cells[indexCol1];
                    cellFusion.MergeRight = 1;
                    cellFusion.Borders.Top.Width = cellBorderThickness;
                    cellFusion.Borders.Bottom.Width = cellBorderThickness;
                    cellFusion.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    // Paragraphe avec positionnement inline
                    MigraDocCore.DocumentObjectModel.Paragraph para = cellFusion.AddParagraph();
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    para.Format.Font.Size = 7;
                    para.Format.Font.Name = "Arial";
                    para.Format.KeepTogether = true;
                    // Ajout du total
                    para.AddFormattedText(textTotalStructure).Style = "normal8Blue";
                }
                else
                {
                    // Colonne Poids
                    MigraDocCore.DocumentObjectModel.Tables.Cell cellPoids = totalPoidsRow.Cells[indexCol1];
                    cellPoids.Borders.Top.Width = cellBorderThickness;
                    cellPoids.Borders.Bottom.Width = cellBorderThickness;
                    cellPoids.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    MigraDocCore.DocumentObjectModel.Paragraph paraPoids = cellPoids.AddParagraph();
                    paraPoids.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    paraPoids.Format.Font.Size = 7;
                    paraPoids.Format.Font.Name = "Arial";
                    paraPoids.Format.KeepTogether = true;
                    paraPoids.AddFormattedText(textPoidsStructure).Style = "Normal8";
                    // Colonne Total
                    MigraDocCore.DocumentObjectModel.Tables.Cell cellTotal = totalPoidsRow.Cells[indexCol2];
                    cellTotal.Borders.Top.Width = cellBorderThickness;
                    cellTotal.Borders.Bottom.Width = cellBorderThickness;
                    cellTotal.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    MigraDocCore.DocumentObjectModel.Paragraph paraTotal = cellTotal.AddParagraph();
                    paraTotal.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
                    paraTotal.Format.Font.Size = 7;
                    paraTotal.Format.Font.Name = "Arial";
                    paraTotal.Format.KeepTogether = true;
                    paraTotal.AddFormattedText(textTotalStructure).Style = "normal8Blue";
                }

            }
            // ligne 1
            MigraDocCore.DocumentObjectModel.Tables.Row blanckRow = table.AddRow();
            // A row with every border cleared ends the main table and leaves a gap before the
            // blocks added to the section after it.
            for (int j = 0; j < table.Columns.Count; j++)
                blanckRow.Cells[j].Borders.Width = 0;

            // ── Partie prix ──
            if (printParameters.isTarifVente || printParameters.isTarifLoc || printParameters.isTarifTonne)
            {
                // The price table is built on its own and added to the section after the main
                // table, so it prints below it. It appears only when sale, rental or per-tonne
                // pricing is chosen.
                MigraDocCore.DocumentObjectModel.Tables.Table prixTable = new MigraDocCore.DocumentObjectModel.Tables.Table();
                prixTable.Borders.Width = cellBorderThickness;
                prixTable.Rows.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0);

                int nbColTarifAffiches = 0;
                if (printParameters.isTarifVente) nbColTarifAffiches++;
                if (printParameters.isTarifLoc) nbColTarifAffiches++;
                if (printParameters.isTarifTonne) nbColTarifAffiches++;
                // Each chosen price kind takes a 2.5 cm label column and a 3.5 cm value column, in
                // the order sale, rental, per tonne. Even indices hold labels. Example: sale plus
                // per tonne give 4 columns, with per tonne in columns 2 and 3.
                int nbColumnsPrix = nbColTarifAffiches * 2;

                for (int i = 0; i < nbColumnsPrix; i++)
                    prixTable.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(i % 2 == 0 ? 2.5 : 3.5));

                MigraDocCore.DocumentObjectModel.Tables.Row prixRow1 = prixTable.AddRow();
                if (printParameters.isTarifVente)
                {
                    prixRow1.Cells[0].AddParagraph(maRM.GetString("VenteMaj")).Style = "Normal10Red";
                    prixRow1.Cells[0].Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromPoint(3);
                    string valVente = "";
                    // Without the discount option, the reduced sale price label is shown when it
                    // has text, falling back to lb_Vente when it is empty. With the option on,
                    // this row shows lb_Vente and the reduced price appears in its own row below.
                    if (!printParameters.isTarifRemise && lb_PrixVenteReduit.Text != "") valVente = lb_PrixVenteReduit.Text;
                    else valVente = lb_Vente.Text;
                    prixRow1.Cells[1].AddParagraph(valVente + " HT").Style = "Normal10Red";
                }
                if (printParameters.isTarifLoc)
                {
                    // The rental pair starts at column 2 when sale comes before it, otherwise at
                    // 0. The per-tonne pair adds 2 for each of sale and rental.
                    int indexColVenteEnd = printParameters.isTarifVente ? 2 : 0;
                    prixRow1.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("LocMaj")).Style = "Bold10Blue";
                    prixRow1.Cells[indexColVenteEnd].Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromPoint(3);
                    string valLoc = "";
                    if (!printParameters.isTarifRemise && lb_PrixlocReduit.Text != "") valLoc = lb_PrixlocReduit.Text;
                    else valLoc = lb_Location.Text;
                    prixRow1.Cells[indexColVenteEnd + 1].AddParagraph(valLoc + " HT").Style = "Bold10Blue";
                }
                if (printParameters.isTarifTonne)
                {
                    int indexColVenteEnd = (printParameters.isTarifVente ? 2 : 0) + (printParameters.isTarifLoc ? 2 : 0);
                    prixRow1.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("PrixTotalTonne")).Style = "Normal10Violet";
                    prixRow1.Cells[indexColVenteEnd].Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromPoint(3);
                    prixRow1.Cells[indexColVenteEnd + 1].AddParagraph(lb_PrixTonne.Text + " HT").Style = "Normal10Violet";
                }

                // Discount rows appear only with the discount option on and at least one chosen
                // price kind whose box has text. The first row adds the sale and rental discount
                // percentages, and per tonne gets none. The second row adds the reduced prices and
                // the per-tonne ratio. An empty box prints as a single space.
                if (printParameters.isTarifRemise && ((printParameters.isTarifVente && !string.IsNullOrEmpty(tb_RemiseVente.Text)) || (printParameters.isTarifLoc && !string.IsNullOrEmpty(tb_RemiseLoc.Text)) || (printParameters.isTarifTonne && !string.IsNullOrEmpty(tb_Ratio.Text))))
                {
                    MigraDocCore.DocumentObjectModel.Tables.Row prixRowRemise = prixTable.AddRow();
                    if (printParameters.isTarifVente)
                    {
                        prixRowRemise.Cells[0].AddParagraph(maRM.GetString("Remise")).Style = "Normal10Green";
                        prixRowRemise.Cells[1].AddParagraph(String.IsNullOrEmpty(tb_RemiseVente.Text) ? " " : tb_RemiseVente.Text + "%").Style = "Normal10Green";
                    }
                    if (printParameters.isTarifLoc)
                    {
                        int indexColVenteEnd = printParameters.isTarifVente ? 2 : 0;
                        prixRowRemise.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("Remise")).Style = "Normal10Green";
                        prixRowRemise.Cells[indexColVenteEnd + 1].AddParagraph(String.IsNullOrEmpty(tb_RemiseLoc.Text) ? " " : tb_RemiseLoc.Text + "%").Style = "Normal10Green";
                    }
                    MigraDocCore.DocumentObjectModel.Tables.Row prixRow2 = prixTable.AddRow();
                    if (printParameters.isTarifVente)
                    {
                        prixRow2.Cells[0].AddParagraph(maRM.GetString("VenteAbregee") + ". " + maRM.GetString("PrixRemise") + " :").Style = "Bold10Red";
                        prixRow2.Cells[1].AddParagraph(lb_PrixVenteReduit.Text + " HT").Style = "Bold10Red";
                    }
                    if (printParameters.isTarifLoc)
                    {
                        int indexColVenteEnd = printParameters.isTarifVente ? 2 : 0;
                        prixRow2.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("LocationAbregee") + ". " + maRM.GetString("PrixRemise") + " :").Style = "Bold10Blue";
                        prixRow2.Cells[indexColVenteEnd + 1].AddParagraph(lb_PrixlocReduit.Text + " HT").Style = "Bold10Blue";
                    }
                    if (printParameters.isTarifTonne)
                    {
                        int indexColVenteEnd = (printParameters.isTarifVente ? 2 : 0) + (printParameters.isTarifLoc ? 2 : 0);
                        prixRow2.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("RatioTonne")).Style = "Bold10Violet";
                        prixRow2.Cells[indexColVenteEnd + 1].AddParagraph(String.IsNullOrEmpty(tb_Ratio.Text) ? " " : tb_Ratio.Text + " € HT").Style = "Bold10Violet";
                    }
                }

                // The transport row appears when any transport box has text, whichever price kinds
                // are chosen. Each kind fills its own pair only when it is chosen, so the row can
                // print empty.
                if (!string.IsNullOrEmpty(tb_TransportLoc.Text) || !string.IsNullOrEmpty(tb_TransportVente.Text) || !string.IsNullOrEmpty(tb_TransportPrixTonne.Text))
                {
                    MigraDocCore.DocumentObjectModel.Tables.Row prixRow3 = prixTable.AddRow();
                    if (printParameters.isTarifVente)
                    {
                        prixRow3.Cells[0].AddParagraph(maRM.GetString("Transport")).Style = "Normal10";
                        prixRow3.Cells[1].AddParagraph(String.IsNullOrEmpty(tb_TransportVente.Text) ? " " : tb_TransportVente.Text + " € HT").Style = "Normal10";
                    }
                    if (printParameters.isTarifLoc)
                    {
                        int indexColVenteEnd = printParameters.isTarifVente ? 2 : 0;
                        prixRow3.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("Transport")).Style = "Normal10";
                        prixRow3.Cells[indexColVenteEnd + 1].AddParagraph(String.IsNullOrEmpty(tb_TransportLoc.Text) ? " " : tb_TransportLoc.Text + " € HT").Style = "Normal10";
                    }
                    if (printParameters.isTarifTonne)
                    {
                        int indexColVenteEnd = (printParameters.isTarifVente ? 2 : 0) + (printParameters.isTarifLoc ? 2 : 0);
                        prixRow3.Cells[indexColVenteEnd].AddParagraph(maRM.GetString("Transport")).Style = "Normal10";
                        prixRow3.Cells[indexColVenteEnd + 1].AddParagraph(String.IsNullOrEmpty(tb_TransportPrixTonne.Text) ? " " : tb_TransportPrixTonne.Text + " € HT").Style = "Normal10";
                    }
                }
                section.Add(prixTable);
            }

            // ── Bloc Info Poutrelle ──
            if (printParameters.afficherInfoPoutrelle)
            {
                // Optional blocks follow the price table in this order: beam info when requested,
                // then observations when the box has text.
                MigraDocCore.DocumentObjectModel.Tables.Table infoTable = BuildTableInfoPoutrelle(cellBorderThickness);
                section.Add(infoTable);
            }

            // ── Bloc Observations ──
            if (!string.IsNullOrEmpty(tb_Observations.Text))
            {
                // The observation block receives tableWidth, the same width the main table was
                // scaled to.
                MigraDocCore.DocumentObjectModel.Tables.Table obsTable = BuildTableObservations(tb_Observations.Text, tableWidth);
                section.Add(obsTable);
            }

            // ── Footer ──
            HeaderFooter footer = section.Footers.Primary;
            // The footer is a borderless, zero-padded table in the section's primary footer, so it
            // repeats on every page. It shows the version on the left, page numbering in the
            // middle and the author on the right.
            MigraDocCore.DocumentObjectModel.Tables.Table footerTable = new MigraDocCore.DocumentObjectModel.Tables.Table();
            footerTable.Borders.Width = 0;
            footerTable.Format.Font.Size = 7;
            footerTable.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(0);
            footerTable.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(0);
            footerTable.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(0);
            footerTable.RightPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(0);
            MigraDocCore.DocumentObjectModel.Unit totalWidth = MigraDocCore.DocumentObjectModel.Unit.FromPoint(tableWidth);
            // Three equal thirds of tableWidth. Dividing a Unit keeps the value in points.
            footerTable.AddColumn(totalWidth / 3);
            footerTable.AddColumn(totalWidth / 3);
            footerTable.AddColumn(totalWidth / 3);
            MigraDocCore.DocumentObjectModel.Tables.Row footerRow = footerTable.AddRow();
            footerRow.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center;
            MigraDocCore.DocumentObjectModel.Paragraph footerParagraph = footerRow.Cells[0].AddParagraph();
            footerParagraph.AddText("Noemi " + Constante.noemiVersion.Version3D);
            footerParagraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left;
            MigraDocCore.DocumentObjectModel.Paragraph footerParagraph2 = footerRow.Cells[1].AddParagraph();
            footerParagraph2.AddText("Page ");
            // The page and page-count fields are filled in during rendering, giving text such as
            // "Page 2 / 5".
            footerParagraph2.AddPageField();
            footerParagraph2.AddText(" / ");
            footerParagraph2.AddNumPagesField();
            footerParagraph2.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center;
            // The author cell stays empty when the box is blank or holds only whitespace.
            if (!string.IsNullOrWhiteSpace(tb_Auteur.Text))
            {
                MigraDocCore.DocumentObjectModel.Paragraph footerParagraphAuteur = footerRow.Cells[2].AddParagraph();
                footerParagraphAuteur.AddText("Auteur : " + tb_Auteur.Text);
                footerParagraphAuteur.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right;
            }
            footer.Add(footerTable);

            // Suppression bordures verticales structures
            SupprimerBorduresVerticalesStructures(table, nbColonnes, idStructVisible.Count, 0, table.Rows.Count - 1);

            // The border pass above must run once every row exists, because its row range reaches
            // the final spacer row. Rendering then lays out the pages, and Save writes the PDF to
            // path.
            pdfRenderer.RenderDocument();
            pdfRenderer.PdfDocument.Save(path);
        }
    }
}
