/*
 * Builds a two-row Word table in the Open XML object model that compares a tower's design value
 * with its resistance value and reports whether the check passes. createTabEtaiement builds the
 * table properties, an empty header row and a value row, then fills the cells, shades the header
 * cells, and appends the rows in display order. Header labels come from maRM.GetString and the
 * verdict text from StrVerif; the numbers come from the Tour passed in. The table is returned
 * detached, so the caller must insert it into a document body for it to appear.
 */
using System;
using System.Text;
using Wordprocessing = DocumentFormat.OpenXml.Wordprocessing;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml;
using System.Resources;
using DocumentFormat.OpenXml.Wordprocessing;
using Table = DocumentFormat.OpenXml.Wordprocessing.Table;

namespace Noemi.Metier.Calcul
{
    public partial class NoteCalculVerif : NoteCalculBase
    {
        /// <summary>
        /// Builds a new element tree on each call and changes no shared state apart from what
        /// maRM.GetString and StrVerif may do. The Tour is read for StrRed, StrRrd, StrPrcRrd and
        /// VerifRrd, and nothing is written back to it. Cells are built in display order, but rows
        /// are only attached to the table at the end.
        /// </summary>
        public Table createTabEtaiement(Tour maTour)
        {
            //ajoute le tableau de l'étaiement
            Table table1 = new Table();
            // The table properties get thick single borders on every outer edge and on all inner
            // gridlines, so each cell of the 2x4 grid is fully boxed.
            TableProperties tableProperties1 = new TableProperties();
            TableBorders tableBorders1 = new TableBorders();
            TopBorder topBorder1 = new TopBorder() { Val = BorderValues.Thick };
            BottomBorder bottomBorder1 = new BottomBorder() { Val = BorderValues.Thick };
            RightBorder rightBorder1 = new RightBorder() { Val = BorderValues.Thick };
            LeftBorder leftBorder1 = new LeftBorder() { Val = BorderValues.Thick };
            InsideHorizontalBorder insideHorizontalBorder1 = new InsideHorizontalBorder() { Val = BorderValues.Thick };
            InsideVerticalBorder insideVerticalBorder1 = new InsideVerticalBorder() { Val = BorderValues.Thick };

            // Each border is appended separately to one TableBorders container; dropping one
            // removes only that edge.
            tableBorders1.Append(topBorder1);
            tableBorders1.Append(bottomBorder1);
            tableBorders1.Append(rightBorder1);
            tableBorders1.Append(leftBorder1);
            tableBorders1.Append(insideHorizontalBorder1);
            tableBorders1.Append(insideVerticalBorder1);
            tableProperties1.Append(tableBorders1);

            // Widths are in dxa, twentieths of a point, so 8536 dxa is 426.8 pt. The four column
            // widths used below add up to 2843 + 1994 + 2279 + 1418 = 8534 dxa, within this total.
            TableWidth tableWidth1 = new TableWidth() { Width = "8536", Type = TableWidthUnitValues.Dxa };
            TableJustification tableJustification1 = new TableJustification() { Val = TableRowAlignmentValues.Center };

            tableProperties1.Append(tableWidth1);
            // The justification goes through the typed property rather than Append, so the SDK
            // puts it in its schema position among the properties already added.
            tableProperties1.TableJustification = tableJustification1;
            // The properties element is appended before any row, so it comes first inside the
            // table element.
            table1.Append(tableProperties1);
            TableRow tableRow3 = new TableRow();

            TableRowProperties tableRowProperties1 = new TableRowProperties();
            // 273 dxa is 13.65 pt, and the Exact rule makes the row keep that height. If a label
            // or value needs more height it does not grow the row.
            TableRowHeight tableRowHeight1 = new TableRowHeight() { Val = (UInt32Value)273U };
            tableRowHeight1.HeightType = new EnumValue<HeightRuleValues>();
            tableRowHeight1.HeightType.Value = HeightRuleValues.Exact;

            tableRowProperties1.Append(tableRowHeight1);
            tableRow3.Append(tableRowProperties1);

            // The value row uses the same exact 273 dxa height, so both rows line up in height.
            TableRow tableRow6 = new TableRow();

            TableRowProperties tableRowProperties4 = new TableRowProperties();
            TableRowHeight tableRowHeight4 = new TableRowHeight() { Val = (UInt32Value)273U };
            tableRowHeight4.HeightType = new EnumValue<HeightRuleValues>();
            tableRowHeight4.HeightType.Value = HeightRuleValues.Exact;

            tableRowProperties4.Append(tableRowHeight4);
            tableRow6.Append(tableRowProperties4);

            TableCell tableCell7 = new TableCell();

            TableCellProperties tableCellProperties7 = new TableCellProperties();
            TableCellVerticalAlignment tableCellVerticalAlignment7 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties7.Append(tableCellVerticalAlignment7);

            TableCellWidth tableCellWidth4 = new TableCellWidth() { Width = "2843", Type = TableWidthUnitValues.Dxa };

            tableCellProperties7.Append(tableCellWidth4);

            Paragraph paragraph7 = new Paragraph();

            Run run7 = new Run();

            RunProperties runProperties7 = new RunProperties();
            // Only the Ascii font slot is set, so Calibri Light applies to basic ASCII characters.
            // Other characters use whatever the document's other font slots resolve to.
            RunFonts runFonts7 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties7.Append(runFonts7);
            Text text7 = new Text();
            // The label is looked up by key through maRM, so its wording depends on the resource
            // set behind it, not on this code.
            text7.Text = this.maRM.GetString("SollicitationCalculMax");

            run7.Append(runProperties7);
            run7.Append(text7);

            paragraph7.Append(run7);

            tableCell7.Append(tableCellProperties7);
            tableCell7.Append(paragraph7);

            // Second header column, 1994 dxa, centred horizontally through the paragraph
            // justification, unlike the first column, which stays left-aligned.
            TableCell tableCell8 = new TableCell();

            TableCellProperties tableCellProperties8 = new TableCellProperties();
            TableCellWidth tableCellWidth5 = new TableCellWidth() { Width = "1994", Type = TableWidthUnitValues.Dxa };
            TableCellVerticalAlignment tableCellVerticalAlignment8 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties8.Append(tableCellWidth5);
            tableCellProperties8.Append(tableCellVerticalAlignment8);

            Paragraph paragraph8 = new Paragraph();

            ParagraphProperties paragraphProperties8 = new ParagraphProperties();
            Justification justification7 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties8.Append(justification7);
            Run run8 = new Run();

            RunProperties runProperties8 = new RunProperties();
            RunFonts runFonts8 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties8.Append(runFonts8);
            Text text8 = new Text();
            text8.Text = this.maRM.GetString("LimiteAdmissible");

            run8.Append(runProperties8);
            run8.Append(text8);

            paragraph8.Append(paragraphProperties8);
            paragraph8.Append(run8);

            tableCell8.Append(tableCellProperties8);
            tableCell8.Append(paragraph8);

            TableCell tableCell9 = new TableCell();

            TableCellProperties tableCellProperties9 = new TableCellProperties();
            TableCellWidth tableCellWidth6 = new TableCellWidth() { Width = "2279", Type = TableWidthUnitValues.Dxa };
            TableCellVerticalAlignment tableCellVerticalAlignment9 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties9.Append(tableCellWidth6);
            tableCellProperties9.Append(tableCellVerticalAlignment9);

            Paragraph paragraph9 = new Paragraph();

            ParagraphProperties paragraphProperties9 = new ParagraphProperties();
            Justification justification8 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties9.Append(justification8);

            Run run9 = new Run();

            RunProperties runProperties9 = new RunProperties();
            RunFonts runFonts9 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties9.Append(runFonts9);
            Text text9 = new Text();
            text9.Text = this.maRM.GetString("TauxTravailMax");

            run9.Append(runProperties9);
            run9.Append(text9);

            paragraph9.Append(paragraphProperties9);
            paragraph9.Append(run9);

            tableCell9.Append(tableCellProperties9);
            tableCell9.Append(paragraph9);

            TableCell tableCell10 = new TableCell();

            TableCellProperties tableCellProperties10 = new TableCellProperties();
            TableCellWidth tableCellWidth7 = new TableCellWidth() { Width = "1418", Type = TableWidthUnitValues.Dxa };
            TableCellVerticalAlignment tableCellVerticalAlignment10 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties10.Append(tableCellWidth7);
            tableCellProperties10.Append(tableCellVerticalAlignment10);

            Paragraph paragraph10 = new Paragraph();

            ParagraphProperties paragraphProperties10 = new ParagraphProperties();
            Justification justification9 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties10.Append(justification9);

            Run run10 = new Run();

            RunProperties runProperties10 = new RunProperties();
            RunFonts runFonts10 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties10.Append(runFonts10);
            Text text10 = new Text();
            // Unlike the other three labels, this header is a literal string and does not go
            // through maRM.
            text10.Text = "Vérification";

            run10.Append(runProperties10);
            run10.Append(text10);

            paragraph10.Append(paragraphProperties10);
            paragraph10.Append(run10);

            tableCell10.Append(tableCellProperties10);
            tableCell10.Append(paragraph10);

            // First value cell. It shows "P", a subscript "Ed", then " = " and the value, as four
            // separate runs in one paragraph so that only "Ed" is subscript and only the value is
            // coloured.
            TableCell tableCell11 = new TableCell();

            TableCellProperties tableCellProperties11 = new TableCellProperties();
            TableCellVerticalAlignment tableCellVerticalAlignment11 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };
            TableCellWidth tableCellWidth8 = new TableCellWidth() { Width = "2843", Type = TableWidthUnitValues.Dxa };

