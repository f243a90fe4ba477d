/*
 * Builds single-page A4 PDF plans with MigraDocCore. Each public CreationPlan3D… method passes an
 * image path, the title-block data (Cartouche_Param) and one extra value to
 * BuildPlan3DPdfSkeleton, then renders the returned Document and saves it to the given path. The
 * builder lays out one bordered table. Its top row holds the schema image, and its lower rows hold
 * the caption, a red note, the logo and address, the client block, and a characteristics block
 * whose text depends on a type string ("re", "elib", "elibh", "pylone"). Labels come from the
 * Noemi.MesTraductions resources held in maRM, and the private Get…Cell helpers build nested-table
 * cells for the same content.
 */
using System;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.Rendering;
using System.Reflection;
using System.Windows.Forms;
using System.Resources;
using System.IO;
using Noemi.Utilitaires;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;


namespace Noemi.Metier
{
	/// <summary>
	/// Création des plans PDF.
	/// </summary>
	public class PlanPDF
	{

        //Ressources contenant les traductions utilisées (dans la langue de Noémi)
        protected System.Resources.ResourceManager maRM;

        //Permet l'affichage de 2 polices différentes en focrmatedSpan sur sur une ligne de texte
        private Paragraph paraSpan;
        private Paragraph paraSpan2;

        //Fonte du texte dans les PDF
        private Font bold13 = new Font("Arial", 13) { Bold = true };
        /// <summary>
        /// normal7, normal8, the red normal8R and bold13 are used only by the private Get…Cell
        /// helpers; BuildPlan3DPdfSkeleton is static and declares its own fonts.
        /// </summary>
        private Font normal7 = new Font("Arial", 7);
        private Font normal8 = new Font("Arial", 8);
        private Font normal8R = new Font("Arial", 8) { Color = Colors.Red };

        #region constructeur
        /// <summary>
        /// Loads the translation resources from the running assembly so that every plan method can
        /// read its labels through maRM; GetString returns null for a key that is not in the
        /// resources.
        /// </summary>
        public PlanPDF()
		{
            //Ressource contenant les traductions utilisées (dans la langue de Noémi)
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            //Affichage de 2 polices différentes en focrmatedSpan sur sur une ligne de texte
            paraSpan = new Paragraph();
            paraSpan.AddText(" ");

            paraSpan2 = new Paragraph();
            paraSpan2.AddText("");

            // PdfSharp is told to take fonts from the Windows font folder, so "Arial" must be
            // installed on the machine that renders.
            // PDFsharp's UseWindowsFontsUnderWindows: PdfSharpCore's default font resolver already reads the system's fonts.
        }

        #endregion

        #region méthodes

        // Méthode Principale
        public void CreationPlan3DRealiste(
			string cheminDoc, 
			string cheminImage, 
			Cartouche_Param cartouche, 
			string nbPiedsT)
		{
            // Type "re" selects the levels-and-feet layout: nbPiedsT goes into the feet line of
            // the characteristics block, while the level count is read from cartouche.ch_nbniv.
            Document document = BuildPlan3DPdfSkeleton(cheminImage, cartouche, nbPiedsT, maRM, "re");

            PdfDocumentRenderer renderer = new PdfDocumentRenderer() { Document = document };

            // RenderDocument lays the MigraDoc document out as a PDF, and Save then writes that
            // PDF to cheminDoc, so the two calls must stay in this order.
            renderer.RenderDocument();

            renderer.Save(cheminDoc);
            
		}

        public void CreationPlan3DRealisteElib(
    string cheminDoc,
    string cheminImage,
    Cartouche_Param cartouche,
    int nbNiveauModule)
        {
            // No type is passed, so the builder's default "elib" applies: nbNiveauModule is
            // printed as the module count, it selects the anchoring note, and the info_Face.jpg
            // image becomes required.
            Document document = BuildPlan3DPdfSkeleton(cheminImage, cartouche, nbNiveauModule.ToString(), maRM);

            PdfDocumentRenderer renderer = new PdfDocumentRenderer();
            renderer.Document = document;
            try
            {
                renderer.RenderDocument();
            }
            catch (Exception ex)
            {
                // On a rendering failure the full exception text is written to pdf_error_log.txt
                // in the process's current directory, replacing any earlier log; the exception is
                // then rethrown, so no PDF is saved.
                System.IO.File.WriteAllText("pdf_error_log.txt", ex.ToString());
                throw;
            }

            renderer.Save(cheminDoc);
        }

