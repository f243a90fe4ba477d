/*
 * Builds one Word table for a PoutrelleMat: a charge line, a support-reaction line, a header row,
 * then one row each for the quantities labelled M, V, R and δ. Each of those four rows shows the
 * value read from p, its resistance or limit, a ratio string, and a verdict from StrVerif,
 * coloured by the matching Verif flag. The single method first builds the row heights, table
 * properties and every cell, then puts the cells into rows and the rows into the table.
 * Horizontal-merge properties for rows 1 and 2 are added last, and they still reach the table
 * because the cells are the same objects already in its tree. Label text comes from the maRM field
 * by key, so the wording follows whatever maRM returns.
 */
using System;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Note de calcul des vérifications poutrelles à l'ELS et à l'ELU.
    /// La note de calcul est exprimée sous forme d'un flux sur lequel
    /// on peut écrire. Le type de note de calcul dépend des informations
    /// importée. La note de calcul d'un projet réel comprendra un chapitre
    /// présentant les données Importées. Une note de calcul à partir d'un
    /// fichier de vérification externe ne présentera que des vérifications.
    /// Le flux peut ensuite être transformé en PDF ou RTF ou même Word selon
    /// les besoin.
    /// </summary>
    public partial class NoteCalculVerif:NoteCalculBase
    {
        /// <summary>
        /// Returns a new Table without adding it to any document; the caller decides where it goes.
        /// p supplies every value as a preformatted string or a flag, and nothing here reformats
        /// them. isSecondaire changes only row 1: its height (273 instead of 541) and the form of
        /// the charge text.
        /// </summary>
        private Table createTabCasPart(PoutrelleMat p, bool isSecondaire)
        {
            // The seven rows are created up front so each can get its TableRowProperties before
            // any cell. The properties element must come first in a row, and appending it now
            // keeps that order when cells are appended much later.
            Table t = new Table();
            TableRow tr1 = new TableRow();
            TableRow tr2 = new TableRow();
            TableRow tr3 = new TableRow();
            TableRow tr4 = new TableRow();
            TableRow tr5 = new TableRow();
            TableRow tr6 = new TableRow();
            TableRow tr7 = new TableRow();

            // Row height is in twentieths of a point. 541 gives 27.05 pt and 273 gives 13.65 pt,
            // so the non-secondary charge row is about twice as tall as the secondary one.
            TableRowProperties tr_p = new TableRowProperties();
            TableRowHeight trh = new TableRowHeight();

            if (isSecondaire)
                trh.Val = new UInt32Value(273u);
            else
                trh.Val = new UInt32Value(541u);

            // An Exact height rule holds the row at the given height whatever its content, so the
            // row does not grow to fit a longer charge string.
            trh.HeightType = new EnumValue<HeightRuleValues>();
            trh.HeightType.Value = HeightRuleValues.Exact;

            tr_p.Append(trh);
            tr1.Append(tr_p);

            // Rows 2 and 3 get the same exact 273 (13.65 pt) height. Each row needs its own
            // TableRowProperties and TableRowHeight instances because an OpenXML element that
            // already has a parent cannot be appended again.
            TableRowProperties tr1_row_prop = new TableRowProperties();
            TableRowHeight tr1_height_rule = new TableRowHeight();
            tr1_height_rule.Val = new UInt32Value(273 * 1u);
            tr1_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr1_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr1_row_prop.Append(tr1_height_rule);
            tr2.Append(tr1_row_prop);
            TableRowProperties tr2_row_prop = new TableRowProperties();
            TableRowHeight tr2_height_rule = new TableRowHeight();
            tr2_height_rule.Val = new UInt32Value(273 * 1u);
            tr2_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr2_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr2_row_prop.Append(tr2_height_rule);
            tr3.Append(tr2_row_prop);
            // Rows 4 to 7, which hold the four checked quantities, are fixed at 302, that is 15.1
            // pt, slightly taller than rows 2 and 3.
            TableRowProperties tr3_row_pro = new TableRowProperties();
            TableRowHeight tr3_row_height_rule = new TableRowHeight();
            tr3_row_height_rule.Val = new UInt32Value(302 * 1u);
            tr3_row_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr3_row_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr3_row_pro.Append(tr3_row_height_rule);
            tr4.Append(tr3_row_pro);
            TableRowProperties tr4_row_pro = new TableRowProperties();
            TableRowHeight tr4_row_height_rule = new TableRowHeight();
            tr4_row_height_rule.Val = new UInt32Value(302 * 1u);
            tr4_row_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr4_row_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr4_row_pro.Append(tr4_row_height_rule);
            tr5.Append(tr4_row_pro);
            TableRowProperties tr5_row_pro = new TableRowProperties();
            TableRowHeight tr5_row_height_rule = new TableRowHeight();
            tr5_row_height_rule.Val = new UInt32Value(302 * 1u);
            tr5_row_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr5_row_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr5_row_pro.Append(tr5_row_height_rule);
            tr6.Append(tr5_row_pro);
            TableRowProperties tr6_row_pro = new TableRowProperties();
            TableRowHeight tr6_row_height_rule = new TableRowHeight();
            tr6_row_height_rule.Val = new UInt32Value(302 * 1u);
            tr6_row_height_rule.HeightType = new EnumValue<HeightRuleValues>();
            tr6_row_height_rule.HeightType.Value = HeightRuleValues.Exact;
            tr6_row_pro.Append(tr6_row_height_rule);
            tr7.Append(tr6_row_pro);

            // All six border sides are set to Thick: top, bottom, left, right and the inside
            // horizontal and vertical lines. Every cell, including the merged title cells, is
            // therefore boxed.
            TableProperties tableProperties1 = new TableProperties();

            TableBorders tableBorders1 = new TableBorders();
            TopBorder topBorder1 = new TopBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(topBorder1);

            BottomBorder bottomBorder1 = new BottomBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(bottomBorder1);

            RightBorder rightBorder1 = new RightBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(rightBorder1);

            LeftBorder leftBorder1 = new LeftBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(leftBorder1);

            InsideHorizontalBorder insideHorizontalBorder1 = new InsideHorizontalBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(insideHorizontalBorder1);

            InsideVerticalBorder insideVerticalBorder1 = new InsideVerticalBorder() { Val = BorderValues.Thick };

            tableBorders1.AppendChild(insideVerticalBorder1);

            tableProperties1.AppendChild<TableBorders>(tableBorders1);
            // tableProperties2 and tableProperties3 are aliases of tableProperties1, not copies.
            // The width and justification therefore land in the same single TableProperties that
            // is later appended to t.
            TableProperties tableProperties2 = tableProperties1;
            // 8536 dxa is 8536 twentieths of a point, that is 426.8 pt, about 15.06 cm.
            tableProperties2.AppendChild<TableWidth>(new TableWidth() { Type = TableWidthUnitValues.Dxa, Width = "8536" });
            TableProperties tableProperties3 = tableProperties1;
            tableProperties3.TableJustification = new TableJustification() { Val = TableRowAlignmentValues.Center };

            // The table properties are appended before any row, so the table's properties element
            // comes first as the document format expects.
            t.AppendChild<TableProperties>(tableProperties1);


            // Row 1, cell 1 carries the charge text. Cells 2 to 4 of this row stay empty and are
            // merged into this one at the end of the method, so the text spans the whole table
            // width.
            TableCell toprowtablecell1tablerow1 = new TableCell();

            // In the secondary case the text is the "Charge" string, then ": ", then
            // p.GetCharges(). Otherwise three runs build "<Charge> F", a subscripted "i", then
            // "([m]) = [daN] : <charges>". The last run sets Space to Preserve so that leading or
            // trailing spaces in that text are kept rather than dropped.
            if(isSecondaire)
                toprowtablecell1tablerow1.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("Charge") + ": " + p.GetCharges()))));
            else
                toprowtablecell1tablerow1.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("Charge") + " F")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("i")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("([m]) = [daN] : " + p.GetCharges()) { Space = SpaceProcessingModeValues.Preserve })));

            // Each placeholder cell gets an empty paragraph because a Word table cell must contain
            // at least one paragraph. These cells become the Continue side of the merge.
            TableCell toprowtablecell2tablerow1 = new TableCell(new Paragraph(new Run(new Text(""))));
            TableCell toprowtablecell3tablerow1 = new TableCell(new Paragraph(new Run(new Text(""))));
            TableCell toprowtablecell4tablerow1 = new TableCell(new Paragraph(new Run(new Text(""))));

            // Row 2 uses the same three-run layout as the non-secondary charge line, giving
            // "<ReactionAppui> R", a subscripted "i", then "([m]) = [daN] : " followed by
            // p.StrCoordonnees. It is also shown in one merged cell.
            TableCell toprowtablecell1tablerow2 = new TableCell();

            toprowtablecell1tablerow2.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("ReactionAppui") + " R")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("i")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("([m]) = [daN] : " + p.StrCoordonnees) { Space = SpaceProcessingModeValues.Preserve })));

            TableCell toprowtablecell2tablerow2 = new TableCell(new Paragraph(new Run(new Text(""))));
            TableCell toprowtablecell3tablerow2 = new TableCell(new Paragraph(new Run(new Text(""))));
            TableCell toprowtablecell4tablerow2 = new TableCell(new Paragraph(new Run(new Text(""))));

            // Row 3 is the header row. Each of its four cells gets a fixed width (2843, 1994, 2279
            // and 1418 dxa, 8534 in total), and rows 4 to 7 set no widths of their own. Unlike the
            // other three headers, this first one has no Justification, so its text keeps the
            // default alignment.
            TableCell toprowtablecell1tablerow3 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("SollicitationCalculMax")))));

            toprowtablecell1tablerow3.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));
            toprowtablecell1tablerow3.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Dxa, Width = "2843" }));

            TableCell toprowtablecell2tablerow3 = new TableCell();

            // This is the header for the limit column, read from maRM with key "LimiteAdmissible".
            // It is centred vertically and horizontally.
            toprowtablecell2tablerow3.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("LimiteAdmissible")))));
            toprowtablecell2tablerow3.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Dxa, Width = "1994" }));

            TableCell toprowtablecell3tablerow3 = new TableCell();

            // This is the header for the ratio column, read from maRM with key "TauxTravailMax".
            // It is centred like the limit header.
            toprowtablecell3tablerow3.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("TauxTravailMax")))));
            toprowtablecell3tablerow3.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Dxa, Width = "2279" }));

            TableCell toprowtablecell4tablerow3 = new TableCell();

            // This is the header for the verdict column, read from maRM with key "Verification".
            // Its width, 1418, is the narrowest of the four.
            toprowtablecell4tablerow3.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("Verification")), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }))));
            toprowtablecell4tablerow3.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Dxa, Width = "1418" }));

            // The four value colours are separate Color instances even though they share one
            // value. Each goes into a different RunProperties, and an element can have only one
            // parent. They colour the values of M_Ed, V_Ed, R_Ed and δ_max.
            Color color_med = new Color() { Val = "0070C0" };
            Color color_ved = new Color() { Val = "0070C0" };
            Color color_red = new Color() { Val = "0070C0" };
            Color color_f = new Color() { Val = "0070C0" };

            // Row 4, column 1 is built from four runs. They hold "M", a subscripted "Ed", " = "
            // with Space Preserve so its edge spaces survive, and p.StrMed coloured by color_med.
            // Putting the value in its own run lets only the number take the colour.
            TableCell toprowtablecell1tablerow4 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("M")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Ed")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = ") { Space = SpaceProcessingModeValues.Preserve }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_med), new Text(p.StrMed))));

            toprowtablecell1tablerow4.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            // Column 2 shows the resistance, "M" with subscript "Rd" then " = " plus p.StrMrd. The
            // label and value share one run, so the resistance keeps the default text colour.
            TableCell toprowtablecell2tablerow4 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("M")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Rd")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = " + p.StrMrd) { Space = SpaceProcessingModeValues.Preserve })));

            toprowtablecell2tablerow4.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            TableCell toprowtablecell3tablerow4 = new TableCell();

            // Column 3 prints p.StrPrcMrd centred and exactly as given, so any rounding or unit in
            // the ratio comes from p.
            toprowtablecell3tablerow4.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(p.StrPrcMrd))));

            TableCell toprowtablecell4tablerow4 = new TableCell();

            var color_split_mdr = new Color() { Val = "FF0000" };

            // The verdict colour depends only on p.VerifMrd. True gives 008000, which is green,
            // and false gives FF0000, which is red.
            if (p.VerifMrd)
                color_split_mdr = new Color() { Val = "008000" };
            else
                color_split_mdr = new Color() { Val = "FF0000" };

            // The verdict wording comes from StrVerif with the same flag used for the colour, so
            // text and colour agree for the row. For example, VerifMrd false gives StrVerif(false)
            // in red.
            toprowtablecell4tablerow4.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_split_mdr), new Text(StrVerif(p.VerifMrd)))));

            // Row 5 repeats the row 4 pattern for V. It holds V_Ed with p.StrVed in the value
            // colour, V_Rd with p.StrVrd, the ratio p.StrPrcVrd, and a verdict driven by
            // p.VerifVrd.
            TableCell toprowtablecell1tablerow5 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("V")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Ed")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = ") { Space = SpaceProcessingModeValues.Preserve }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_ved), new Text(p.StrVed))));

            toprowtablecell1tablerow5.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            TableCell toprowtablecell2tablerow5 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("V")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Rd")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = " + p.StrVrd) { Space = SpaceProcessingModeValues.Preserve })));

            toprowtablecell2tablerow5.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            TableCell toprowtablecell3tablerow5 = new TableCell();

            toprowtablecell3tablerow5.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(p.StrPrcVrd))));

            TableCell toprowtablecell4tablerow5 = new TableCell();

            var color_split_vrd = new Color() { Val = "FF0000" };

            // Same rule as row 4: VerifVrd true selects 008000 and false selects FF0000 for the
            // shear verdict text.
            if (p.VerifVrd)
                color_split_vrd = new Color() { Val = "008000" };
            else
                color_split_vrd = new Color() { Val = "FF0000" };

            toprowtablecell4tablerow5.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_split_vrd), new Text(StrVerif(p.VerifVrd)))));

            // Row 6 applies the pattern to R, but the subscript is "Ed " with a trailing space and
            // the value run starts with a space. For StrRed "12", the cell therefore reads "R",
            // subscript "Ed ", then " = " and " 12", wider spacing than rows 4 and 5.
            TableCell toprowtablecell1tablerow6 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("R")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Ed ")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = ") { Space = SpaceProcessingModeValues.Preserve }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_red), new Text(" " + p.StrRed))));

            toprowtablecell1tablerow6.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            // The resistance cell for R shows "R", subscript "Rd", then " = " and p.StrRrd, in the
            // default colour like the other resistance cells.
            TableCell toprowtablecell2tablerow6 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("R")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Rd")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = " + p.StrRrd) { Space = SpaceProcessingModeValues.Preserve })));

            toprowtablecell2tablerow6.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            TableCell toprowtablecell3tablerow6 = new TableCell();

            // The ratio for R, p.StrPrcRrd, is centred in column 3, matching rows 4 and 5.
            toprowtablecell3tablerow6.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(p.StrPrcRrd))));

            TableCell toprowtablecell4tablerow6 = new TableCell();

            var color_split_rrd = new Color() { Val = "FF0000" };

            // The verdict colour for R follows p.VerifRrd: true selects 008000 and false selects
            // FF0000.
            if (p.VerifRrd)
                color_split_rrd = new Color() { Val = "008000" };
            else
                color_split_rrd = new Color() { Val = "FF0000" };

            toprowtablecell4tablerow6.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_split_rrd), new Text(StrVerif(p.VerifRrd)))));

            // Row 7 is labelled δ with subscript "max ", and like row 6 its value run starts with
            // a space before p.StrF in the value colour.
            TableCell toprowtablecell1tablerow7 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("δ")), new Run(new RunProperties(new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }), new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("max ")), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(" = ") { Space = SpaceProcessingModeValues.Preserve }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_f), new Text(" " + p.StrF))));

            toprowtablecell1tablerow7.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            // The limit column here is not a resistance symbol but the literal text "L / 300 = "
            // followed by p.StrFLA. The limit value itself arrives preformatted from p.
            TableCell toprowtablecell2tablerow7 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("L / 300 = " + p.StrFLA))));

            toprowtablecell2tablerow7.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }));

            TableCell toprowtablecell3tablerow7 = new TableCell();

            // The ratio for row 7 is p.StrPrcF, centred like the other ratio cells.
            toprowtablecell3tablerow7.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(p.StrPrcF))));

            TableCell toprowtablecell4tablerow7 = new TableCell();

            var color_split_flech = new Color() { Val = "FF0000" };

            // The verdict colour for row 7 follows p.VerifF with the same green-or-red rule as
            // rows 4 to 6.
            if (p.VerifF)
                color_split_flech = new Color() { Val = "008000" };
            else
                color_split_flech = new Color() { Val = "FF0000" };

            toprowtablecell4tablerow7.Append(new TableCellProperties(new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center }), new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Center }), new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }, color_split_flech), new Text(StrVerif(p.VerifF)))));

            // Shading with fill E7E6E6 goes on the two title cells (row 1 and row 2, cell 1) and
            // on all four header cells of row 3. Data rows 4 to 7 stay unshaded. Each cell gets
            // its own TableCellProperties and Shading instance because elements cannot be shared
            // between parents.
            TableCellProperties tc1r1_cell_prop = new TableCellProperties();
            TableCellProperties tc1r2_cell_prop = new TableCellProperties();
            TableCellProperties tc1r3_cell_prop = new TableCellProperties();
            TableCellProperties tc2r3_cell_prop = new TableCellProperties();
            TableCellProperties tc3r3_cell_prop = new TableCellProperties();
            TableCellProperties tc4r3_cell_prop = new TableCellProperties();
            Shading tc1r1_shading = new Shading() { Fill = "E7E6E6" };
            Shading tc1r2_shading = new Shading() { Fill = "E7E6E6" };
            Shading tc1r3_shading = new Shading() { Fill = "E7E6E6" };
            Shading tc2r3_shading = new Shading() { Fill = "E7E6E6" };
            Shading tc3r3_shading = new Shading() { Fill = "E7E6E6" };
            Shading tc4r3_shading = new Shading() { Fill = "E7E6E6" };
            tc1r1_cell_prop.Append(tc1r1_shading);
            tc1r2_cell_prop.Append(tc1r2_shading);
            tc1r3_cell_prop.Append(tc1r3_shading);
            tc2r3_cell_prop.Append(tc2r3_shading);
            tc3r3_cell_prop.Append(tc3r3_shading);
            tc4r3_cell_prop.Append(tc4r3_shading);
            toprowtablecell1tablerow1.Append(tc1r1_cell_prop);
            toprowtablecell1tablerow2.Append(tc1r2_cell_prop);
            toprowtablecell1tablerow3.Append(tc1r3_cell_prop);
            toprowtablecell2tablerow3.Append(tc2r3_cell_prop);
            toprowtablecell3tablerow3.Append(tc3r3_cell_prop);
            toprowtablecell4tablerow3.Append(tc4r3_cell_prop);

            // Cells are appended left to right, so this order fixes the columns: label and value,
            // limit, ratio, verdict. Each row receives exactly four cells, matching the four
            // header widths.
            tr1.Append(toprowtablecell1tablerow1);
            tr1.Append(toprowtablecell2tablerow1);
            tr1.Append(toprowtablecell3tablerow1);
            tr1.Append(toprowtablecell4tablerow1);

            tr2.Append(toprowtablecell1tablerow2);
            tr2.Append(toprowtablecell2tablerow2);
            tr2.Append(toprowtablecell3tablerow2);
            tr2.Append(toprowtablecell4tablerow2);

            tr3.Append(toprowtablecell1tablerow3);
            tr3.Append(toprowtablecell2tablerow3);
            tr3.Append(toprowtablecell3tablerow3);
            tr3.Append(toprowtablecell4tablerow3);

            tr4.Append(toprowtablecell1tablerow4);
            tr4.Append(toprowtablecell2tablerow4);
            tr4.Append(toprowtablecell3tablerow4);
            tr4.Append(toprowtablecell4tablerow4);

            tr5.Append(toprowtablecell1tablerow5);
            tr5.Append(toprowtablecell2tablerow5);
            tr5.Append(toprowtablecell3tablerow5);
            tr5.Append(toprowtablecell4tablerow5);

            tr6.Append(toprowtablecell1tablerow6);
            tr6.Append(toprowtablecell2tablerow6);
            tr6.Append(toprowtablecell3tablerow6);
            tr6.Append(toprowtablecell4tablerow6);

            tr7.Append(toprowtablecell1tablerow7);
            tr7.Append(toprowtablecell2tablerow7);
            tr7.Append(toprowtablecell3tablerow7);
            tr7.Append(toprowtablecell4tablerow7);

            // Rows go into t after its TableProperties, in order 1 to 7: charge, reaction, header,
            // then the M, V, R and δ rows.
            t.Append(tr1);
            t.Append(tr2);
            t.Append(tr3);
            t.Append(tr4);
            t.Append(tr5);
            t.Append(tr6);
            t.Append(tr7);

            // Rows 1 and 2 are merged horizontally. The first cell of each gets Restart and the
            // next three get Continue, so the first cell spans all four columns and its text
            // covers the table width.
            TableCellProperties tc1r1_merge_prop = new TableCellProperties();
            HorizontalMerge tc1r1_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Restart };

            tc1r1_merge_prop.Append(tc1r1_hor_mrg_prop);

            // Every Continue cell gets its own HorizontalMerge inside its own TableCellProperties.
            // One shared instance could not be attached to several cells.
            TableCellProperties tc2r1_merge_prop = new TableCellProperties();
            HorizontalMerge tc2r1_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc2r1_merge_prop.Append(tc2r1_hor_mrg_prop);

            TableCellProperties tc3r1_merge_prop = new TableCellProperties();
            HorizontalMerge tc3r1_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc3r1_merge_prop.Append(tc3r1_hor_mrg_prop);

            TableCellProperties tc4r1_merge_prop = new TableCellProperties();
            HorizontalMerge tc4r1_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc4r1_merge_prop.Append(tc4r1_hor_mrg_prop);

            TableCellProperties tc1r2_merge_prop = new TableCellProperties();
            HorizontalMerge tc1r2_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Restart };

            tc1r2_merge_prop.Append(tc1r2_hor_mrg_prop);

            TableCellProperties tc2r2_merge_prop = new TableCellProperties();
            HorizontalMerge tc2r2_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc2r2_merge_prop.Append(tc2r2_hor_mrg_prop);

            TableCellProperties tc3r2_merge_prop = new TableCellProperties();
            HorizontalMerge tc3r2_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc3r2_merge_prop.Append(tc3r2_hor_mrg_prop);

            TableCellProperties tc4r2_merge_prop = new TableCellProperties();
            HorizontalMerge tc4r2_hor_mrg_prop = new HorizontalMerge() { Val = MergedCellValues.Continue };

            tc4r2_merge_prop.Append(tc4r2_hor_mrg_prop);

            // The merge properties are appended after the rows are already in t. The cells are the
            // same objects held by the table, so the merges take effect in the returned table
            // without rebuilding it.
            toprowtablecell1tablerow1.Append(tc1r1_merge_prop);
            toprowtablecell2tablerow1.Append(tc2r1_merge_prop);
            toprowtablecell3tablerow1.Append(tc3r1_merge_prop);
            toprowtablecell4tablerow1.Append(tc4r1_merge_prop);
            toprowtablecell1tablerow2.Append(tc1r2_merge_prop);
            toprowtablecell2tablerow2.Append(tc2r2_merge_prop);
            toprowtablecell3tablerow2.Append(tc3r2_merge_prop);
            toprowtablecell4tablerow2.Append(tc4r2_merge_prop);

            // t has no parent yet, so the caller can append it once into a document body or
            // another container.
            return t;
        }
    }
}
