/*
 * Builds the parts of the print file and the export actions for the FM_Tableau form. Three
 * builders return MigraDoc tables (an observations block and a beam summary grid) or hide the
 * borders of an existing table. The caller places these tables in its document. The export methods
 * share the sfdNOEMI save dialog and the maRM resource strings, and each reports its failures
 * through NoemiError. The remaining helpers keep the structure columns of dgv_Plans and
 * dgv_Pieces, the pan_boutons buttons and MaListe in step as structures are added or loaded.
 */
using System;
using System.Windows.Forms;

using Noemi.Utilitaires;
using Noemi.Metier;

using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.DocumentObjectModel;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {

        #region genarateur dossier impression

        /// <summary>
        /// Returns a borderless table of three stacked rows in a single column: a blank spacer, the
        /// localized "Observations :" heading in bold, then the observation text. Dividing
        /// totalWidth by 28.35 converts points to centimetres, so 566.9 gives a column of about 20
        /// cm.
        /// </summary>
        private Table BuildTableObservations(string observations, float totalWidth)
        {
            Table tableObs = new Table();
            tableObs.Format.Alignment = ParagraphAlignment.Left;

            Column column = tableObs.AddColumn(Unit.FromCentimeter(totalWidth / 28.35));
            tableObs.Rows.LeftIndent = 0;

            Row row;
            row = tableObs.AddRow();
            // The blank paragraph holds the spacer row at one line of Normal8 height.
            row.Cells[0].AddParagraph(" ").Style = "Normal8";
            row.Borders.Width = 0;

            Cell cell;
            cell = tableObs.AddRow().Cells[0];
            cell.AddParagraph(maRM.GetString("Observations") + " :").Style = "Bold8";
            cell.Format.Alignment = ParagraphAlignment.Left;
            cell.VerticalAlignment = VerticalAlignment.Top;
            cell.Borders.Width = 0;

            cell = tableObs.AddRow().Cells[0];
            cell.AddParagraph(observations).Style = "Normal8";
            cell.Format.Alignment = ParagraphAlignment.Left;
            cell.VerticalAlignment = VerticalAlignment.Top;
            cell.Borders.Width = 0;

            return tableObs;
        }

        /// <summary>
        /// Lays out six columns, three of 2.7 cm, a 0.5 cm gap, then two more of 2.7 cm. The rows
        /// are a title row, a spacer, column headings, then beam rows alternating with weight or
        /// surface rows, and a closing total row. Borders are drawn cell by cell so that the blocks
        /// read as framed boxes. All values come from MaListe.infoPoutrelle.
        /// </summary>
        private Table BuildTableInfoPoutrelle(float bordTable)
        {
            Table table = new Table();

            // Ajout d'une ligne type / longueur / quantité
            void AddLigne(string label, float longueur, int qte)
            {
                // Writes one beam row in the first three columns. All its inner borders are
                // cleared, and only the outer left and right edges are kept, so consecutive beam
                // rows form one framed column block.
                Row ligne = table.AddRow();
                ligne.Height = Unit.FromCentimeter(0.6);
                ligne.Cells[0].AddParagraph(label).Style = "Normal8";
                ligne.Cells[1].AddParagraph(longueur.ToString()).Style = "Normal8";
                ligne.Cells[2].AddParagraph(qte.ToString()).Style = "Normal8";
                for (int col = 0; col < 3; col++)
                {
                    ligne.Cells[col].Format.Alignment = ParagraphAlignment.Center;
                    ligne.Cells[col].VerticalAlignment = VerticalAlignment.Center;
                    ligne.Cells[col].Borders.Width = 0;
                }
                ligne.Cells[0].Borders.Left.Width = bordTable;
                ligne.Cells[2].Borders.Right.Width = bordTable;
                // MergeRight = 2 on cell 3 spans columns 3, 4 and 5, the last column, so the
                // right-hand part of the row stays one empty cell.
                ligne.Cells[3].MergeRight = 2;
                ligne.Cells[3].AddParagraph(" ");
            }

            table.Format.Alignment = ParagraphAlignment.Center;
            table.AddColumn(Unit.FromCentimeter(2.7));
            table.AddColumn(Unit.FromCentimeter(2.7));
            table.AddColumn(Unit.FromCentimeter(2.7));
            table.AddColumn(Unit.FromCentimeter(0.5));
            table.AddColumn(Unit.FromCentimeter(2.7));
            table.AddColumn(Unit.FromCentimeter(2.7));

            InfoPoutrelle infoPoutrelle = MaListe.infoPoutrelle;

            Row row;
            Cell cell;

            //Ligne 1
            row = table.AddRow();
            // The title row frames cell 0 on all sides except its right, and cell 4 on all sides
            // except its left. Cell 1 merges with cell 2 and only gets top and bottom edges, so
            // the three pieces close into one outline around the title.
            row.Height = Unit.FromCentimeter(0.7);
            row.Cells[0].Borders.Width = bordTable;
            row.Cells[0].Borders.Right.Width = 0;
            row.Cells[0].AddParagraph(" ");

            row.Cells[1].MergeRight = 1;
            row.Cells[1].AddParagraph(maRM.GetString("LongueurPoutrelles")).Style = "Normal8";
            row.Cells[1].Format.Alignment = ParagraphAlignment.Center;
            row.Cells[1].VerticalAlignment = VerticalAlignment.Center;
            row.Cells[1].Borders.Top.Width = bordTable;
            row.Cells[1].Borders.Bottom.Width = bordTable;

            row.Cells[4].Borders.Width = bordTable;
            row.Cells[4].Borders.Left.Width = 0;
            row.Cells[4].AddParagraph(" ");

            //Ligne 2
            row = table.AddRow();
            // Empty spacer row, whose right-hand columns are merged like the other rows.
            row.Cells[3].MergeRight = 2;
            row.Cells[3].AddParagraph(" ");

            //Ligne 3
            row = table.AddRow();
            row.Cells[0].AddParagraph("Type").Style = "Normal8";
            row.Cells[1].AddParagraph(maRM.GetString("LongueurM")).Style = "Normal8";
            row.Cells[2].AddParagraph(maRM.GetString("Quantite")).Style = "Normal8";
            row.Cells[3].MergeRight = 2;
            row.Cells[3].AddParagraph(" ");

            // Centres the three heading cells and underlines them; cell 0 is then given borders on
            // every side, which overwrites the bottom width set just before.
            for (int count = 0; count < 3; count++)
            {
                cell = row.Cells[count];
                cell.Format.Alignment = ParagraphAlignment.Center;
                cell.VerticalAlignment = VerticalAlignment.Center;
                cell.Borders.Bottom.Width = bordTable;
                if (count == 0) cell.Borders.Width = bordTable;
            }

            //Ligne 4
            AddLigne("M20", (float)infoPoutrelle.longueurM20, (int)infoPoutrelle.nbM20);

            //Ligne 5
            row = table.AddRow();
            row.Cells[0].AddParagraph(maRM.GetString("PoidsPoutrelle")).Style = "Normal8";
            // Format "F" prints a fixed-point number with the current culture's default count of
            // decimals.
            row.Cells[1].AddParagraph(infoPoutrelle.poidsPoutrelles.ToString("F")).Style = "Normal8";
            // The weight and surface rows use only columns 0 and 1, with a top edge and the outer
            // left and right edges, so each reads as a two-cell box between beam rows.
            row.Cells[0].Borders.Top.Width = bordTable;
            row.Cells[1].Borders.Top.Width = bordTable;
            row.Cells[0].Borders.Left.Width = bordTable;
            row.Cells[1].Borders.Right.Width = bordTable;

            //Ligne 6
            AddLigne("P1", (float)infoPoutrelle.longueurP1, (int)infoPoutrelle.nbP1);

            //Ligne 7
            row = table.AddRow();
            row.Cells[0].AddParagraph(maRM.GetString("PoidsMateriel")).Style = "Normal8";
            row.Cells[1].AddParagraph(infoPoutrelle.poidsMateriel.ToString("F")).Style = "Normal8";
            row.Cells[0].Borders.Top.Width = bordTable;
            row.Cells[1].Borders.Top.Width = bordTable;
            row.Cells[0].Borders.Left.Width = bordTable;
            row.Cells[1].Borders.Right.Width = bordTable;

            //Ligne 8
            AddLigne("P3", (float)infoPoutrelle.longueurP3, (int)infoPoutrelle.nbP3);

            //Ligne 9
            row = table.AddRow();
            row.Cells[0].AddParagraph(maRM.GetString("SurfacePanneau")).Style = "Normal8";
            row.Cells[1].AddParagraph(infoPoutrelle.surfacePanneaux.ToString("F")).Style = "Normal8";
            row.Cells[0].Borders.Top.Width = bordTable;
            row.Cells[1].Borders.Top.Width = bordTable;
            row.Cells[0].Borders.Left.Width = bordTable;
            row.Cells[1].Borders.Right.Width = bordTable;

            //Ligne 10
            AddLigne("MP3", (float)infoPoutrelle.longueurMp3, (int)infoPoutrelle.nbMp3);

            //Ligne 11
            row = table.AddRow();
            row.Cells[0].AddParagraph(maRM.GetString("PoidsPanneau")).Style = "Normal8";
            row.Cells[1].AddParagraph(infoPoutrelle.poidsPanneaux.ToString("F")).Style = "Normal8";
            // The last weight row also gets bottom edges, which closes the box formed by the
            // weight and surface rows.
            row.Cells[0].Borders.Width = bordTable;
            row.Cells[0].Borders.Right.Width = 0;
            row.Cells[1].Borders.Width = bordTable;
            row.Cells[1].Borders.Left.Width = 0;

            //Ligne 12
            AddLigne("MP1", (float)infoPoutrelle.longueurMp1, (int)infoPoutrelle.nbMp1);

            //Ligne 13
            row = table.AddRow();
            row.Cells[0].AddParagraph("Total").Style = "Normal8";
            row.Cells[1].AddParagraph(infoPoutrelle.longueurTotal.ToString()).Style = "Normal8";
            row.Cells[2].AddParagraph(infoPoutrelle.nbTotal.ToString()).Style = "Normal8";
            // Bottom edges plus the outer left and right edges close the frame opened by the
            // heading row.
            for (int count = 0; count < 3; count++)
                row.Cells[count].Borders.Bottom.Width = bordTable;
            row.Cells[0].Borders.Left.Width = bordTable;
            row.Cells[2].Borders.Right.Width = bordTable;
            row.Cells[3].MergeRight = 2;
            row.Cells[3].AddParagraph(" ");

            return table;
        }

        /// <summary>
        /// Supprime les bordures verticales entre structures juxtaposées.
        /// 
        /// Chaque structure occupe 2 colonnes : Prix / Quantité.
        /// Les colonnes juxtaposées doivent paraître fusionnées visuellement.
        /// </summary>
        private void SupprimerBorduresVerticalesStructures(
            Table table,
            int nbColsFixes,    // colonnes avant la première structure
            int nbStruct,       // nombre de structures
            int ligneDebut,     // première ligne à traiter
            int ligneFin        // dernière ligne à traiter (exclue des totaux)
        )
        {
            // For each s, the pair handled is column nbColsFixes + 2s and the column just after
            // it. For example, nbColsFixes = 4 and s = 1 give columns 6 and 7.
            for (int s = 0; s < nbStruct; s++)
            {
                // Index de la dernière colonne de la structure gauche
                int colDroite = nbColsFixes + s * 2;
                // Index de la première colonne de la structure droite
                int colGauche = colDroite + 1;

                // ligneFin is inclusive here. Rows past the end of the table stop the loop for
                // this structure instead of raising an index error.
                for (int r = ligneDebut; r <= ligneFin; r++)
                {
                    // Sécurité : ne pas dépasser le nombre de lignes
                    if (r >= table.Rows.Count)
                        break;

                    Row row = table.Rows[r];

                    // A cell that merges to the right keeps its right border, since that border
                    // lies at the far edge of the merged span.
                    Cell cLeft = row.Cells[colDroite];
                    Cell cRight = row.Cells[colGauche];

                    // ✔ Supprimer la bordure droite de la colonne Prix de gauche
                    if (cLeft.MergeRight == 0)
                        cLeft.Borders.Right.Visible = false;

                    // ✔ Supprimer la bordure gauche de la colonne Quantité de droite
                    if (cRight.Borders.Left.Visible)
                        cRight.Borders.Left.Visible = false;
                }
            }
        }

        #endregion

        #region fonction utilitaires

        /// <summary>
        /// The save dialog is shown outside the try, so only errors raised while writing the
        /// workbook are caught and reported. Cancelling the dialog writes nothing.
        /// </summary>
        private void exportExcel()
        {
            sfdNOEMI.Title = maRM.GetString("Enregistrement");
            sfdNOEMI.Filter = maRM.GetString("FilterXLSX");
            sfdNOEMI.FilterIndex = 1;
            sfdNOEMI.FileName = getSaveFileName();

            DialogResult sfdResult = sfdNOEMI.ShowDialog(this);

            try
            {
                if (sfdResult == DialogResult.OK)
                    this.creerFichierExcel(sfdNOEMI.FileName);
            }
            catch (Exception ex)
            {
                // ShowError displays the message first, then PushError records it.
                NoemiError er = new NoemiError(maRM.GetString("Erreur3"), "\nNoemi.FM_Tableau.exportExcel()", ex.Message);
                er.ShowError();
                er.PushError();
            }
        }

        /// <summary>
        /// Writes one worksheet. It has the date in A1, a merged title in D1:G2, and project fields
        /// in A3:B6. Structure details go in F4:G7 and onward, piece headings in row 9 and one row
        /// per counted piece from row 10. The file is saved inside the using block and opened only
        /// after the workbook is disposed.
        /// </summary>
        private void creerFichierExcel(string nomFich)
        {
            ClosedXML.Excel.XLWorkbook classeur;
            ClosedXML.Excel.IXLWorksheet feuille;

            using (classeur = new ClosedXML.Excel.XLWorkbook())
            {
                // Renommage de la 'Sheet1'
                feuille = classeur.Worksheets.Add("Feuille1");

                // One fewer column than the number of structures is used for the headings and
                // borders below: 3 structures give 2 columns, 0 structures give 0.
                int nbStructures = MaListe.MesStructures.Count > 0 ? MaListe.MesStructures.Count - 1 : 0;

                classeur.Style.Alignment.Horizontal = ClosedXML.Excel.XLAlignmentHorizontalValues.Left;

                // styleTitle is read from the workbook style and then set to centred alignment
                // before it is applied to the merged title range.
                ClosedXML.Excel.IXLStyle styleTitle = classeur.Style;
                styleTitle.Alignment.Horizontal = ClosedXML.Excel.XLAlignmentHorizontalValues.Center;
                styleTitle.Alignment.Vertical = ClosedXML.Excel.XLAlignmentVerticalValues.Center;

                // Fonctions générales
                feuille.Cell("A1").Value = dtp_Date.Text;
                feuille.Range("D1:G2").Merge().Value = "EXPORT NOEMI BIM 2020";
                feuille.Range("D1:G2").Style = styleTitle;

                feuille.Cell("A3").Value = maRM.GetString("Entreprise")+" :";
                feuille.Cell("B3").Value = tb_client.Text;
                feuille.Cell("A4").Value = maRM.GetString("Chantier")+" :";
                feuille.Cell("B4").Value = tb_Chantier.Text;
                feuille.Cell("A5").Value = maRM.GetString("Dossier")+" :";
                feuille.Cell("B5").Value = tb_Dossier.Text;
                feuille.Cell("A6").Value = maRM.GetString("PlanC")+" :";
                feuille.Cell("B6").Value = tb_Plan.Text;

                feuille.Cell("F4").Value = "Type structure :";
                feuille.Cell("F5").Value = "Commentaire :";
                feuille.Cell("F6").Value = "Nombre :";
                feuille.Cell("F7").Value = "Poids :";

                feuille.Cell("A9").Value = maRM.GetString("TarifVente");
                feuille.Cell("B9").Value = maRM.GetString("TarifLoc");
                feuille.Cell("C9").Value = maRM.GetString("Designation");
                feuille.Cell("D9").Value = maRM.GetString("Reference");
                feuille.Cell("E9").Value = maRM.GetString("Poids");
                feuille.Cell("F9").Value = maRM.GetString("Total");

                // Gestion des structures
                for (int i = 0; i < dgv_Plans.Rows[0].Cells.Count - 1; i++)
                {
                    // Structure column i of dgv_Plans goes to sheet column 7 + i (G onward). Grid
                    // row 1 maps to sheet row 4, row 0 to row 5, row 2 to row 6 and row 3 to row
                    // 7. The last grid column is left out by the Count - 1 bound.
                    feuille.Cell(4, 7 + i).Value = dgv_Plans.Rows[1].Cells[i].Value?.ToString();
                    if (dgv_Plans.Rows[0].Cells[i].Value != null)
                        feuille.Cell(5, 7 + i).Value = dgv_Plans.Rows[0].Cells[i].Value.ToString();
                    feuille.Cell(6, 7 + i).Value = dgv_Plans.Rows[2].Cells[i].Value?.ToString();
                    feuille.Cell(7, 7 + i).Value = dgv_Plans.Rows[3].Cells[i].Value?.ToString();
                }

                // Gestion des pièces
                int lastPiece = 0;
                // Pieces with no counters are skipped, so lastPiece counts only the written rows,
                // and the rows stay contiguous from row 10.
                foreach (om_Piece piece in SourceTrie)
                {
                    if (piece.mesCompteurs.Count > 0)
                    {
                        feuille.Cell(10 + lastPiece, 1).Value = piece.PrixVenteHT;
                        feuille.Cell(10 + lastPiece, 2).Value = piece.PrixLocHT;
                        feuille.Cell(10 + lastPiece, 3).Value = piece.Designation;
                        feuille.Cell(10 + lastPiece, 4).Value = piece.RefUser;
                        feuille.Cell(10 + lastPiece, 5).Value = piece.Poids;
                        feuille.Cell(10 + lastPiece, 6).Value = piece.total;

                        foreach (om_Structure.CompteurPiece count in piece.mesCompteurs)
                        {
                            // Zero counts leave the cell blank. Each count lands in the column of
                            // its structure, found as 7 plus indexStruct.
                            if (count.nombreTotal != 0)
                                feuille.Cell(10 + lastPiece, 7 + count.structure.indexStruct).Value = count.nombreTotal;
                        }
                        lastPiece++;
                    }
                }
                for (int i = 0; i < nbStructures; i++)
                {
                    int col = 7 + i;
                    // Structure headings in row 9 use the label returned by
                    // ToolBox.incrementLetter for i + 1, and each column is then sized to its
                    // content.
                    feuille.Cell(9, col).Value = maRM.GetString("Structure") + " " + ToolBox.incrementLetter(i + 1);
                    var column = feuille.Column(col);
                    column.AdjustToContents();
                }
                    feuille.Columns(1, 6).AdjustToContents();

                // Mise en forme des bordures
                feuille.Range(1, 4, 2, 7).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                feuille.Range(3, 1, 6, 2).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                if (nbStructures > 0)
                    feuille.Range(4, 6 , 7, 6 + nbStructures).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                else
                    feuille.Range(4, 6 , 7, 6 ).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                // nb is at least 1, so rowEnd is 9 + lastPiece, which is the last piece row. For
                // example, 3 written pieces fill rows 10 to 12, and rowEnd is 12. With no pieces,
                // rowEnd is 9 and only the heading row is framed.
                int nb = lastPiece + 1;
                int rowEnd = nb > 0 ? 9 + nb - 1 : 9;
                // colEnd is the last structure column: with 2 structures, the columns are G and H
                // (7 and 8), and colEnd = 6 + 2 = 8.
                int colEnd = 6 + nbStructures;
                feuille.Range(9, 1 , rowEnd , colEnd ).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                // A medium bottom edge is set on each cell of the last row, and a right edge on
                // its final cell, in addition to the outside border of the range.
                for (int i = 1; i <= colEnd; i++)
                {
                    feuille.Cell(rowEnd, i).Style.Border.BottomBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;
                }
                feuille.Cell(rowEnd, colEnd).Style.Border.RightBorder = ClosedXML.Excel.XLBorderStyleValues.Medium;

                // Sauvergarde finale
                classeur.SaveAs(nomFich);
            }

            // Opens the saved file once the workbook has been released.
            ToolBox.openFile(nomFich);
        }

        /// <summary>
        /// Runs only when MaListe.isStructure is true; otherwise an information box is shown. The
        /// value of Constante.societe picks which of two choice forms asks for the export type.
        /// Because the &amp;&amp; short-circuits, startNOEMIDecompte runs only after OK, and the
        /// form is minimized only when that call returns true.
        /// </summary>
        private void exportNOEMI2D()
        {
            try
            {
                if (MaListe.isStructure)
                {
                    string typeStruct;
                    DialogResult result;
                    if (Constante.societe == "EE")
                    {
                        FM_ChoixExport fm = new FM_ChoixExport();
                        result = fm.ShowDialog();
                        typeStruct = fm.type;
                    } else
                    {
                        FM_ChoixExport_MI fm = new FM_ChoixExport_MI();
                        result = fm.ShowDialog();
                        typeStruct = fm.type;
                    }
                    
                    if (result == DialogResult.OK && new NoemiExcel().startNOEMIDecompte(MaListe, typeStruct))
                    {
                        WindowState = FormWindowState.Minimized;
                    }
                }
                else
                {
                    MessageBox.Show(maRM.GetString("ImprimerAnnuler"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                NoemiError er = new NoemiError(maRM.GetString("Erreur") + "\n" + ex.Message , "\nNoemi.FM_Tableau.exportNOEMI2D()", ex.Message);
                er.ShowError();
                er.PushError();
            }
        }

        /// <summary>
        /// Ouvre une boîte de sauvegarde pour enregistrer la structure sélectionné au format DXF
        /// </summary>
        /// <param name="myStructure"></param>
        private void ExporterSousPlanAutoCad(om_Structure myStructure)
        {
            // Suggests the structure name as the file name; nothing is written unless the dialog
            // returns OK.
            sfdNOEMI.Title = maRM.GetString("Enregistrement");
            sfdNOEMI.Filter = maRM.GetString("FilterDXF");
            sfdNOEMI.FilterIndex = 1;
            sfdNOEMI.FileName = myStructure.NomStructure;
            DialogResult sfdResult = sfdNOEMI.ShowDialog(this);
            if (sfdResult == DialogResult.OK)
                enregistrerSousPlan(myStructure, sfdNOEMI.FileName);
        }

        private void ExporterPlanNOEMIRevit(om_Structure myStructure)
        {
            try
            {
                // The export is attempted only when the plugin check succeeds. The output name is
                // a fixed prefix plus the extension taken from Constante. Any exception from the
                // check or the save is reported through NoemiError.
                VersionRVT info_ver = new VersionRVT();
                if (info_ver.isPluginsInstall())
                {
                    string sFileName = "PlanNoemiRevit"+ Constante.societe_extension_exportRevit;
                    enregistrerPlanRvt(myStructure, sFileName);
                    MessageBox.Show(maRM.GetString("import_revit"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show(maRM.GetString("install_revit"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                NoemiError er = new NoemiError(maRM.GetString("Erreur") + "\n" + ex.Message, "\nNoemi.FM_Tableau.ExporterPlanNOEMIRevit()", ex.Message);
                er.ShowError();
                er.PushError();
            }
        }

        private void ExporterPlanNOEMISketchUp(om_Structure myStructure)
        {
            try
            {
                // Same flow as the previous export, using the SketchUp version check, file
                // extension and messages.
                VersionSKP info_ver = new VersionSKP();
                if (info_ver.isPluginsInstall())
                {
                    string sFileName = "PlanNoemiSketchUp" + Constante.societe_extension_exportSkp;
                    enregistrerPlanSkp(myStructure, sFileName);
                    MessageBox.Show(maRM.GetString("import_sketchup"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show(maRM.GetString("install_sketchup"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                NoemiError er = new NoemiError(maRM.GetString("Erreur") + "\n" + ex.Message , "\nNoemi.FM_Tableau.ExporterPlanNOEMISketchUp()", ex.Message);
                er.ShowError();
                er.PushError();
            }
        }

        private void FocusPieceAjoutee(int index)
        {
            // DataGridView refuses to make a cell in a hidden row current, so the row is shown
            // first. The focus then goes to column 6 of that row.
            if (!dgv_Pieces.Rows[index].Visible)
                dgv_Pieces.Rows[index].Visible = true;

            dgv_Pieces.CurrentCell = dgv_Pieces.Rows[index].Cells[6];
        }

        /// <summary>
        /// The process is started only when HKEY_CLASSES_ROOT has a .dxf entry, that is, when an
        /// application is registered for that extension. A missing key or an exception at start
        /// both leave valider false and show the non-modal install prompt. The started process is
        /// kept in the viewer3D field.
        /// </summary>
        private void Lancement_3D(string fileName)
        {
            // Vérification de l'installation de dwg true view
            using (Microsoft.Win32.RegistryKey checkDWG = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".dxf"))
            {
                bool valider = false;
                // Si l'installation a réussi
                if (checkDWG != null)
                {
                    try
                    {
                        viewer3D = new System.Diagnostics.Process();
                        viewer3D.StartInfo.FileName = fileName;
                        viewer3D.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;
                        viewer3D.Start();
                        valider = true;
                    }
                    catch (Exception)
                    {
                        valider = false;
                    }
                }

                if (!valider)
                {
                    MessageBoxDWGTrueView mb = new MessageBoxDWGTrueView();
                    mb.Show();
                }
            }
        }

        /// <summary>
        /// Expects three buttons per structure in pan_boutons, in structure order. Only every third
        /// one (count 3, 6, 9…) is handled, and it maps to structure count / 3 - 1: count 3 gives
        /// structure 0, count 6 gives structure 1. The button is visible only once its structure is
        /// loaded.
        /// </summary>
        private void EnableButtons()
        {
            int count = 1;
            foreach (Button bt in pan_boutons.Controls)
            {
                if (count % 3 == 0) // On traite uniquement les vues de face
                {
                    om_Structure structure = MaListe.MesStructures[(count / 3) - 1];
                    bt.Visible = structure.loaded;
                    // Si c'est un colisage on affiche le menu 'Transport'
                    if (structure is om_Colisage)
                        bt.Text = "Transport";
                    else
                        bt.Text = maRM.GetString("TypePlan");
                }
                count += 1;
            }
        }

        /// <summary>
        /// Adds one column to dgv_Plans for structure index, and two columns to dgv_Pieces after
        /// "Total": an editable unit count and a read-only total, both formatted as whole numbers.
        /// Every column is then renamed by position, and the structure names in MaListe are
        /// refreshed.
        /// </summary>
        private void AjoutColonnesDecpte(int index)
        {
            // La position de la colonne 'Total' renseigne de la position où insérer la colonne suivante
            int colTotal = this.dgv_Pieces.Columns["Total"].Index + 1;
            DataGridViewColumn colPlan = new DataGridViewColumn(new DataGridViewTextBoxCell());
            // Gestion de la première colonne pour une structure
            colPlan.Name = "Plan" + (index + 1);
            colPlan.Width = 80;
            colPlan.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            // Gestion de la seconde colonne
            DataGridViewColumn colPcUn = new DataGridViewColumn(new DataGridViewTextBoxCell());
            colPcUn.Name = "PiecesU" + (index + 1);
            colPcUn.HeaderText = "Un.";
            colPcUn.ReadOnly = false;
            colPcUn.Width = 40;
            colPcUn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            colPcUn.DefaultCellStyle.Format = "N0";

            // Gestion de la troisième colonne
            DataGridViewColumn colPcTot = new DataGridViewColumn(new DataGridViewTextBoxCell());
            colPcTot.Name = "PiecesT" + (index + 1);
            colPcTot.HeaderText = "Tot.";
            colPcTot.ReadOnly = true;
            colPcTot.Width = 40;
            colPcTot.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            colPcTot.DefaultCellStyle.Format = "N0";

            // Ajout d'une nouvelle structure
            if (index < this.dgv_Plans.ColumnCount)
            {
                // An index inside the current column range inserts in place and shifts the
                // following structures right. Any other index appends all three columns at the
                // end.
                dgv_Plans.Columns.Insert(index, colPlan);
                dgv_Pieces.Columns.Insert(colTotal + 2 * index, colPcUn);
                dgv_Pieces.Columns.Insert(colTotal + 2 * (index) + 1, colPcTot);
            }
            // On l'ajoute à la fin de tableau
            else
            {
                dgv_Plans.Columns.Add(colPlan);
                dgv_Pieces.Columns.Add(colPcUn);
                dgv_Pieces.Columns.Add(colPcTot);
            }

            // Met à jour les noms des colonnes dynamiquement
            for (int i = 0; i < dgv_Plans.Columns.Count; i++)
            {
                DataGridViewColumn planCol = dgv_Plans.Columns[i];
                DataGridViewColumn unCol = dgv_Pieces.Columns[colTotal + 2 * i];
                DataGridViewColumn totCol = dgv_Pieces.Columns[colTotal + 2 * i + 1];

                planCol.Name = "Plan" + (i + 1);
                unCol.Name = "PiecesU" + (i + 1);
                totCol.Name = "PiecesT" + (i + 1);
            }
            MaListe.majNomStructures();
        }
        #endregion
    }
}
