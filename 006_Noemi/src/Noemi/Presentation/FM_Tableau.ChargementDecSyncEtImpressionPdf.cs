/*
 * Loads takeoff and sync files into the shared structure list, prints or exports that list as a
 * PDF, and places part images in MigraDoc table cells with their aspect ratio kept. Both loaders
 * snapshot the structure count before reading, then add grid columns and buttons only for the
 * indices at or past that count, keep a trailing empty column, and refresh the header fields and
 * grid. Printing and exporting first derive the tariff mode from the form fields with
 * MajPrintParameters, then open FM_ImprimerTarif on the shared SavePrintParameters, and only after
 * that call CreateDocument. TryFindPieceImage resolves a part code to an image file, and the two
 * image helpers scale a picture to fit a box or a merged cell area.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Management;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Tables;
using System.Drawing;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : System.Windows.Forms.Form
    {
        /// <summary>
        /// Asks which existing column to read into only when the list holds more than one
        /// structure, so with zero or one structure idColonne stays 0. Cancelling that dialog
        /// returns before anything is read. Any exception is reported through NoemiError and
        /// pushed, not rethrown.
        /// </summary>
        public void ChargerScaffCadDec(string filePath)
        {
            try
            {
                // This count is taken before reading, so the loop below handles only what the read
                // adds; e.g. 3 structures before and 5 after gives j = 3 and 4.
                int ancienNbColonne = MaListe.MesStructures.Count;
                int idColonne = 0;

                if (MaListe.MesStructures.Count > 1)
                {
                    FM_PhaseDec phase = new FM_PhaseDec(ancienNbColonne);

                    if (phase.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        idColonne = phase.idColonne;
                    }
                    else
                    {
                        return;
                    }
                }

                // The reader is given both the full part collection and the live MaListe, so it
                // works on the form's list directly rather than on a copy handed back.
                Noemi.Utilitaires.ElmeroCadDecompte scaffCadDecompte = new Noemi.Utilitaires.ElmeroCadDecompte(Piece_collec_All, MaListe);

                scaffCadDecompte.lireDecompte(idColonne, filePath);

                // Each index from the old count up to the new count gets its grid columns and its
                // button, in that order.
                for (int j = ancienNbColonne; j < MaListe.MesStructures.Count; j++)
                {
                    AjoutColonnesDecpte(j);
                    AjoutBouton(j);
                }

                // If the last structure holds data, an empty column is added at index Count, so
                // the grid keeps a blank column after the loaded ones.
                if (!MaListe.MesStructures[MaListe.MesStructures.Count - 1].ListeVide)
                {
                    AjouterColonneVide(MaListe.MesStructures.Count);
                }

                // Drops the colisage reference when the read has removed that structure from the
                // list, so no structure outside the list is kept as the current one.
                if (colisage != null && !MaListe.MesStructures.Contains(colisage))
                {
                    colisage = null;
                }

                // The header text boxes are reloaded from the list metadata because the read may
                // have replaced it.
                tb_Plan.Text = MaListe.ref_plan;
                tb_client.Text = MaListe.nom_entreprise;
                tb_Chantier.Text = MaListe.nom_chantier;

                // The grid is refreshed first, then msgNewColisage runs on the updated data.
                majTableau();
                msgNewColisage();
            }
            catch (Exception ex)
            {
                // The logged detail joins the message, the inner exception text (when there is
                // one) and the stack trace.
                NoemiError noemiError = new NoemiError(maRM.GetString("Erreur4"), "\nNoemi.FM_Tableau.ChargerScaffCadDec()", ex.Message + ex.InnerException?.ToString() + ex.StackTrace);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// Follows the same path as ChargerScaffCadDec but reads with lireSycro and has no
        /// column-choice dialog, so it never returns early.
        /// </summary>
        public void ChargerScaffCadSync(string filePath)
        {
            try
            {
                int ancienNbColonne = MaListe.MesStructures.Count;
                Noemi.Utilitaires.ElmeroCadDecompte scaffCadDecompte = new Noemi.Utilitaires.ElmeroCadDecompte(Piece_collec_All, MaListe);

                scaffCadDecompte.lireSycro(filePath);

                for (int j = ancienNbColonne; j < MaListe.MesStructures.Count; j++)
                {
                    AjoutColonnesDecpte(j);
                    AjoutBouton(j);
                }

                if (!MaListe.MesStructures[MaListe.MesStructures.Count - 1].ListeVide)
                {
                    AjouterColonneVide(MaListe.MesStructures.Count);
                }

                if (colisage != null && !MaListe.MesStructures.Contains(colisage))
                {
                    colisage = null;
                }

                tb_Plan.Text = MaListe.ref_plan;
                tb_client.Text = MaListe.nom_entreprise;
                tb_Chantier.Text = MaListe.nom_chantier;

                majTableau();
                msgNewColisage();
            }
            catch (Exception ex)
            {
                NoemiError noemiError = new NoemiError(maRM.GetString("Erreur4"), "\nNoemi.FM_Tableau.ChargerScaffCadDec()", ex.Message + ex.InnerException?.ToString() + ex.StackTrace);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// Exactly one tariff flag, or none, ends up true, chosen in the order ratio, then sale
        /// discount, then rental discount. For example, with tb_Ratio empty and both discount
        /// fields filled, only isTarifVente is set. With all three fields empty, all flags are
        /// cleared.
        /// </summary>
        private void MajPrintParameters()
        {
            if (!string.IsNullOrEmpty(tb_Ratio.Text))
            {
                this.SavePrintParameters.isTarifVente = false;
                this.SavePrintParameters.isTarifLoc = false;
                this.SavePrintParameters.isTarifTonne = true;
            }
            else if(!string.IsNullOrEmpty(tb_RemiseVente.Text))
            {
                this.SavePrintParameters.isTarifVente = true;
                this.SavePrintParameters.isTarifLoc = false;
                this.SavePrintParameters.isTarifTonne = false;
            }
            else if(!string.IsNullOrEmpty(tb_RemiseLoc.Text))
            {
                this.SavePrintParameters.isTarifVente = false;
                this.SavePrintParameters.isTarifLoc = true;
                this.SavePrintParameters.isTarifTonne = false;
            }
            else
            {
                this.SavePrintParameters.isTarifVente = false;
                this.SavePrintParameters.isTarifLoc = false;
                this.SavePrintParameters.isTarifTonne = false;
            }
        }

        /// <summary>
        /// Works only when MaListe.isStructure is true; otherwise it just shows an information
        /// message. The PDF is written to the temp folder under a name built from the current time
        /// to the second, then opened.
        /// </summary>
        private void imprimerPDF()
        {
            if (MaListe.isStructure)
            {
                string nomPDF = "Liste_" + System.DateTime.Now.ToString("yyyyMMddHHmmss") + ".pdf";
                try
                {
                    // The flags must be set before the dialog is built, because FM_ImprimerTarif
                    // receives SavePrintParameters and the document is created from it afterward.
                    MajPrintParameters();
                    // A reduction counts as present when either reduced-price label shows any
                    // text, and a ratio when tb_Ratio is not empty.
                    bool hadReduction = (lb_PrixVenteReduit.Text != "") || (lb_PrixlocReduit.Text != "");
                    bool hasRatio = tb_Ratio.Text != "";

                    FM_ImprimerTarif fM_ImprimerTarif = new FM_ImprimerTarif(SavePrintParameters, hadReduction, hasRatio);

                    // Returning here still runs the finally block, which then tries to delete a
                    // file that was never written.
                    if (fM_ImprimerTarif.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
                    {
                        return;
                    }

                    CreateDocument(Constante.tempPath + "\\" + nomPDF, this.SavePrintParameters);

                    // The file is opened from the temp path and the finally block deletes it
                    // afterward; the half-second pause delays that deletion.
                    Noemi.Utilitaires.ToolBox.openNoemiPdf(Constante.tempPath + "\\" + nomPDF, this);
                    System.Threading.Thread.Sleep(500);
                }
                catch (Exception ex)
                {
                    Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurImpressionT"), "\nNoemi.Présentation.FM_Tableau.imprimerPDF()", ex.Message);
                    noemiError.ShowError();
                    noemiError.PushError();
                }
                finally
                {
                    // Runs on every path, including cancel and errors, and any failure of the
                    // delete is ignored.
                    try { File.Delete(Constante.tempPath + "\\" + nomPDF); } catch {}
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ImprimerAnnuler"), maRM.GetString("ImpressionA"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Prepares the tariff mode and dialog the same way as imprimerPDF, but writes to a path
        /// the user picks and keeps the file. An IOException is shown in a plain message box with
        /// its text, and any other exception goes through NoemiError.
        /// </summary>
        private void exporterPDF()
        {
            if (MaListe.isStructure)
            {
                try
                {
                    MajPrintParameters();
                    bool hadReduction = (lb_PrixVenteReduit.Text != "") || (lb_PrixlocReduit.Text != "");
                    bool hasRatio = tb_Ratio.Text != "";

                    FM_ImprimerTarif fM_ImprimerTarif = new FM_ImprimerTarif(SavePrintParameters, hadReduction, hasRatio);

                    if (fM_ImprimerTarif.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
                    {
                        return;
                    }

                    sfdNOEMI.Title = maRM.GetString("EnregistrementPDF");
                    sfdNOEMI.Filter = maRM.GetString("FichierPDF") + " (*.pdf)|*.pdf";
                    sfdNOEMI.FilterIndex = 1;
                    // getSaveFileName supplies the proposed name shown in the save dialog.
                    sfdNOEMI.FileName = getSaveFileName();

                    if (sfdNOEMI.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                    {
                        // Deleting an existing file first lets the File.Exists check after
                        // CreateDocument tell whether this run actually produced the file.
                        if (System.IO.File.Exists(sfdNOEMI.FileName))
                        {
                            System.IO.File.Delete(sfdNOEMI.FileName);
                        }

                        CreateDocument(sfdNOEMI.FileName, this.SavePrintParameters);

                        if (System.IO.File.Exists(sfdNOEMI.FileName))
                        {
                            System.Windows.Forms.MessageBox.Show(maRM.GetString("InfoImpressionT2"));
                        }
                        else
                        {
                            System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurImpressionT"), maRM.GetString("ErreurExportation"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                        }
                    }
                }
                catch (System.IO.IOException ex)
                {
                    System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurImpressionT") + "\n\n" + ex.Message, maRM.GetString("ErreurExportation"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                }
                catch (Exception ex)
                {
                    Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurImpressionT"), "\nNoemi.Présentation.FM_Tableau.exporterPDF()", ex.Message);
                    noemiError.ShowError();
                    noemiError.PushError();
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ImprimerAnnuler"), maRM.GetString("ImpressionA"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
        }

        // ---------- Helpers pour images pièces (badges de ratios) ----------

        /// <summary>
        /// Cached getter for the pieces images directory.
        /// </summary>
        private string ImagesPiecesDir
        {
            // The folder path is combined only on first access while the cached value is null,
            // then reused.
            get
            {
                if (_cachedImagesDir == null)
                {
                    _cachedImagesDir = System.IO.Path.Combine(Constante.CheminResource, "Pieces");
                }
                return _cachedImagesDir;
            }
        }

        /// <summary>
        /// Ajoute une image dans la cellule, redimensionnée proportionnellement pour tenir dans
        /// maxWidthCm × maxHeightCm. Sans hauteur fixe, l'image peut overflow et chevaucher les
        /// lignes suivantes.
        /// </summary>
        private static void AddImageToCell(
            Cell cell,
            string imgPath,
            double maxWidthCm = 2.0,
            double maxHeightCm = 1.2)
        {
            // Spacing is zeroed so the paragraph adds no vertical space around the picture inside
            // the cell.
            Paragraph p = cell.AddParagraph();
            p.Format.Alignment = ParagraphAlignment.Center;
            p.Format.SpaceBefore = Unit.FromPoint(0);
            p.Format.SpaceAfter = Unit.FromPoint(0);

            // Calculer la taille pour préserver le ratio dans la boîte max
            double? displayWidth = null;
            // If the source cannot be read or measured, displayWidth stays null and the width
            // falls back to maxWidthCm below.
            try
            {
                using (System.Drawing.Image src = Noemi.Utilitaires.ToolBox.imageFromFile(imgPath))
                {
                    // Résolution source (pixels → points : 1 pouce = 72 points)
                    double dpiX = src.HorizontalResolution > 0 ? src.HorizontalResolution : 96;
                    // A resolution of zero or less is treated as 96 dpi; e.g. 200 pixels at 96 dpi
                    // is 200 × 72 / 96 = 150 points.
                    double dpiY = src.VerticalResolution > 0 ? src.VerticalResolution : 96;
                    double natW_pt = src.Width  * 72.0 / dpiX;
                    double natH_pt = src.Height * 72.0 / dpiY;

                    double maxW_pt = Unit.FromCentimeter(maxWidthCm).Point;
                    double maxH_pt = Unit.FromCentimeter(maxHeightCm).Point;

                    // Scale = min(max_w/nat_w, max_h/nat_h, 1.0) → ne jamais agrandir.
                    double scale = Math.Min(1.0, Math.Min(maxW_pt / natW_pt, maxH_pt / natH_pt));
                    // Example with the defaults: a 200×100 px image at 96 dpi is 150×75 pt; the
                    // box is about 56.7×34.0 pt; the ratios are 0.378 and 0.454, so scale is 0.378
                    // and the width is about 56.7 pt (height about 28.3 pt).
                    displayWidth = natW_pt * scale;
                }
            }
            catch
            {
                // fallback : largeur fixe
            }

            MigraDocCore.DocumentObjectModel.Shapes.Image img = p.AddImage(imgPath);
            img.LockAspectRatio = true;
            // Only Width is set, with the computed value when it exists and otherwise the full
            // maxWidthCm.
            img.Width = displayWidth.HasValue ? Unit.FromPoint(displayWidth.Value) : Unit.FromCentimeter(maxWidthCm);
            // On ne fixe PAS Height → c'est LockAspectRatio + Width qui donnent la hauteur
            // naturelle (= proportionnelle).
        }

        /// <summary>
        /// Cherche une image pour le code-ref donné dans le répertoire indiqué.
        /// Essaie plusieurs clés en ordre :
        ///   1. Code complet                          (ex: "150-Arc-500 120-avec")
        ///   2. Préfixe avant '-'                     (ex: "150")
        ///   3. Code sans caractères interdits dans un nom de fichier
        ///   4. Préfixe sans caractères interdits
        /// Et chaque extension de _imgExts, puis une recherche insensible à la casse
        /// parmi les fichiers du répertoire.
        /// Retourne true et le chemin complet de la première image trouvée, sinon false.
        /// </summary>
        private static bool TryFindPieceImage(string dir, string codeRef, out string fullPath)
        {
            // fullPath is set to null first, so it is null on every false return.
            fullPath = null;

            if (string.IsNullOrWhiteSpace(dir) || string.IsNullOrWhiteSpace(codeRef))
                return false;

            // The prefix is the text before the first '-', or the whole trimmed code when there is
            // no dash; e.g. "150-Arc-500 120-avec" gives "150".
            string trimmed = codeRef.Trim();
            int dashIdx = trimmed.IndexOf('-');
            string prefix = dashIdx >= 0 ? trimmed.Substring(0, dashIdx) : trimmed;
            char[] invalid = System.IO.Path.GetInvalidFileNameChars();
            // The safe variants drop every character that is not allowed in a file name; e.g. a
            // code containing '/' loses that character.
            string safeTrimmed = new string(trimmed.Where(c => Array.IndexOf(invalid, c) < 0).ToArray());
            string safePrefix = new string(prefix.Where(c => Array.IndexOf(invalid, c) < 0).ToArray());

            // Extensions form the outer loop, so a prefix match with an earlier extension in
            // _imgExts wins over a full-code match with a later one.
            foreach (string ext in _imgExts)
            {
                string candidate = System.IO.Path.Combine(dir, trimmed + ext);
                if (File.Exists(candidate))
                {
                    fullPath = candidate;
                    return true;
                }

                candidate = System.IO.Path.Combine(dir, prefix + ext);
                if (File.Exists(candidate))
                {
                    fullPath = candidate;
                    return true;
                }

                // The safe variant is tried only when it differs from the plain key, so the same
                // path is not checked twice.
                if (!string.Equals(safeTrimmed, trimmed, StringComparison.Ordinal))
                {
                    candidate = System.IO.Path.Combine(dir, safeTrimmed + ext);
                    if (File.Exists(candidate))
                    {
                        fullPath = candidate;
                        return true;
                    }
                }

                if (!string.Equals(safePrefix, prefix, StringComparison.Ordinal))
                {
                    candidate = System.IO.Path.Combine(dir, safePrefix + ext);
                    if (File.Exists(candidate))
                    {
                        fullPath = candidate;
                        return true;
                    }
                }
            }

            // Recherche insensible à la casse parmi les images du répertoire
            try
            {
                // This pass keeps only files whose extension matches _imgExts ignoring case, and
                // then compares the base name to all four keys ignoring case. It returns the first
                // hit in enumeration order, which is not sorted.
                IEnumerable<string> images = Directory.EnumerateFiles(dir)
                    .Where(f => _imgExts.Any(e => string.Equals(System.IO.Path.GetExtension(f), e, StringComparison.OrdinalIgnoreCase)));

                foreach (string file in images)
                {
                    string name = System.IO.Path.GetFileNameWithoutExtension(file);
                    if (string.Equals(name, trimmed, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(name, prefix, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(name, safeTrimmed, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(name, safePrefix, StringComparison.OrdinalIgnoreCase))
                    {
                        fullPath = file;
                        return true;
                    }
                }
            }
            catch
            {
            }

            // The empty catch above also turns directory errors, such as a missing folder, into
            // this false result.
            return false;
        }

        /// <summary>
        /// Place une image centrée (homothétique, aspect-preserving) dans la cellule de départ
        /// (startRow, startCol), dimensionnée pour tenir dans le rectangle couvrant mergeRight
        /// colonnes à droite et mergeDown lignes en dessous, moins un padding.
        ///
        /// Contraintes :
        ///  - Ne JAMAIS étirer l'image en carré : on conserve toujours le ratio width/height.
        ///  - Ne pas dépasser la zone (largeur et hauteur cumulées).
        ///  - Si l'image est trop haute pour rentrer, on la réduit à la hauteur disponible.
        /// </summary>
        public static void PlaceImageFittedInMergedCell(
            Table table,
            List<Unit> columnWidths,
            int startRow,
            int startCol,
            int mergeRight,
            int mergeDown,
            string imgPath,
            double paddingMm = 1.5,
            double minHeightCm = 2.0,
            double fallbackHeightCm = 5.0)
        {
            // 1) Largeur disponible
            Cell startCell = table.Rows[startRow].Cells[startCol];
            // The width is the sum of the widths of columns startCol through startCol +
            // mergeRight, so columnWidths must hold all of those indices; e.g. 3, 4 and 5 cm give
            // 12 cm, about 340.2 pt.
            double availableWidthPt = 0;

            for (int i = 0; i <= mergeRight; i++)
            {
                availableWidthPt += columnWidths[startCol + i].Point;
            }

            // La zone disponible en hauteur : on prend la hauteur des lignes Exactly / AtLeast.
            double availableHeightPt = 0;
            // Only rows with an Exactly or AtLeast height rule add their height; Auto rows add
            // nothing.
            for (int r = startRow; r <= startRow + mergeDown; r++)
            {
                Row row = table.Rows[r];
                if (row.HeightRule == RowHeightRule.Exactly || row.HeightRule == RowHeightRule.AtLeast)
                {
                    availableHeightPt += row.Height.Point;
                }
            }
            // Si la zone est trop petite, on force un fallback.
            if (availableHeightPt < Unit.FromCentimeter(minHeightCm).Point)
            {
                // With the defaults, any total under 2 cm becomes 5 cm, about 141.7 pt, so merged
                // Auto rows still get a usable box.
                availableHeightPt = Unit.FromCentimeter(fallbackHeightCm).Point;
            }

            // Padding mm -> points
            double paddingPt = Unit.FromMillimeter(paddingMm).Point;
            // The padding is removed on both sides and each size is kept at 1 pt or more; 1.5 mm
            // is about 4.25 pt, so 8.5 pt comes off each dimension.
            availableWidthPt  = Math.Max(1, availableWidthPt  - 2 * paddingPt);
            availableHeightPt = Math.Max(1, availableHeightPt - 2 * paddingPt);

            // 2) Remplir la cellule
            Paragraph p = startCell.AddParagraph();
            p.Format.Alignment = ParagraphAlignment.Center;
            p.Format.SpaceBefore = Unit.FromPoint(0);
            p.Format.SpaceAfter  = Unit.FromPoint(0);

            // If the file is missing, italic placeholder text goes in place of the image and no
            // size is computed.
            if (!File.Exists(imgPath))
            {
                p.AddFormattedText("[image introuvable]", MigraDocCore.DocumentObjectModel.TextFormat.Italic);
                return;
            }

            MigraDocCore.DocumentObjectModel.Shapes.Image img = p.AddImage(imgPath);
            img.LockAspectRatio = true;

            using (System.Drawing.Image src = Noemi.Utilitaires.ToolBox.imageFromFile(imgPath))
            {
                // The ratio comes from the pixel sizes only, without the DPI correction that
                // AddImageToCell applies.
                double targetRatio = (double)src.Width / src.Height;

                // Essayer largeur d'abord
                double w1 = availableWidthPt;
                double h1 = w1 / targetRatio;
                // Example: an 800×400 image (ratio 2) in a box of about 331.7×133.2 pt gives h1 ≈
                // 165.8 > 133.2, so the height becomes 133.2 and the width about 266.5. Both Width
                // and Height are set explicitly on each path.
                if (h1 <= availableHeightPt)
                {
                    img.Width  = Unit.FromPoint(w1);
                    img.Height = Unit.FromPoint(h1);
                }
                else
                {
                    // Fallback hauteur
                    img.Height = Unit.FromPoint(availableHeightPt);
                    img.Width  = Unit.FromPoint(availableHeightPt * targetRatio);
                }
            }
        }
    }
}