            tableCellProperties11.Append(tableCellVerticalAlignment11);
            tableCellProperties11.Append(tableCellWidth8);

            Paragraph paragraph11 = new Paragraph();

            Run run11 = new Run();

            RunProperties runProperties11 = new RunProperties();
            RunFonts runFonts11 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties11.Append(runFonts11);
            Text text11 = new Text();
            text11.Text = "P";

            run11.Append(runProperties11);
            run11.Append(text11);

            paragraph11.Append(run11);

            Run run12 = new Run();

            RunProperties runProperties12 = new RunProperties();
            // Subscript is a run-level property, so it covers only this run's text and leaves the
            // "P" before it at normal height.
            VerticalTextAlignment verticalTextAlignment1 = new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript };
            RunFonts runFonts12 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties12.Append(verticalTextAlignment1);
            runProperties12.Append(runFonts12);
            Text text12 = new Text();
            text12.Text = "Ed";

            run12.Append(runProperties12);
            run12.Append(text12);

            paragraph11.Append(run12);

            Run run13 = new Run();

            RunProperties runProperties13 = new RunProperties();
            RunFonts runFonts13 = new RunFonts() { Ascii = "Calibri Light" };

            // Space is set to Preserve so that Word keeps the spaces at both ends of " = ".
            // Without it they could be trimmed, and the value would sit right next to the sign.
            Text text13 = new Text() { Text = " = ", Space = SpaceProcessingModeValues.Preserve };

