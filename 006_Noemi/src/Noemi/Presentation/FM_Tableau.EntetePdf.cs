/*
 * Builds the seven heading rows of a MigraDoc table for a PDF listing, filling them from the
 * form's text boxes, the dgv_Plans grid and the structures in MaListe. The fixed columns come
 * first: up to two vertical price banners, a client/site information block and a three-column logo
 * block, with the Ref, weight and detail-label cells on the last row. After them come two columns
 * for each structure index in nbStruct. Every column index is worked out from the printParameters
 * flags. New rows are addressed from index 0, so the table is expected to have no rows yet and at
 * least nbCol + 2 × nbStruct.Count columns. Step 9 writes the detail labels, and step 10 reads
 * them back to build each structure's matching values, so step 9 must run first.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{

    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Adds the seven heading rows to table and fills them. nbStruct holds indexes into
        /// MaListe.MesStructures, and each index gets two columns. bordTable sets the table border
        /// width. columnWidths is passed only to the logo image helper. The tariff, discount and
        /// part-image flags in printParameters decide which fixed columns exist and where every
        /// later cell goes.
        /// </summary>
        public void BuildHeaderTable(
    MigraDocCore.DocumentObjectModel.Section section,
    MigraDocCore.DocumentObjectModel.Tables.Table table,
    List<int> nbStruct,
    SavePrintParameters printParameters,
    string datePrix,
    ResourceManager maRM,
    float bordTable, List<Unit> columnWidths)
        {
            // 1) Colonnes fixes
            bool afficherImagePiece = printParameters.afficherImagePiece;
            // The fixed columns are one info column plus three logo columns (the 4), one more when
            // the part image is shown, and one per price banner. For example, with the image and
            // both tariffs: 4 + 1 + 1 + 1 = 7, so structure columns start at index 7.
            int nbCol = 4 + (afficherImagePiece ? 1 : 0);
            if (printParameters.isTarifLoc) nbCol++;
            if (printParameters.isTarifVente) nbCol++;

            // 2) Colonnes dynamiques
            int nbColStructures = nbStruct.Count * 2;

            // 3) Bordures/police
            table.Borders.Width = bordTable;
            // Sets the table-wide default font size. Most paragraphs added below set their own
            // size or style, which overrides it.
            table.Format.Font.Size = 8;
            table.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.2);

            // ─────────────────────────────────────────────────
            // 4) Lignes fixes
            // ─────────────────────────────────────────────────
            const int nbRow = 7; // on retient "NbRow pour structures"
            string strContenu;

            // Row 6 holds the Ref, weight and detail-label cells and each structure's detail
            // values. Rows 0–5 hold the information and logo blocks and the per-structure heading
            // values.
            for (int i = 0; i < nbRow; i++)
            {
                table.AddRow();
                table.Rows[i].HeadingFormat = true; // pour répéter l’entête sur chaque page
            }
            // Rows 0–5 grow with their content. Rows 1 to 4 are switched to an AtLeast rule
            // further down, and row 6 keeps the library default.
            table.Rows[0].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
            table.Rows[1].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
            table.Rows[2].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
            table.Rows[3].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
            table.Rows[4].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
            table.Rows[5].HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;

            // ─────────────────────────────────────────────────
            // 5) Mise en forme des lignes 0 à 5
            // ─────────────────────────────────────────────────
            int j;
            Table entreprise = table;
            // Clears the padding of rows 0–5 and tightens the spacing of paragraphs that are
            // direct children of their cells. Only paragraphs already in those cells at this point
            // are touched. Paragraphs added later carry whatever format is set when they are
            // created.
            for (j = 0; j <= 5; j++)
            {
                Row rowE = entreprise.Rows[j];
                rowE.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);      // espace haut
                rowE.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);
                rowE.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto;
                foreach (var cell in rowE.Cells.OfType<Cell>())
                {

                    foreach (var para in cell.Elements.OfType<Paragraph>())                    // uniquement les <paragraph> directs
                    {
                        para.Format.SpaceBefore = 0;
                        para.Format.SpaceAfter = 0;
                        para.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(7.0);
                        para.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Single;
                        para.Format.Font.Size = 6.5;
                    }
                }
            }

            // ─────────────────────────────────────────────────
            // 6) Corrections de hauteur & de fontes (Row 2..4)
            // ─────────────────────────────────────────────────
            for (int i = 2; i <= 4; i++)
            {
                // Rows 2–4 get a 0.32 cm minimum height, so the short nbr/H/L lines stay compact
                // but still expand when text wraps.
                Row row = table.Rows[i];
                row.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.AtLeast;
                row.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.32);
                row.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);      // espace haut
                row.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);   // espace bas
                foreach (Cell cell in row.Cells)
                {
                    foreach (var para in cell.Elements.OfType<Paragraph>())
                    {
                        // With AtLeast and 6 pt, larger text raises the line pitch instead of
                        // being squeezed into it.
                        para.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.AtLeast;
                        para.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6.0);
                    }
                }
            }
            // On interdit l'indentation de paragraphe au niveau du Row
            table.Rows.LeftIndent = 0;
            // Marges internes des lignes
            foreach (Row rowI in table.Rows)
            {
                // This pass runs after steps 5 and 6, so it replaces their zero row padding with
                // 1.5 mm on all seven rows. Row 1 is set back to zero padding inside the structure
                // loop.
                rowI.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(1.5);      // espace haut
                rowI.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(1.5);   // espace bas

                foreach (Cell cell in rowI.Cells)
                {
                    foreach (var para in cell.Elements.OfType<Paragraph>())
                    {
                        // The inner left and right margins are set as paragraph indents. As in
                        // step 5, only paragraphs already present are affected.
                        para.Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(1.5);   // marge interne gauche
                        para.Format.RightIndent = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(1.5);   // marge interne droite
                    }
                }
            }
            // ─────────────────────────────────────────────────
            // 7) Bandeaux “Tarif Vente” / “Tarif Location” (v2 : nouvelle harmonisation)
            // ─────────────────────────────────────────────────
            if (printParameters.isTarifVente)
            {
                string remVenteStr = "";
                // float.TryParse uses the current culture; text that is not a number is treated as
                // no discount, so no discount line is printed.
                if (tb_RemiseVente.Text != ""
                    && float.TryParse(tb_RemiseVente.Text, out float remiseSaisieVente) && remiseSaisieVente > 0
                    && printParameters.isTarifRemise)
                {
                    // The discount is printed from the text box exactly as typed, not from the
                    // parsed number. For example, '12,5' gives 'Remise de 12,5%'.
                    remVenteStr = $"Remise de {tb_RemiseVente.Text}%";
                }

                // v2 : Row 0, col 0, MergeDown=6, texte vertical sur 1.5 cm
                Cell rowHead = table.Rows[0].Cells[0];
                // MergeDown = 6 spans rows 0 to 6, so column 0 becomes one tall banner for the
                // whole heading. No later step writes into column 0 while this banner exists.
                rowHead.MergeDown = 6;
                rowHead.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center;

                // The label goes into a text frame with Upward orientation, so it reads bottom to
                // top. The frame is 1.5 cm wide and 6 cm high.
                var frame = rowHead.AddTextFrame();
                frame.Orientation = MigraDocCore.DocumentObjectModel.Shapes.TextOrientation.Upward;
                frame.Width = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1.5);
                frame.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(6.0);
                // This frame is placed relative to the page horizontally and to the margin
                // vertically, centred on both axes, with no inner margins.
                frame.RelativeHorizontal = MigraDocCore.DocumentObjectModel.Shapes.RelativeHorizontal.Page;
                frame.Left = MigraDocCore.DocumentObjectModel.Shapes.ShapePosition.Center;
                frame.RelativeVertical = MigraDocCore.DocumentObjectModel.Shapes.RelativeVertical.Margin;
                frame.Top = MigraDocCore.DocumentObjectModel.Shapes.ShapePosition.Center;
                frame.MarginLeft = 0;
                frame.MarginRight = 0;
                frame.MarginTop = 0;
                frame.MarginBottom = 0;

                // First line: the TarifVente resource text and the form's datePrix. Second line:
                // the discount text, which is empty when no discount applies.
                Paragraph paraHead = frame.AddParagraph(
                    maRM.GetString("TarifVente") + " " + this.datePrix + "\n" + remVenteStr
                );
                paraHead.Format.Alignment = ParagraphAlignment.Center;
                paraHead.Format.Font.Size = 7;
                paraHead.Format.Font.Bold = true;
            }

            if (printParameters.isTarifLoc)
            {
                string remLocStr = "";
                // Uses the same discount rule as the sale banner, reading tb_RemiseLoc instead.
                // The entry must be non-empty, parse to a number above zero, and isTarifRemise
                // must be set.
                if (tb_RemiseLoc.Text != ""
                    && float.TryParse(tb_RemiseLoc.Text, out float remiseSaisieLoc) && remiseSaisieLoc > 0
                    && printParameters.isTarifRemise)
                {
                    remLocStr = $"Remise de {tb_RemiseLoc.Text}%";
                }

                // The rental banner goes right after the sale banner: column 1 when both tariffs
                // are shown, otherwise column 0.
                int locIndex = 0;
                if (printParameters.isTarifVente)
                    locIndex++;

                // v2 : Row 0, colonne après le bandeau vente
                Cell rowHead = table.Rows[0].Cells[locIndex];
                // Like the sale banner, it spans rows 0–6, so this whole column is the rental
                // banner.
                rowHead.MergeDown = 6;
                rowHead.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center;

                var frame = rowHead.AddTextFrame();
                frame.Orientation = MigraDocCore.DocumentObjectModel.Shapes.TextOrientation.Upward;
                frame.Width = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1.5);
                frame.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(6.0);
                // Unlike the sale frame, no RelativeHorizontal or RelativeVertical is set here, so
                // those stay at the library defaults, and Left is set to Left rather than Center.
                frame.Left = MigraDocCore.DocumentObjectModel.Shapes.ShapePosition.Left;
                frame.Top = MigraDocCore.DocumentObjectModel.Shapes.ShapePosition.Center;
                frame.MarginLeft = 0;
                frame.MarginRight = 0;
                frame.MarginTop = 0;
                frame.MarginBottom = 0;

                Paragraph paraHead = frame.AddParagraph(
                    maRM.GetString("TarifLoc") + " " + this.datePrix + "\n" + remLocStr
                );
                paraHead.Format.Alignment = ParagraphAlignment.Center;
                paraHead.Format.Font.Size = 7;
                paraHead.Format.Font.Bold = true;
            }

            // ─────────────────────────────────────────────────
            // 8) Cellule "Entreprise, Chantier, ..."
            // ─────────────────────────────────────────────────
            {
                strContenu = "";
                // Builds eight 'label : value' lines joined by \n. Labels come from the resource
                // manager and values straight from the form controls. The weight line has no
                // trailing newline, so Split yields exactly eight entries.
                strContenu += maRM.GetString("Entreprise") + " : " + tb_client.Text + "\n";
                strContenu += maRM.GetString("Chantier") + " : " + tb_Chantier.Text + "\n";
                strContenu += maRM.GetString("Affaire") + " : " + tb_Dossier.Text + "\n";
                strContenu += maRM.GetString("Description") + " : " + tb_Ouvrage.Text + "\n";
                strContenu += maRM.GetString("PlanC") + " : " + tb_Plan.Text + "\n";
                strContenu += maRM.GetString("DateListe") + " : " + dtp_Date.Text + "\n";
                strContenu += maRM.GetString("DateDeLivraison") + " : " + tb_DatePrevueLivraison.Text + "\n";
                strContenu += maRM.GetString("PoidsTotal") + " : " + lb_PoidsTotal.Text;

                // The info block starts right after the price banners. Its column T equals the
                // number of tariffs shown: 2, 1 or 0.
                int explainIndex = 2;
                if (!printParameters.isTarifVente) explainIndex--;
                if (!printParameters.isTarifLoc) explainIndex--;

                // v2 : PAS DE LARGE /HAUTEUR
                Cell cellInfo = table.Rows[0].Cells[explainIndex];
                // MergeDown = 5 covers rows 0–5, which leaves row 6 of these columns for the
                // product logo in step 11. When the part image is shown, the block also spans one
                // more column to the right.
                cellInfo.MergeDown = 5;
                cellInfo.MergeRight = printParameters.afficherImagePiece ? 1 : 0;
                // Each line becomes its own paragraph so it can be styled on its own. Blank lines
                // are dropped.
                var lines = strContenu.Split(new[] { '\n' });
                foreach (string line in lines)
                {
                    if (!string.IsNullOrWhiteSpace(line))  // Ne pas ajouter de paragraphes vides
                    {
                        Paragraph para = cellInfo.AddParagraph();
                        para.Format.Font.Size = 8;
                        para.Format.Alignment = ParagraphAlignment.Left;
                        para.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Single;
                        para.Format.KeepTogether = false;
                        para.Format.KeepWithNext = false;

                        // The line equal to the last entry, which is the total weight, gets the
                        // Bold8Red style on top of bold. Every other line is plain bold.
                        if (line == lines[lines.Length - 1])
                            para.AddFormattedText(line, TextFormat.Bold).Style = "Bold8Red";
                        else
                            para.AddFormattedText(line, TextFormat.Bold);
                    }
                }
                // The logo block is built only when a file exists at Constante.logoPath. Otherwise
                // its columns on rows 0–5 get no content from this method.
                if (File.Exists(Constante.logoPath))
                {
                    // The logo column is T + 1 + (image ? 1 : 0), just past the info block. For
                    // example, with both tariffs and the image: 3 + 1 = 4, so the logo covers
                    // columns 4–6, which are the last fixed columns when nbCol is 7.
                    explainIndex = 3;
                    if (printParameters.afficherImagePiece)
                        explainIndex++;
                    if (!printParameters.isTarifVente)
                        explainIndex--;
                    if (!printParameters.isTarifLoc)
                        explainIndex--;

                    // The merged block is three columns wide (MergeRight = 2) and six rows high
                    // (rows 0–5), centred vertically.
                    Cell cellLogo = table.Rows[0].Cells[explainIndex];
                    cellLogo.MergeRight = 2;
                    cellLogo.MergeDown = 5;
                    cellLogo.VerticalAlignment = VerticalAlignment.Center;
                    cellLogo.Elements.Clear(); // enlève PlaceolderParagraph
                    // Passes the same origin and span as the merge above, together with the column
                    // widths, so the helper can size the image to the merged area. The padding is
                    // given in millimetres; the minimum and fallback heights are in centimetres.
                    PlaceImageFittedInMergedCell(
                    table,
                    columnWidths,
                    startRow: 0,
                    startCol: explainIndex,
                    mergeRight: 2,
                    mergeDown: 5,
                    imgPath: Constante.logoPath,
                    paddingMm: 1.5,     // marge
                    minHeightCm: 2.0,  // hauteur mini du logo en cm
                    fallbackHeightCm: 5.0
                );
                }
            }


            // ─────────────────────────────────────────────────
            // 9) Ref / Poids / valeurs des plans sur la dernière ligne
            // ─────────────────────────────────────────────────
            int locationOfCrab;
            // locationOfCrab = T + 2 + image is the weight column on row 6. Ref sits one column to
            // its left and the detail labels one to its right, so all three fall under the logo
            // block's columns. For example, with T = 2 and the image: Ref at 4, weight at 5,
            // labels at 6.
            locationOfCrab = 4;
            if (printParameters.afficherImagePiece)
                locationOfCrab++;
            if (!printParameters.isTarifVente)
                locationOfCrab--;
            if (!printParameters.isTarifLoc)
                locationOfCrab--;

            Cell cellRef = table.Rows[nbRow - 1].Cells[locationOfCrab - 1];
            cellRef.VerticalAlignment = VerticalAlignment.Center;
            Paragraph paraRef = cellRef.AddParagraph("Ref - C");
            paraRef.Format.Alignment = ParagraphAlignment.Center;
            paraRef.Style = "Normal8";

            Cell cellPoids = table.Rows[nbRow - 1].Cells[locationOfCrab];
            cellPoids.VerticalAlignment = VerticalAlignment.Center;
            Paragraph paraPoids = cellPoids.AddParagraph(maRM.GetString("Poids"));
            paraPoids.Format.Alignment = ParagraphAlignment.Center;
            paraPoids.Style = "Normal8";

            // The label lines written into this cell are read back for every structure in step 10,
            // so this cell must be filled before that loop.
            Cell cellValeurs = table.Rows[nbRow - 1].Cells[locationOfCrab + 1];
            cellValeurs.VerticalAlignment = VerticalAlignment.Top;

            Paragraph paraValeurs = cellValeurs.AddParagraph();
            paraValeurs.Format.Font.Size = 5.5;
            paraValeurs.Format.Font.Italic = true;
            paraValeurs.Format.SpaceAfter = 0;
            // A fixed pitch of exactly 7.5 pt, also used by each structure's row-6 cell, keeps
            // every label level with its value in the structure columns.
            paraValeurs.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Exactly;
            paraValeurs.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(7.5);

            // Counts the lines written, so the bold/plain alternation follows each line's overall
            // position, including the optional first line.
            int compteurLigne = 0;
            // Grid row 4 is used only if it exists and its header tag equals the NumAffaire
            // resource string. Its header text then becomes the first line, in bold.
            if (dgv_Plans.Rows.Count > 4)
            {
                if (dgv_Plans.Rows[4].HeaderCell.Tag?.ToString() == maRM.GetString("NumAffaire"))
                {
                    var cellValue = dgv_Plans.Rows[4].HeaderCell.Value?.ToString() ?? "";
                    paraValeurs.AddFormattedText(cellValue, TextFormat.Bold);
                    paraValeurs.AddLineBreak();
                    compteurLigne++;
                }
            }
            bool nothing = false;
            // Every grid row from index 5 onward adds one line from its header text, except rows
            // whose header tag is one of the five dimension tags listed below. Each line is
            // followed by a line break.
            for (int i = 5; i < dgv_Plans.Rows.Count; i++) // Start from row 5 to exclude "NumAffaire" and all length/height details
            {
                string tag = dgv_Plans.Rows[i].HeaderCell.Tag?.ToString();
                if (tag == "LongLarg" || tag == "Tourechaf Hauteur" || tag == "Talsavik Hauteur" || tag == "ElibHexa Hauteur" || tag == "Circulaire Diametre") continue;

                // A null header value prints as an empty line. When the NumAffaire line came
                // first, compteurLigne is 1, so the first grid line is plain; otherwise it is
                // bold.
                var cellValue = dgv_Plans.Rows[i].HeaderCell.Value?.ToString() ?? "";

                // Format every second line in bold
                if (compteurLigne % 2 == 0) paraValeurs.AddFormattedText(cellValue, TextFormat.Bold);
                else paraValeurs.AddText(cellValue);

                paraValeurs.AddLineBreak();
                compteurLigne++;
            }

            // ─────────────────────────────────────────────────
            // 10) Colonnes pour chaque Structure
            // ─────────────────────────────────────────────────
            for (int i = 0; i < nbStruct.Count; i++)
            {
                // Each structure takes two adjacent columns starting at nbCol. For example, with
                // nbCol 7, the entry at i = 2 uses columns 11 and 12.
                int colIndex = nbCol + (i * 2);

                // Récup d’infos
                om_Structure myStruct = MaListe.MesStructures[nbStruct[i]];
                // The same structure index serves three purposes: it picks the structure from
                // MaListe.MesStructures, it is passed plus one to ToolBox.incrementLetter for the
                // column title, and it selects the dgv_Plans column read for the plan text below.
                string strTitreStructure = Noemi.Utilitaires.ToolBox.incrementLetter(nbStruct[i] + 1);
                string desiStructure = myStruct.NomMateriel;

                // strValeur1–3 feed the standard H, L and l rows, and strValeur4 feeds the
                // diameter row. strInfo1–3 hold label/value pairs for rows 3–5. strInfo4 holds a
                // height and a GC suffix.
                string strValeur1 = "";
                string strValeur2 = "";
                string strValeur3 = "";
                string strValeur4 = "";

                // Variables pour afficher "Ht Mini : x m / Ht Maxi : y m" etc.
                string[] strInfo1 = new string[2] { "", "" };
                string[] strInfo2 = new string[2] { "", "" };
                string[] strInfo3 = new string[2] { "", "" };
                // Hauteur / forme GC
                string[] strInfo4 = new string[2] { "", "" };

                // The first matching type test wins. For this type and the next two, strInfo4 gets
                // the floor height and ' GC ei' or ' GC e', chosen from a GC flag (isGC_Int here,
                // structure.isGCInt for the other two). Both stay empty when the structure is not
                // loaded.
                if (myStruct is om_Alsazo)
                {
                    om_Alsazo crab = myStruct as om_Alsazo;
                    // When not loaded, strValeur1 stays empty. That sends this structure to the
                    // 'base' layout further down instead of the standard one.
                    strValeur1 = crab.loaded ? crab.HauteurPlancher.ToString() : "";
                    strInfo4[0] = strValeur1;
                    string forme = crab.loaded ? (crab.isGC_Int ? " GC ei" : " GC e") : "";
                    strInfo4[1] = forme;
                    // Length and width are always filled and given ' m', whether or not the
                    // structure is loaded.
                    strValeur2 = crab.LongueurStructureStr + " m";
                    strValeur3 = crab.LargeurStructureStr + " m";
                }
                else if (myStruct is om_Volume)
                {
                    om_Volume vol = myStruct as om_Volume;
                    strValeur1 = vol.loaded ? vol.HauteurPlancher.ToString() : "";
                    strInfo4[0] = strValeur1;
                    string forme = vol.loaded ? (vol.structure.isGCInt ? " GC ei" : " GC e") : "";
                    strInfo4[1] = forme;
                    strValeur2 = vol.LongueurStructureStr + " m";
                    strValeur3 = vol.LargeurStructureStr + " m";
                }
                else if (myStruct is om_AlsazoV2)
                {
                    om_AlsazoV2 crabV2 = myStruct as om_AlsazoV2;
                    strValeur1 = crabV2.loaded ? crabV2.HauteurPlancher.ToString() : "";
                    strInfo4[0] = strValeur1;
                    string forme = crabV2.loaded ? (crabV2.structure.isGCInt ? " GC ei" : " GC e") : "";
                    strInfo4[1] = forme;
                    strValeur2 = crabV2.LongueurStructureStr + " m";
                    strValeur3 = crabV2.LargeurStructureStr + " m";
                }
                else if (myStruct is om_Helicrab)
                {
                    // This type sets only height, length and width. strInfo4 stays empty, so row 3
                    // shows 'H : ' followed by the height.
                    om_Helicrab helicrab = myStruct as om_Helicrab;
                    strValeur1 = helicrab.loaded ? helicrab.HauteurPlancher.ToString() : "";
                    strValeur2 = helicrab.LongueurStructureStr + " m";
                    strValeur3 = helicrab.LargeurStructureStr + " m";
                }
                else if (myStruct is om_BelrirelVolume)
                {
                    om_BelrirelVolume belrirelVol = myStruct as om_BelrirelVolume;
                    strValeur1 = belrirelVol.loaded ? belrirelVol.HauteurPlancher.ToString() : "";
                    strValeur2 = belrirelVol.LongueurStructureStr + " m";
                    strValeur3 = belrirelVol.LargeurStructureStr + " m";
                }
                else if (myStruct is om_Facadier)
                {
                    om_Facadier facad = myStruct as om_Facadier;
                    strValeur1 = facad.loaded ? facad.HauteurPlancher.ToString() : "";
                    strValeur2 = facad.LongueurStructureStr + " m";
                    strValeur3 = facad.LargeurStructureStr + " m";
                }
                else if (myStruct is om_Circulaire)
                {
                    om_Circulaire circ = myStruct as om_Circulaire;
                    strValeur1 = circ.loaded ? circ.HauteurPlancher.ToString() : "";
                    // The diameter is filled only when the structure is loaded. Circular
                    // structures use their own layout whatever is filled here.
                    strValeur4 = circ.loaded ? circ.diametreImplentation.ToString() + " m" : "";
                }
                else if (myStruct is om_Tourechaf)
                {
                    om_Tourechaf trch = myStruct as om_Tourechaf;
                    // For this type and the next three, strInfo1[1] and strInfo2[1] always end in
                    // ' m', so they are never empty and these structures always get the subType3
                    // layout.
                    strInfo1[0] = "Ht Mini : ";
                    strInfo1[1] = trch.hauteurMini.ToString() + " m";
                    strInfo2[0] = "Ht Maxi : ";
                    strInfo2[1] = trch.hauteurMaxi.ToString() + " m";
                    // getStrLongLarg returns one combined length/width text with no separate
                    // value. That is why row 5's two cells are merged for this type.
                    strInfo3[0] = trch.getStrLongLarg();
                    strInfo3[1] = "";
                }
                else if (myStruct is om_TaldaNor)
                {
                    om_TaldaNor tec = myStruct as om_TaldaNor;
                    // TaldaNor fills row 5 with a separate 'l : ' label and width value, which
                    // stay in two cells.
                    strInfo1[0] = "H FdF : ";
                    strInfo1[1] = tec.HauteurFFourche.ToString() + " m";
                    strInfo2[0] = "L : ";
                    strInfo2[1] = tec.LongueurStructureStr + " m";
                    strInfo3[0] = "l : ";
                    strInfo3[1] = tec.LargeurStructureStr + " m";
                }
                else if (myStruct is om_Talsavik)
                {
                    om_Talsavik escal = myStruct as om_Talsavik;
                    strInfo1[0] = "Ht Mini : ";
                    strInfo1[1] = escal.hauteurMini.ToString() + " m";
                    strInfo2[0] = "Ht Maxi : ";
                    strInfo2[1] = escal.hauteurMaxi.ToString() + " m";
                    strInfo3[0] = escal.getStrLongLarg();
                    strInfo3[1] = "";
                }
                else if (myStruct is om_TalsavikHexa)
                {
                    om_TalsavikHexa escalHexa = myStruct as om_TalsavikHexa;
                    strInfo1[0] = "Ht Mini : ";
                    strInfo1[1] = escalHexa.HauteurMin.ToString() + " m";
                    strInfo2[0] = "Ht Maxi : ";
                    strInfo2[1] = escalHexa.HauteurMax.ToString() + " m";
                    strInfo3[0] = escalHexa.getStrLongLarg();
                    strInfo3[1] = "";
                }

                // Récup txt de cellValeurs
                string txtValeurs = "";
                // Rebuilds the label lines from the row-6 detail cell written in step 9. Each
                // inline element appends its text and then \n, so line breaks produce blank
                // entries that the filter below removes. The cell does not change inside this
                // loop, so every structure gets the same list.
                foreach (DocumentObject dobj in cellValeurs.Elements)
                {
                    if (dobj is Paragraph p)
                    {
                        foreach (DocumentObject dobjInner in p.Elements)
                        {
                            if (dobjInner is Text t)
                            {
                                txtValeurs += t.Content;
                            }
                            else if (dobjInner is FormattedText ft)
                            {
                                // Si le texte inclut du gras, italique, etc., 
                                // vous pouvez parcourir ft.Elements pour récupérer le contenu
                                foreach (DocumentObject dobjText in ft.Elements)
                                {
                                    if (dobjText is Text txt)
                                    {
                                        // Only Text children of a FormattedText are collected. Any
                                        // other child adds nothing.
                                        txtValeurs += txt.Content; // Ajoute le texte au résultat final
                                    }
                                }
                            }
                            txtValeurs += "\n";  // Un retour à la ligne après chaque élément
                        }
                    }
                }

                // Split en lignes
                var lignes = txtValeurs
                             .Split(new[] { '\n' })
                             .Where(l => !string.IsNullOrWhiteSpace(l))
                             .ToList();

                // nothing is true when the detail cell holds no non-blank label. It gets the same
                // value on every pass and stays false when nbStruct is empty. Step 11 uses it to
                // pick the logo size.
                nothing = lignes.Count == 0;


                strContenu = "";
                // For each label, appends this structure's value when the label contains one of
                // the keywords checked for its type, and nothing otherwise. A \n goes between
                // entries either way, so the k-th segment of strContenu stays in step with the
                // k-th label.
                for (int k = 0; k < lignes.Count; k++)
                {
                    string ligne = lignes[k];
                    if (!string.IsNullOrWhiteSpace(ligne))
                    {
                        // Facadier: 'Longueur' gets LongueurStructure and 'Nb. maille' gets
                        // nbMaille.
                        if (myStruct is om_Facadier facad)
                        {
                            if (ligne.Contains("Longueur"))
                                strContenu += facad.LongueurStructure.ToString();
                            else if (ligne.Contains("Nb. maille"))
                                strContenu += facad.nbMaille.ToString();
                        }
                        else if (myStruct is om_Tourechaf trch)
                        {
                            // Example: LongueurStructure 2.5, nbPieds 1, Longueur2 1.5 and
                            // LargeurStructure 1 give '2.5 + 1.5 / 1 m', with the decimal
                            // separator from the current culture. The level count prints
                            // nbNiveauCadre + 1. Pieds, clavetage and fourche text come from fixed
                            // arrays via GetValue, which throws IndexOutOfRangeException unless
                            // nbPieds and tailleClavetage are 0–2 and TypeFourche is 0–3.
                            if (ligne.Contains("Ht. Mini/Maxi"))
                                strContenu += trch.LongueurStructure.ToString() + (trch.nbPieds > 0 ? " + " + trch.Longueur2.ToString() : "") + " / " + trch.LargeurStructure + " m";
                            else if (ligne.Contains("Nb. Niveau"))
                                strContenu += (trch.nbNiveauCadre + 1).ToString();
                            else if (ligne.Contains("Nb. Pieds"))
                                strContenu += (new string[] { "4", "6", "8" }).GetValue(trch.nbPieds);
                            else if (ligne.Contains("Clavetage"))
                                strContenu += (new string[] { "sans", "1 m 00", "1 m 50" }).GetValue(trch.tailleClavetage);
                            else if (ligne.Contains("Fourche"))
                                strContenu += (new string[] { "à vérin", "4 entrées", "TOEC 2 entrées", "triple" }).GetValue(trch.TypeFourche);

                        }
                        else if (myStruct is om_TaldaNor tec)
                        {
                            // With isNiv50 set, ',5' is appended to the level count; for example,
                            // nbNiv 3 gives '3,5'. The 'Ht. Mini/Maxi' entry gives a value such as
                            // '2m/4m'.
                            if (ligne.Contains("Nb. Niveau"))
                            {
                                if (tec.isNiv50)
                                    strContenu += tec.nbNiv.ToString() + ",5";
                                else
                                    strContenu += tec.nbNiv.ToString();
                            }
                            else if (ligne.Contains("Ht. Mini/Maxi"))
                                strContenu += (tec.HauteurMin.ToString() + "m/" + tec.HauteurMax.ToString() + "m").ToString();
                        }
                        else if (myStruct is om_Talsavik escal)
                        {
                            // Talsavik: 'Nb. Niveau' gets nbNiveauModule and 'Face' gets
                            // getStrFace.
                            if (ligne.Contains("Nb. Niveau"))
                                strContenu += escal.nbNiveauModule;
                            else if (ligne.Contains("Face"))
                                strContenu += escal.getStrFace;
                        }
                        else if (myStruct is om_TalsavikHexa escalHexa)
                        {
                            // For TalsavikHexa only 'Nb. Kit' is filled. Every other label gets an
                            // empty segment.
                            if (ligne.Contains("Nb. Kit"))
                                strContenu += escalHexa.nbKitStr;
                        }

                        if (k < lignes.Count - 1)
                            strContenu += "\n";
                    }
                }

                // Formatage rows 0 à 6
                for (int r = 0; r <= 6; r++)
                {
                    // Both columns of this structure get the italic6 style and centring on all
                    // seven rows before any content is added.
                    Cell cellI = table.Rows[r].Cells[colIndex];
                    cellI.Style = "italic6";
                    cellI.Format.Alignment = ParagraphAlignment.Center;
                    cellI.VerticalAlignment = VerticalAlignment.Center;

                    Cell cellI2 = table.Rows[r].Cells[colIndex + 1];
                    cellI2.Style = "italic6";
                    cellI2.Format.Alignment = ParagraphAlignment.Center;
                    cellI2.VerticalAlignment = VerticalAlignment.Center;
                }

                // 2 x 2 => row0 "N.X"; row1 "Modèle"
                table.Rows[0].Cells[colIndex].MergeRight = 1;
                Cell cellLetter = table.Rows[0].Cells[colIndex];
                cellLetter.VerticalAlignment = VerticalAlignment.Center;
                 // Reads dgv_Plans row 0 in this structure's column as an optional plan text,
                 // trimmed. The chain gives null when the cell or its value is null, and then only
                 // the title is shown.
                 var plan = dgv_Plans.Rows[0].Cells[nbStruct[i]]?.Value?.ToString()?.Trim();
                if (!string.IsNullOrEmpty(plan))
                {
                    Paragraph p = cellLetter.AddParagraph();
                    p.Format.Font.Size = 6.5;
                    p.Format.Font.Bold = true;
                    p.Format.SpaceAfter = 0;
                    p.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Single;
                    p.Format.Alignment = ParagraphAlignment.Center;
                    p.Format.Font.Name = "Arial"; 
                    // The title and the plan go on two lines of a single bold 6.5 pt paragraph.
                    p.AddFormattedText(strTitreStructure + "\n" + plan);
                }
                else
                {
                    Paragraph paraTitre = cellLetter.AddParagraph(strTitreStructure);
                    paraTitre.Format.Alignment = ParagraphAlignment.Center;
                    paraTitre.Style = "Bold8";
                }

                // Nom crabe
                table.Rows[1].Cells[colIndex].MergeRight = 1;
                Cell cellDesi = table.Rows[1].Cells[colIndex];
                Paragraph paraDesi = cellDesi.AddParagraph();
                paraDesi.AddFormattedText(desiStructure, TextFormat.Bold);
                paraDesi.Format.Font.Name = "Arial";
                paraDesi.Format.Font.Size = 7;
                paraDesi.Format.Font.Italic = false;
                paraDesi.Format.Font.Bold = true;
                // The designation uses the structure's ForeColor and the row-1 cell uses its
                // BackColor. Only R, G and B are passed on.
                paraDesi.Format.Font.Color = new MigraDocCore.DocumentObjectModel.Color(
                    myStruct.ForeColor.R,
                    myStruct.ForeColor.G,
                    myStruct.ForeColor.B
                );
                paraDesi.Format.Alignment = ParagraphAlignment.Center;

                // Couleur colonne
                System.Drawing.Color underlineColor = myStruct.BackColor;
                // This is the same cell as cellDesi: row 1 merged over both structure columns.
                Cell cellSpace = table.Rows[1].Cells[colIndex];
                cellSpace.Shading.Color = new MigraDocCore.DocumentObjectModel.Color(underlineColor.R, underlineColor.G, underlineColor.B);
                cellSpace.Format.Alignment = ParagraphAlignment.Center;
                cellSpace.VerticalAlignment = VerticalAlignment.Center;

                // Correction row 1
                Row rowKX = table.Rows[1];
                // Row 1 is reset on each pass to a 0.32 cm minimum height with zero padding. This
                // undoes the 1.5 mm padding that was set earlier for every row.
                rowKX.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.AtLeast;
                rowKX.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.32);
                rowKX.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);      // espace haut
                rowKX.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0);

                // Chooses the layout in order: circular structures first, then the standard layout
                // when a floor height string exists, then subType3 (label/value pairs) or base.
                if (myStruct is om_Circulaire)
                {
                    // Ligne "nbr = X"
                    table.Rows[2].Cells[colIndex].AddParagraph("nbr = ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    // Row 2 shows the count NbStructures, with the label in the left column and
                    // the number in the right.
                    table.Rows[2].Cells[colIndex + 1].AddParagraph(myStruct.NbStructures.ToString())
                        .Format.Alignment = ParagraphAlignment.Center;

                    // Ligne "H = ..."
                    table.Rows[3].Cells[colIndex].AddParagraph("H : ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    table.Rows[3].Cells[colIndex + 1].AddParagraph(strValeur1 ?? "")
                        .Format.Alignment = ParagraphAlignment.Center;

                    // Ligne "Diametre" = strValeur4
                    table.Rows[4].Cells[colIndex].AddParagraph("Diamètre : ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    table.Rows[4].Cells[colIndex + 1].AddParagraph(strValeur4 ?? "")
                        .Format.Alignment = ParagraphAlignment.Center;

                    // Row 6 => cellule des valeurs détaillées
                    Cell cellInfos = table.Rows[6].Cells[colIndex];
                    // The row-6 cell is merged across both columns and formatted like the detail
                    // cells of the other layouts.
                    cellInfos.MergeRight = 1;
                    cellInfos.VerticalAlignment = VerticalAlignment.Top;

                    Paragraph paraInfos = cellInfos.AddParagraph();
                    paraInfos.Format.Font.Size = 5.5;
                    paraInfos.Format.Font.Italic = true;
                    paraInfos.Format.Alignment = ParagraphAlignment.Center;
                    paraInfos.Format.SpaceAfter = 0;
                    paraInfos.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Exactly;
                    paraInfos.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(7.5);
                }
                else if (!string.IsNullOrEmpty(strValeur1) || !string.IsNullOrEmpty(strInfo4[0]))
                {
                    // Mode standard => "nbr = X"
                    table.Rows[2].Cells[colIndex].AddParagraph("nbr = ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    // This is the standard layout, reached when strValeur1 or strInfo4[0] is
                    // non-empty, which happens only for a loaded structure of the six floor-height
                    // types. It fills rows 2–5 with nbr, H, L and l.
                    table.Rows[2].Cells[colIndex + 1].AddParagraph(myStruct.NbStructures.ToString())
                        .Format.Alignment = ParagraphAlignment.Center;

                    // H = strValeur1
                    if (String.IsNullOrEmpty(strInfo4[1]) && !String.IsNullOrEmpty(strValeur1))
                    {
                        // With no GC suffix, row 3 shows 'H : ' and the height. For the three GC
                        // types, the height goes in the left cell and ' GC ei' or ' GC e' in the
                        // right.
                        table.Rows[3].Cells[colIndex].AddParagraph("H : ")
                            .Format.Alignment = ParagraphAlignment.Center;
                        table.Rows[3].Cells[colIndex + 1].AddParagraph(strValeur1 ?? "")
                            .Format.Alignment = ParagraphAlignment.Center;
                    }
                    else
                    {
                        table.Rows[3].Cells[colIndex].AddParagraph(strInfo4[0])
                            .Format.Alignment = ParagraphAlignment.Center;
                        table.Rows[3].Cells[colIndex + 1].AddParagraph(strInfo4[1])
                            .Format.Alignment = ParagraphAlignment.Center;
                    }

                    // L = strValeur2
                    table.Rows[4].Cells[colIndex].AddParagraph("L : ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    table.Rows[4].Cells[colIndex + 1].AddParagraph(strValeur2 ?? "")
                        .Format.Alignment = ParagraphAlignment.Center;

                    // l = strValeur3
                    table.Rows[5].Cells[colIndex].AddParagraph("l : ")
                        .Format.Alignment = ParagraphAlignment.Center;
                    table.Rows[5].Cells[colIndex + 1].AddParagraph(strValeur3 ?? "")
                        .Format.Alignment = ParagraphAlignment.Center;

                    // => Row 6 => le strContenu (valeurs détaillées)
                    Cell cellInfos = table.Rows[6].Cells[colIndex];
                    cellInfos.MergeRight = 1;
                    cellInfos.VerticalAlignment = VerticalAlignment.Top;

                    Paragraph paraInfos = cellInfos.AddParagraph();
                    paraInfos.Format.Font.Size = 5.5;
                    paraInfos.Format.Font.Italic = true;
                    paraInfos.Format.Alignment = ParagraphAlignment.Center;
                    paraInfos.Format.SpaceAfter = 0;
                    paraInfos.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Exactly;
                    paraInfos.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(7.5);

                    // Parcourt lignes véritables
                    string[] infoLines = strContenu.Split(new[] { '\n' });
                    // Even segments are bold and odd ones plain, matching the alternation of the
                    // labels cell. So value k has the same weight and line position as label k.
                    for (int idx = 0; idx < infoLines.Length; idx++)
                    {
                        string lineInfo = infoLines[idx];
                        if (idx % 2 == 0)
                            paraInfos.AddFormattedText(lineInfo, TextFormat.Bold);
                        else
                            paraInfos.AddText(lineInfo);

                        paraInfos.AddLineBreak();
                    }
                }
                else
                {
                    // Autres cas
                    switch (!string.IsNullOrEmpty(strInfo1[1]) && !string.IsNullOrEmpty(strInfo2[1]) ? "subType3" : "base")
                    {
                        case "subType3":
                            // subType3 puts nbr on row 2, then the strInfo1 and strInfo2 pairs on
                            // rows 3 and 4, with the minimum and maximum heights or their TaldaNor
                            // equivalents.
                            table.Rows[2].Cells[colIndex].AddParagraph("nbr = ")
                                .Format.Alignment = ParagraphAlignment.Center;
                            table.Rows[2].Cells[colIndex + 1].AddParagraph(myStruct.NbStructures.ToString())
                                .Format.Alignment = ParagraphAlignment.Center;

                            table.Rows[3].Cells[colIndex].AddParagraph(strInfo1[0])
                                .Format.Alignment = ParagraphAlignment.Center;
                            table.Rows[3].Cells[colIndex + 1].AddParagraph(strInfo1[1])
                                .Format.Alignment = ParagraphAlignment.Center;

                            table.Rows[4].Cells[colIndex].AddParagraph(strInfo2[0])
                                .Format.Alignment = ParagraphAlignment.Center;
                            table.Rows[4].Cells[colIndex + 1].AddParagraph(strInfo2[1])
                                .Format.Alignment = ParagraphAlignment.Center;

                            // TaldaNor gives a separate label and value for row 5. The other
                            // types give one combined length/width string, so the two cells are
                            // merged.
                            if (myStruct is om_TaldaNor)
                            {
                                table.Rows[5].Cells[colIndex].AddParagraph(strInfo3[0])
                                        .Format.Alignment = ParagraphAlignment.Center;
                                table.Rows[5].Cells[colIndex + 1].AddParagraph(strInfo3[1])
                                    .Format.Alignment = ParagraphAlignment.Center;
                            }
                            else
                            {
                                // The combined length/width text is centred across both structure
                                // columns on row 5.
                                table.Rows[5].Cells[colIndex].MergeRight = 1;
                                table.Rows[5].Cells[colIndex].AddParagraph(strInfo3[0])
                                    .Format.Alignment = ParagraphAlignment.Center;
                            }
                            // colIndex + Row 6 => valeurs détaillées strContenu
                            Cell cellInfos = table.Rows[6].Cells[colIndex];
                            cellInfos.MergeRight = 1;
                            cellInfos.VerticalAlignment = VerticalAlignment.Top;

                            Paragraph paraInfos = cellInfos.AddParagraph();
                            paraInfos.Format.Font.Size = 5.5;
                            paraInfos.Format.Font.Italic = true;
                            paraInfos.Format.Alignment = ParagraphAlignment.Center;
                            paraInfos.Format.SpaceAfter = 0;
                            paraInfos.Format.LineSpacingRule = MigraDocCore.DocumentObjectModel.LineSpacingRule.Exactly;
                            paraInfos.Format.LineSpacing = MigraDocCore.DocumentObjectModel.Unit.FromPoint(7.5);

                            // Same even-bold, odd-plain alternation as the standard layout, so the
                            // detail values line up with the labels cell.
                            string[] lines = strContenu.Split(new[] { '\n' });
                            for (int idx = 0; idx < lines.Length; idx++)
                            {
                                string l = lines[idx];
                                if (idx % 2 == 0)
                                    paraInfos.AddFormattedText(l, TextFormat.Bold);
                                else
                                    paraInfos.AddText(l);

                                paraInfos.AddLineBreak();
                            }
                            break;
                        default:
                            // Métier "non typé"
                            Cell cellA = table.Rows[3].Cells[colIndex];
                            Cell cellB = table.Rows[3].Cells[colIndex + 1];

                            // The base layout shows only the count, and puts it on row 3 instead
                            // of row 2. Rows 2–5 of both columns then lose their inner horizontal
                            // borders, so the four rows read as one framed block.
                            cellA.AddParagraph("nbr = ")
                                .Format.Alignment = ParagraphAlignment.Center;
                            cellB.AddParagraph(myStruct.NbStructures.ToString())
                                .Format.Alignment = ParagraphAlignment.Center;
                            int rowBegin = 2;
                            int rowEnd = 5;
                            // optional border hack for "Row=2..5"
                            for (int row = rowBegin; row <= rowEnd && row < table.Rows.Count; row++)
                            {
                                Row r = table.Rows[row];
                                Cell cellC = r.Cells[colIndex];
                                Cell cellD = r.Cells[colIndex + 1];

                                // Row 2 keeps its top border and row 5 its bottom border. Every
                                // inner edge between rows 2 and 5 is hidden in both cells.
                                if (row != rowBegin)
                                {
                                    cellC.Borders.Top.Visible = false;
                                    cellD.Borders.Top.Visible = false;
                                }
                                if (row != rowEnd)
                                {
                                    cellC.Borders.Bottom.Visible = false;
                                    cellD.Borders.Bottom.Visible = false;
                                }
                            }
                            break;
                    }
                }
            }
            // ─────────────────────────────────────────────────
            // 11) Logo “MI/EE” sur la dernière ligne
            // ─────────────────────────────────────────────────
            if (!string.IsNullOrEmpty(Constante.societe))
            {
                // The product logo goes on row 6 at column T, under the info block, which stops at
                // row 5. When the part image is shown, it also spans the info block's second
                // column.
                int crabLocation = 2;
                if (!printParameters.isTarifVente)
                    crabLocation--;
                if (!printParameters.isTarifLoc)
                    crabLocation--;

                // The file is chosen from Constante.societe: 'EE' picks the EE resource folder,
                // and any other non-empty value picks the MI folder.
                string logoNoemiBIM = (Constante.societe == "EE")
                    ? Constante.CheminResource + @"\EE\logo_noemiBIM_EE.png"
                    : Constante.CheminResource + @"\MI\logo_noemiBIM_MI.png";

                // If the chosen file is missing, the logo is skipped and the cell stays empty.
                if (File.Exists(logoNoemiBIM))
                {
                    Cell cellLogo = table.Rows[nbRow - 1].Cells[crabLocation];
                    cellLogo.MergeRight = afficherImagePiece ? 1 : 0;
                    Paragraph paraIcone = cellLogo.AddParagraph();
                    paraIcone.Format.Alignment = ParagraphAlignment.Center;
                    // The image is added inside a centred paragraph, so it is centred horizontally
                    // in the cell.
                    Image logIcon = paraIcone.AddImage(logoNoemiBIM);

                    // Logo plus petit s'il n'y a aucune valeur détaillée
                    Unit widthLogo = nothing
                        ? MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
                        : MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1.0);

                    // Default widths are 0.5 cm when there are no detail labels and 1.0 cm
                    // otherwise. For 'MI' they are 1.75 cm and 2.0 cm. LockAspectRatio makes the
                    // height follow the chosen width.
                    if (Constante.societe == "MI")
                    {
                        widthLogo = nothing
                            ? MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1.75)
                            : MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(2.0);
                    }

                    logIcon.Width = widthLogo;
                    logIcon.LockAspectRatio = true;
                    cellLogo.VerticalAlignment = VerticalAlignment.Center;
                }
            }
        }
    }
}