        public void CreationPlan3DRealisteElibH(
    string cheminDoc,
    string cheminImage,
    Cartouche_Param cartouche,
    string nbKit)
        {
            // For "elibh", nb is printed as the kit count and the anchoring count is shown, but
            // there is no module-based anchoring note and no info_Face image.
            Document document = BuildPlan3DPdfSkeleton(cheminImage, cartouche, nbKit, maRM, "elibh");

            PdfDocumentRenderer renderer = new PdfDocumentRenderer() { Document = document };

            renderer.RenderDocument();

            renderer.Save(cheminDoc);
        }

        public void CreationPlan3DRealistePylone(
    string cheminDoc,
    string cheminImage,
    Cartouche_Param cartouche,
    string conf)
        {
            // For "pylone", conf is printed as the pylon type, and the feet/anchoring paragraph is
            // left empty.
            Document document = BuildPlan3DPdfSkeleton(cheminImage, cartouche, conf, maRM, "pylone");

            PdfDocumentRenderer renderer = new PdfDocumentRenderer() { Document = document };

            renderer.RenderDocument();

            renderer.Save(cheminDoc);
        }

        /// <summary>
        /// Returns the finished but unrendered page, and callers handle rendering and saving. type
        /// is compared in lower case; any value other than the four known ones gets the stair
        /// heading and only the common height and weight lines. nb means a feet count, module
        /// count, kit count or pylon type, depending on type.
        /// </summary>
        private static Document BuildPlan3DPdfSkeleton(
    string cheminImage,
    Cartouche_Param cartouche,
    string nb,
    System.Resources.ResourceManager maRM,
    string type = "elib")
        {
            // These fonts are local because a static method cannot read the instance font fields.
            Font bold10 = new Font("Arial", 10) { Bold = true };
            Font bold8 = new Font("Arial", 8) { Bold = true };
            Font bold7 = new Font("Arial", 7) { Bold = true };
            Font italic8 = new Font("Arial", 8) { Italic = true };
            Font normal7 = new Font("Arial", 7);
            Font normal8 = new Font("Arial", 8);

            Document doc = new Document();
            // Setting the Normal style makes Arial the default for every paragraph that has no
            // explicit font.
            doc.Styles["Normal"].Font.Name = "Arial";

            Section section = doc.AddSection();

            // ---- Configuration d’un tableau avec 7 colonnes (4 espaces + 3 blocs)
            double pageWidth = 21.0; // cm
            // These margins feed both PageSetup and the width calculation below, so changing them
            // in this one place keeps the table fitted to the page.
            double leftMargin = 1.0, rightMargin = 1.0;
            double spacer = 0.2;         // largeur des espaces
            int nbSpaces = 4;            // nombre d'espaces
            int nbBlocks = 3;            // blocs utiles

            section.PageSetup.PageFormat = PageFormat.A4;
            section.PageSetup.TopMargin = Unit.FromCentimeter(1.0);
            section.PageSetup.BottomMargin = Unit.FromCentimeter(1.0);
            section.PageSetup.LeftMargin = Unit.FromCentimeter(leftMargin);
            section.PageSetup.RightMargin = Unit.FromCentimeter(rightMargin);

            // --- TABLE À 7 COLONNES
            Table table = new Table
            {
                Borders = { Width = 0.5 }
            };

            // Largeur disponible
            double usableWidth = pageWidth - leftMargin - rightMargin;
            double totalSpacers = spacer * nbSpaces;
            // With a 21 cm page, 1 cm margins and four 0.2 cm spacers, the usable width is 19 cm
            // and the spacers take 0.8 cm. Each of the three blocks is then (19 − 0.8) / 3 ≈ 6.07
            // cm, so the seven columns add up to exactly 19 cm.
            double blockWidth = (usableWidth - totalSpacers) / nbBlocks;

            // Ajout des 7 colonnes
            double[] colWidths = new double[] {
    spacer,
    blockWidth,
    spacer,
    blockWidth,
    spacer,
    blockWidth,
    spacer
};
            // Columns run spacer, block, spacer, block, spacer, block, spacer. Content goes in
            // columns 1, 3 and 5, and the even indices are the gutters whose borders are cleared
            // at the end.
            foreach (double w in colWidths)
                table.AddColumn(Unit.FromCentimeter(w));

            // --- LIGNE 1 : Schéma ---
            Row row = table.AddRow();
            Cell cellSchema = row.Cells[0];
            // Merging right by 6 makes the schema cell span all seven columns.
            cellSchema.MergeRight = 6;
            cellSchema.VerticalAlignment = VerticalAlignment.Center;

            double aspectRatio;
            // The image file is opened only to read its pixel size and is disposed right away;
            // MigraDoc loads the same file again by path below.
            using (var img = Noemi.Utilitaires.ToolBox.imageFromFile(cheminImage))
            {
                aspectRatio = (double)img.Width / img.Height;
            }
            double maxHeight = 20.5;
            double width = maxHeight * aspectRatio;

            double maxAllowedWidth = usableWidth - 1;
            // The schema aims for a height of 20.5 cm. If that would make it wider than the usable
            // width minus 1 cm (18 cm), the width is capped and the height recomputed. Example: a
            // ratio of 1.5 gives 30.75 cm, which is capped to 18 cm wide by 12 cm high; a ratio of
            // 0.75 gives 15.375 cm, which is kept at 20.5 cm high.
            if (width > maxAllowedWidth)
            {
                width = maxAllowedWidth;
                maxHeight = width / aspectRatio;
            }


            Paragraph parImg = cellSchema.AddParagraph();
            parImg.Format.Alignment = ParagraphAlignment.Center;

            var imgShape = parImg.AddImage(cheminImage);
            imgShape.LockAspectRatio = true;
            // Both sizes are set from the computed values, which already preserve the image's
            // ratio.
            imgShape.Height = Unit.FromCentimeter(maxHeight);
            imgShape.Width = Unit.FromCentimeter(width);

            // --- espace
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(spacer);
            row.Cells[0].MergeRight = 6;

            // --- LIGNE 2 : Légende "Schéma / Non approuvé" ---
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(1.0);

            // The English fallback text is used when the resource key is missing, because
            // GetString then returns null.
            Paragraph para = row.Cells[1].AddParagraph(maRM.GetString("Schema") ?? "OUTLINE DRAWING");
            para.Format.Font.Bold = true;

            para = row.Cells[1].AddParagraph(maRM.GetString("Execution") ?? "(DRAWING NOT APPROVED FOR EXECUTION)");
            para.Format.Font.Size = 7;

            row.Cells[1].Format.Alignment = ParagraphAlignment.Center;
            row.Cells[1].VerticalAlignment = VerticalAlignment.Center;

            // This caption row is kept so that the client block (column 3) and the characteristics
            // block (column 5) can be placed in it later and merged down over the rows that
            // follow.
            Row ligneCentrale = row;

            // --- espace
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(spacer);
            // Spacer rows merge only columns 0–2, because columns 3 and 5 of these rows are
            // covered by the MergeDown from ligneCentrale.
            row.Cells[0].MergeRight = 2;

            // --- LIGNE 4 : Note ---
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(1.0);
            var colNote = row.Cells[1];
            // The note is drawn in red 8 pt Arial, with an English fallback when the key is
            // missing.
            colNote.AddParagraph().AddFormattedText(maRM.GetString("NotaTE") ?? "NB: The design, dimensioning and stability of the shoring are the responsibility of the company which is solely in charge of erection.",
                new MigraDocCore.DocumentObjectModel.Font("Arial", 8) { Color = Colors.Red });
            colNote.Format.Alignment = ParagraphAlignment.Left;

            // --- espace
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(spacer);
            row.Cells[0].MergeRight = 2;

            // --- LIGNE image + adresse--- 
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(3.0);
            // colImage and cellAdr below are the same cell (column 1), so the logo paragraph and
            // the address paragraph stack inside one 3 cm-high cell.
            var colImage = row.Cells[1];
            colImage.Format.Alignment = ParagraphAlignment.Center;
            colImage.VerticalAlignment = VerticalAlignment.Center;

            Paragraph paraImg = colImage.AddParagraph();
            paraImg.Format.Alignment = ParagraphAlignment.Center;

            var im = paraImg.AddImage(Constante.logoPath);

            im.Width = Unit.FromCentimeter(4);
            im.LockAspectRatio = true;
            String strAdresse1;
            String strAdresse2;
            try
            {
                S_WinReg winReg = S_WinReg.Instance;
                // The address and phone come from S_WinReg parameters. If any read throws, fixed
                // placeholder text is used so the plan still builds; only the phone number is
                // printed here.
                strAdresse1 = winReg.getParamReg("Adresse1") + "\n" + winReg.getParamReg("Adresse2");
                strAdresse2 = "TEL : " + winReg.getParamReg("Telephone");
            }
            catch
            {
                strAdresse1 = "1 rue de l'Exemple\n00000 VILLE-EXEMPLE";
                strAdresse2 = "TEL : 00 00 00 00 00 - FAX : 00 00 00 00 01";
            }

            var cellAdr = row.Cells[1];
            Paragraph paraAdr = cellAdr.AddParagraph();
            // The leading newline and the blank line separate the address from the logo above and
            // from the phone line below.
            paraAdr.AddFormattedText("\n" + strAdresse1 + "\n\n", normal7);
            paraAdr.AddFormattedText(strAdresse2, normal7);
            cellAdr.Format.Alignment = ParagraphAlignment.Center;

            Cell iiu = ligneCentrale.Cells[3];
            Paragraph paraCli = iiu.AddParagraph();
            paraCli.Format.Alignment = ParagraphAlignment.Left;
            // These labels have no fallback: a missing key or a null title-block field
            // concatenates as an empty string.
            paraCli.AddFormattedText(maRM.GetString("Client") + "\n", bold10);
            paraCli.AddText(cartouche.ch_Client + "\n\n");
            paraCli.AddFormattedText(maRM.GetString("Chantier") + " :\n", bold10);
            paraCli.AddText(cartouche.ch_Chantier + "\n\n");
            paraCli.AddText(maRM.GetString("DateC") + " " + cartouche.ch_Date + "\n");
            paraCli.AddText(maRM.GetString("NumPlan") + " " + cartouche.ch_NoPlan + "\n");
            paraCli.AddText(maRM.GetString("TypeMat") + " " + cartouche.ch_Materiel);

            // MergeDown = 4 stretches the client block from the caption row over the spacer, note,
            // spacer and logo rows, five rows in all.
            ligneCentrale.Cells[3].MergeDown = 4;

            // --- Colonne 3 : Caractéristiques
            Cell cellCarac = ligneCentrale.Cells[5];
            // The characteristics block spans the same five rows as the client block.
            cellCarac.MergeDown = 4;
            cellCarac.VerticalAlignment = VerticalAlignment.Top;

            Paragraph paraCarac = cellCarac.AddParagraph();
            paraCarac.Format.Alignment = ParagraphAlignment.Left;
            paraCarac.Format.SpaceAfter = Unit.FromCentimeter(0.2);


            // The heading is translated only for "re"; "pylone" and every other type get fixed
            // French headings.
            if (type.ToLower() == "re")
            {
                paraCarac.AddFormattedText("  " + maRM.GetString("CaracteristiqueTE") + "\n", bold8);
            }
            else if (type.ToLower() == "pylone")
            {
                paraCarac.AddFormattedText("CARACTERISTIQUES DU PYLÔNE\n", bold8);
            }
            else
            {
                paraCarac.AddFormattedText("CARACTERISTIQUES DE L'ESCALIER\n", bold8);
            }


            Paragraph paraCarac2 = cellCarac.AddParagraph();
            paraCarac2.Format.Alignment = ParagraphAlignment.Left;
            paraCarac2.Format.SpaceBefore = Unit.FromCentimeter(1.0);
            paraCarac2.Format.SpaceAfter = Unit.FromCentimeter(1.0);

            // The type-specific counts come first. Only "elib" also prints the wall-side face
            // taken from the title block.
            if (type.ToLower() == "elib")
            {
                paraCarac2.AddFormattedText("Nb de modules : ", bold8);
                paraCarac2.AddFormattedText(nb + "\n", bold8);
                paraCarac2.AddFormattedText("Face côté mur : ", bold8);
                paraCarac2.AddFormattedText(cartouche.ch_face + "\n\n", bold8);
            }
            else if (type.ToLower() == "elibh")
            {
                paraCarac2.AddFormattedText("Nb de kit : ", bold8);
                paraCarac2.AddFormattedText(nb + "\n", bold8);
            }
            else if (type.ToLower() == "re")
            {
                paraCarac2.AddFormattedText(maRM.GetString("NbNiveau") + " : ", bold8);
                paraCarac2.AddFormattedText(cartouche.ch_nbniv + "\n", bold8);
            }
            else if (type.ToLower() == "pylone")
            {
                paraCarac2.AddFormattedText("Type de Pylône : " + nb + " \n\n", bold8);
            }

            // The height range and weight lines are printed for every type.
            paraCarac2.AddFormattedText(maRM.GetString("HautMin") + " : ", italic8);
            paraCarac2.AddFormattedText(cartouche.ch_hautmin + "\n", normal8);
            paraCarac2.AddFormattedText(maRM.GetString("HautMax") + " : ", italic8);
            paraCarac2.AddFormattedText(cartouche.ch_hautmax + "\n\n", normal8);
            paraCarac2.AddFormattedText(maRM.GetString("PoidsTE"), bold8);
            paraCarac2.AddFormattedText(cartouche.ch_Poids + "\n", normal8);

            // --- Paragraphe 2 : Pieds ---
            Paragraph paraCarac3 = cellCarac.AddParagraph();
            paraCarac3.Format.Alignment = ParagraphAlignment.Left;
            paraCarac3.Format.SpaceBefore = Unit.FromCentimeter(1.5); // Espace avant ce paragraphe

            if (type.ToLower() == "re")
            {
                // For "re", the feet line appears only when nb is non-empty, and the fork line
                // only when ch_fourche is set.
                if (!string.IsNullOrEmpty(nb))
                {
                    paraCarac3.AddFormattedText("  " + maRM.GetString("TourA") + nb + maRM.GetString("PiedsTE") + "\n", normal8);

                }
                if (!string.IsNullOrEmpty(cartouche.ch_fourche))
                {
                    // A fork equal to the "Fourche3" resource text is printed alone; any other
                    // value is followed by the FourcheNonRep line.
                    if (cartouche.ch_fourche == maRM.GetString("Fourche3"))
                    {
                        paraCarac3.AddFormattedText("  " + cartouche.ch_fourche + "\n", normal8);
                    }
                    else
                    {
                        paraCarac3.AddFormattedText("  " + cartouche.ch_fourche + "\n" + "  " + maRM.GetString("FourcheNonRep") + "\n", normal8);
                    }
                }
            }
            else if (type.ToLower() != "pylone")
            {
                // elib, elibh and any unknown type show the anchoring count here; "pylone" skips
                // this paragraph entirely.
                paraCarac3.AddFormattedText("Nb d'amarrages : ", bold7);
                paraCarac3.AddFormattedText(cartouche.ch_Amarrage + "\n", normal8);

                // The module note applies only to "elib" with a numeric nb. "3" or more gives the
                // note about anchoring every three modules, "2" gives the wind note, and "1", "0"
                // or a non-numeric value adds nothing.
                if (int.TryParse(nb, out int nbModules) && type.ToLower() == "elib")
                {
                    if (nbModules > 2)
                    {
                        paraCarac3.AddFormattedText("Amarrages obligatoires à partir de 3 modules, puis tous les 3 modules.", normal8);
                    }
                    else if (nbModules == 2)
                    {
                        paraCarac3.AddFormattedText("Amarrages obligatoires pour un vent supérieur à 72 km/h", normal8);
                    }
                }
            }

            // This reapplies the MergeDown already set on the same cell, so it stays at 4.
            cellCarac.MergeDown = 4;

            // --- Ligne de fin
            row = table.AddRow();
            row.Height = Unit.FromCentimeter(spacer);
            row.Cells[0].MergeRight = 6;
            // The closing row spans all columns and has no top border.
            row.Cells[0].Borders.Top.Width = 0;

            // The loop skips the schema row and the closing row. In the rows between, it removes
            // the top and bottom lines of the gutter columns 0, 2, 4 and 6.
            for (int i = 1; i < table.Rows.Count - 1; i++)
            {
                foreach (int colIdx in new[] { 0, 2, 4, 6 })
                {
                    Cell c = table.Rows[i].Cells[colIdx];
                    c.Borders.Top.Width = 0;
                    c.Borders.Bottom.Width = 0;
                }
            }

            section.Add(table);

            // --- Insertion de l’image info_Face.jpg à droite ---
            if (type.ToLower() == "elib")
            {
                // Only "elib" adds info_Face.jpg, from a path under Constante.CheminBase. A
                // missing file throws FileNotFoundException before anything is rendered.
                string cheminInfoFace = Constante.CheminBase + "\\Images TALSAVIK\\info_Face.jpg";

                if (!System.IO.File.Exists(cheminInfoFace))
                    throw new System.IO.FileNotFoundException("Image info_Face.jpg introuvable", cheminInfoFace);

                var frame = section.AddTextFrame();
                frame.Width = Unit.FromCentimeter(2);
                frame.Height = Unit.FromCentimeter(2);
                // The frame is positioned against the page rather than the text flow, so it
                // overlays the table.
                frame.RelativeHorizontal = RelativeHorizontal.Page;
                frame.RelativeVertical = RelativeVertical.Page;

                // Position 0.5 cm depuis le bord droit de la zone utile
                double left = section.PageSetup.LeftMargin.Centimeter + usableWidth - 2.5; // 0.5cm de marge droite
                // With the default margins, left = 1 + 19 − 2.5 = 17.5 cm, so the 2 cm frame ends
                // 0.5 cm inside the right margin. For an uncapped schema, top = 1 + 20.5 − 2 =
                // 19.5 cm, which puts the frame's bottom near the schema's bottom edge.
                double top = section.PageSetup.TopMargin.Centimeter + maxHeight - 2;    // aligné sur le bas du schéma

                frame.Left = Unit.FromCentimeter(left);
                frame.Top = Unit.FromCentimeter(top);

                var img = frame.AddParagraph().AddImage(cheminInfoFace);
                img.LockAspectRatio = true;
                img.Width = Unit.FromCentimeter(2);
            }

            return doc;

        }