            runProperties13.Append(runFonts13);
            run13.Append(runProperties13);
            run13.Append(text13);
            paragraph11.Append(run13);

            Run run14 = new Run();

            RunProperties runProperties14 = new RunProperties();

            RunFonts runFonts14 = new RunFonts() { Ascii = "Calibri Light" };
            // The value run alone is coloured 0070C0, a blue, setting the computed figure apart
            // from the label text in the same cell.
            Color color22 = new Color() { Val = "0070C0" };

            runProperties14.Append(color22);
            runProperties14.Append(runFonts14);

            Text text14 = new Text();
            // The text is taken as it stands from StrRed, so any formatting or units come from the
            // Tour, not from this method.
            text14.Text = maTour.StrRed;

            run14.Append(runProperties14);
            run14.Append(text14);

            paragraph11.Append(run14);

            tableCell11.Append(tableCellProperties11);
            tableCell11.Append(paragraph11);

            tableRow6.Append(tableCell11);

            // Second value cell, built like the first with "P" and a subscript "Rd". Here the " =
            // " and the value share one run, so the value keeps the default colour and is not
            // highlighted.
            TableCell tableCell13 = new TableCell();

            TableCellProperties tableCellProperties13 = new TableCellProperties();
            TableCellVerticalAlignment tableCellVerticalAlignment13 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };
            TableCellWidth tableCellWidth10 = new TableCellWidth() { Width = "1994", Type = TableWidthUnitValues.Dxa };

            tableCellProperties13.Append(tableCellVerticalAlignment13);
            tableCellProperties13.Append(tableCellWidth10);

            Paragraph paragraph13 = new Paragraph();

            ParagraphProperties paragraphProperties13 = new ParagraphProperties();
            Justification justification12 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties13.Append(justification12);
            paragraph13.Append(paragraphProperties13);

            Run run15 = new Run();

            RunProperties runProperties15 = new RunProperties();
            RunFonts runFonts15 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties15.Append(runFonts15);
            Text text15 = new Text();
            text15.Text = "P";

            run15.Append(runProperties15);
            run15.Append(text15);

            paragraph13.Append(run15);

            Run run16 = new Run();

            RunProperties runProperties16 = new RunProperties();
            VerticalTextAlignment verticalTextAlignment2 = new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript };
            RunFonts runFonts16 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties16.Append(verticalTextAlignment2);
            runProperties16.Append(runFonts16);
            Text text16 = new Text();
            text16.Text = "Rd";

            run16.Append(runProperties16);
            run16.Append(text16);

            paragraph13.Append(run16);

            Run run17 = new Run();

            RunProperties runProperties17 = new RunProperties();
            RunFonts runFonts17 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties17.Append(runFonts17);

            // The string is built with concatenation, for example " = " followed by the text of
            // StrRrd, and Preserve keeps the leading space.
            Text text17 = new Text() { Text = " = " + maTour.StrRrd, Space = SpaceProcessingModeValues.Preserve };

            run17.Append(runProperties17);
            run17.Append(text17);

            paragraph13.Append(run17);

            tableCell13.Append(tableCellProperties13);
            tableCell13.Append(paragraph13);

            TableCell tableCell14 = new TableCell();

            TableCellProperties tableCellProperties14 = new TableCellProperties();
            TableCellWidth tableCellWidth11 = new TableCellWidth() { Width = "2279", Type = TableWidthUnitValues.Dxa };
            TableCellVerticalAlignment tableCellVerticalAlignment14 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties14.Append(tableCellWidth11);
            tableCellProperties14.Append(tableCellVerticalAlignment14);

            Paragraph paragraph14 = new Paragraph();

            ParagraphProperties paragraphProperties14 = new ParagraphProperties();
            Justification justification13 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties14.Append(justification13);
            paragraph14.Append(paragraphProperties14);

            Run run18 = new Run();

            RunProperties runProperties18 = new RunProperties();
            RunFonts runFonts18 = new RunFonts() { Ascii = "Calibri Light" };

            runProperties18.Append(runFonts18);
            Text text18 = new Text();
            // The text comes from ToString on StrPrcRrd, so it is shown exactly as that call
            // formats it, with no rounding or unit added here.
            text18.Text = maTour.StrPrcRrd.ToString();

            run18.Append(runProperties18);
            run18.Append(text18);

            paragraph14.Append(run18);

            tableCell14.Append(tableCellProperties14);
            tableCell14.Append(paragraph14);

            TableCell tableCell15 = new TableCell();

            TableCellProperties tableCellProperties15 = new TableCellProperties();
            TableCellWidth tableCellWidth12 = new TableCellWidth() { Width = "1418", Type = TableWidthUnitValues.Dxa };
            TableCellVerticalAlignment tableCellVerticalAlignment15 = new TableCellVerticalAlignment() { Val = TableVerticalAlignmentValues.Center };

            tableCellProperties15.Append(tableCellWidth12);
            tableCellProperties15.Append(tableCellVerticalAlignment15);

            Paragraph paragraph15 = new Paragraph();

            ParagraphProperties paragraphProperties15 = new ParagraphProperties();
            Justification justification14 = new Justification() { Val = JustificationValues.Center };

            paragraphProperties15.Append(justification14);
            paragraph15.Append(paragraphProperties15);

            Run run19 = new Run();

            RunProperties runProperties19 = new RunProperties();

            // The run colour depends on VerifRrd: 008000 (green) when true and FF0000 (red) when
            // false. Both branches also set the same Calibri Light font, so only the colour
            // differs.
            if (maTour.VerifRrd)
            {
                Color color23 = new Color() { Val = "008000" };

                RunFonts runFonts19 = new RunFonts() { Ascii = "Calibri Light" };

                runProperties19.Append(color23);
                runProperties19.Append(runFonts19);
            }
            else
            {
                Color color24 = new Color() { Val = "FF0000" };

                RunFonts runFonts20 = new RunFonts() { Ascii = "Calibri Light" };

                runProperties19.Append(color24);
                runProperties19.Append(runFonts20);
            }

            Text text19 = new Text();
            // The verdict wording comes from StrVerif using the same flag that chose the colour,
            // so the text and its colour always agree.
            text19.Text = StrVerif(maTour.VerifRrd);

            run19.Append(runProperties19);
            run19.Append(text19);

            paragraph15.Append(run19);

            tableCell15.Append(tableCellProperties15);
            tableCell15.Append(paragraph15);
            // The cells go in as 11, 13, 14, 15, matching the header columns of widths 2843, 1994,
            // 2279 and 1418.
            tableRow6.Append(tableCell13);
            tableRow6.Append(tableCell14);
            tableRow6.Append(tableCell15);

            // A separate Shading object is made for each cell because an Open XML element can have
            // only one parent. Reusing one instance across four cell properties would not work.
            Shading shading14 = new Shading() { Fill = "E7E6E6" };
            Shading shading15 = new Shading() { Fill = "E7E6E6" };
            Shading shading16 = new Shading() { Fill = "E7E6E6" };
            Shading shading17 = new Shading() { Fill = "E7E6E6" };

            // The cell property objects are already inside their cells, so setting Shading through
            // the typed property still reaches the cells. Only the four header cells get the
            // E7E6E6 light grey fill.
            tableCellProperties7.Shading = shading14;
            tableCellProperties8.Shading = shading15;
            tableCellProperties9.Shading = shading16;
            tableCellProperties10.Shading = shading17;

            // The header cells are attached only now, after their shading is set, in the order
            // that matches the width pattern of the value row.
            tableRow3.Append(tableCell7);
            tableRow3.Append(tableCell8);
            tableRow3.Append(tableCell9);
            tableRow3.Append(tableCell10);

            // The header row is appended before the value row, which puts it on top even though it
            // was filled last.
            table1.Append(tableRow3);
            table1.Append(tableRow6);
            // The returned table has no parent and belongs to no document part yet.
            return table1;
        }
    }
}