        // Ne Doit plus servir à rien à priori

        #region méthodes privées
        /// <summary>
        /// Schéma
        /// </summary>
        private Cell GetCellShema()
        {
            // Colonne schéma
            Table tableSchema = new Table();
            tableSchema.Borders.Width = 0;

            // Builds a borderless one-column 15 cm table of caption, spacer, justified red note,
            // spacer and contact rows, and returns it wrapped in a new borderless cell.
            Column columnSchema = tableSchema.AddColumn(Unit.FromCentimeter(15));

            // ligne : Schéma, mention "non approuvé pour exécution"
            Row rowSchema1 = tableSchema.AddRow();
            Paragraph paraSchema1 = rowSchema1.Cells[0].AddParagraph();
            paraSchema1.AddFormattedText(maRM.GetString("Schema") + "\n", bold13);
            paraSchema1.AddFormattedText(maRM.GetString("Execution"), normal8);
            rowSchema1.Cells[0].Format.Alignment = ParagraphAlignment.Center;
            rowSchema1.Cells[0].VerticalAlignment = VerticalAlignment.Center;
            rowSchema1.Height = Unit.FromCentimeter(1.25);

            //ligne vide
            Row rowSchema2 = tableSchema.AddRow();
            rowSchema2.Height = Unit.FromCentimeter(.25);
            rowSchema2.Cells[0].AddParagraph(" ");

            // ligne : note
            Row rowSchema3 = tableSchema.AddRow();
            rowSchema3.Cells[0].AddParagraph().AddFormattedText(maRM.GetString("NotaTE"), normal8R);
            rowSchema3.Cells[0].Format.Alignment = ParagraphAlignment.Justify;

            rowSchema3.Height = Unit.FromCentimeter(1.5);

            Row rowSchema4 = tableSchema.AddRow();
            rowSchema4.Height = Unit.FromCentimeter(.25);
            rowSchema4.Cells[0].AddParagraph(" ");

            // ligne contact
            Row rowSchema5 = tableSchema.AddRow();
            // Only the first element of the contact cell, its nested table, is moved into this
            // row; the wrapping Cell itself is not.
            rowSchema5.Cells[0].Elements.Add(GetCellContact().Elements[0]);

            Cell cellSchema = new Cell();
            cellSchema.Elements.Add(tableSchema);
            cellSchema.Borders.Width = 0;
            rowSchema5.Height = Unit.FromCentimeter(6);
            return cellSchema;
        }
        /// <summary>
        /// Contient les styles logo et adresse tel
        /// </summary>
        private Cell GetCellContact()
        {
            // Colonne contact
            Table tableContact = new Table();
            tableContact.Borders.Width = 0;

            Column columnContact = tableContact.AddColumn(Unit.FromCentimeter(15));

            // ligne logo
            Row rowl = tableContact.AddRow();
            // Only the first element of GetCellLogo's cell (the image) is placed in this row, and
            // the address row is then filled the same way from GetCellAdresseTel.
            rowl.Cells[0].Elements.Add(GetCellLogo().Elements[0]);

            // ligne : adresse + tél
            Row rowAT = tableContact.AddRow();
            rowAT.Cells[0].Elements.Add(GetCellAdresseTel().Elements[0]);

            Cell cellContact = new Cell();
            cellContact.Elements.Add(tableContact);
            cellContact.Format.Alignment = ParagraphAlignment.Center;
            rowAT.Height = Unit.FromCentimeter(2.9);
            return cellContact;

        }

        /// <summary>
        /// Logo
        /// </summary>
        private Cell GetCellLogo()
        {
            // The logo is loaded through MigraDocImages.Source from Constante.logoPath and shown 4
            // cm wide with its ratio locked.
            Image image = new Image { Source = MigraDocImages.Source(Constante.logoPath) };
            image.LockAspectRatio = true;
            image.Width = Unit.FromCentimeter(4.0);
            Cell cellLogo = new Cell();
            cellLogo.Elements.Add(image);
            cellLogo.Format.Alignment = ParagraphAlignment.Center;
            cellLogo.Borders.Width = 0;
            return cellLogo;
        }

        /// <summary>
        /// Adresse + téléphone
        /// </summary>
        private Cell GetCellAdresseTel()
        {
            String strAdresse1;
            String strAdresse2;
            try
            {
                S_WinReg winReg = S_WinReg.Instance;
                strAdresse1 = winReg.getParamReg("Adresse1") + "\n" + winReg.getParamReg("Adresse2");
                // This version appends the fax number, also read through S_WinReg, after the phone
                // number.
                strAdresse2 = "TEL : " + winReg.getParamReg("Telephone") + " - FAX : " + winReg.getParamReg("Fax");
            }
            catch
            {
                // Valeurs de secours si erreur d'accès au registre
                strAdresse1 = "1 rue de l'Exemple\n00000 VILLE-EXEMPLE";
                // The placeholder address and numbers are used when any registry read throws.
                strAdresse2 = "TEL : 00 00 00 00 00 - FAX : 00 00 00 00 01";
            }

            Cell cellAdresseTel = new Cell();
            Paragraph paraAdresseTel = cellAdresseTel.AddParagraph();
            paraAdresseTel.AddFormattedText("\n" + strAdresse1 + "\n\n", normal7);
            paraAdresseTel.AddFormattedText(strAdresse2, normal7);
            cellAdresseTel.Format.Alignment = ParagraphAlignment.Center;
            cellAdresseTel.Borders.Width = 0;
            return cellAdresseTel;
        }
        #endregion
    #endregion



}


/// <summary>
/// Holds one stabiliser's state in public fields: an active flag, a height, a width and two integer
/// indexes. The empty constructor leaves them at false and 0.
/// </summary>
public class Stabilisateur
    {
        public Stabilisateur()
        { }
        public bool active;
        public float hauteur;
        public float largeur;
        public int indexHauteur;
        public int indexLargeur;
    }

}
