/*
 * Builds a Word (Open XML) table that lists items one per row under a five-column header. The
 * header holds a fixed "Id REVIT" label followed by four labels fetched by key through
 * maRM.GetString. Each item then adds a row of its Id and four string properties, which go into
 * the cells unchanged. The table gets thick borders on every edge and between all cells, and it
 * spans the full page width. The table is returned unattached, so adding it to a document is left
 * to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using A = DocumentFormat.OpenXml.Drawing;

namespace Noemi.Metier.Calcul
{
    public partial class NoteCalculVerif : NoteCalculBase
    {
        /// <summary>
        /// An empty list gives a table with only the header row. A null list throws at the foreach.
        /// The column order comes only from the order in which cells are appended, so each data row
        /// must follow the same sequence as the header: Moment with StrMed, Tranchant with StrVrd,
        /// Deformation with StrF and Reaction with StrRed.
        /// </summary>
        public Table createTabPout(List<PoutrelleMat> poutrelles)
        {
            // Create an empty table.
            Table table = new Table();

            // Create a TableRow and append it.
            TableRow headRow = new TableRow();

            // The properties are appended before any row because the schema expects table
            // properties as the first child of a table.
            TableProperties tblPro  = new TableProperties();
            TableBorders tbrdr = new TableBorders();
            TopBorder top = new TopBorder();
            top.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(top);

            BottomBorder bot = new BottomBorder();
            bot.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(bot);

            RightBorder right = new RightBorder();
            right.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(right);

            LeftBorder left = new LeftBorder();
            left.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(left);

            // The inside horizontal and vertical borders draw the lines between rows and columns.
            // Without them only the outer frame would be drawn thick.
            InsideHorizontalBorder hIn = new InsideHorizontalBorder();
            hIn.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(hIn);

            InsideVerticalBorder vIn = new InsideVerticalBorder();
            vIn.Val = new EnumValue<BorderValues>(BorderValues.Thick);
            tbrdr.AppendChild(vIn);

            tblPro.AppendChild(tbrdr);
            // Pct widths are counted in fiftieths of a percent, so 5000 / 50 = 100% of the
            // available width.
            tblPro.AppendChild(new TableWidth() { Width = "5000", Type = TableWidthUnitValues.Pct });
            table.AppendChild(tblPro);

            // Create a cell and append it to the table row.
            TableCell cellA1 = new TableCell();
            // Every cell holds one paragraph with one run. The run's RunFonts sets only the Ascii
            // slot, so characters outside that range keep the document's default fonts.
            Paragraph paraA1 = cellA1.AppendChild(new Paragraph());
            // The outer AppendChild returns the appended Run, so the chained call places the Text
            // inside that run, after its properties.
            paraA1.AppendChild(new Run(new OpenXmlElement[1]
            {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
            })).AppendChild(new Text("Id REVIT"));

            TableCell cellA2 = new TableCell();
            Paragraph paraA2 = cellA2.AppendChild(new Paragraph());
            paraA2.AppendChild(new Run(new OpenXmlElement[1]
            {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
            })).AppendChild(new Text(maRM.GetString("Moment")));

            TableCell cellA3 = new TableCell();
            Paragraph paraA3 = cellA3.AppendChild(new Paragraph());
            paraA3.AppendChild(new Run(new OpenXmlElement[1]
            {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
            })).AppendChild(new Text(maRM.GetString("Tranchant")));

            TableCell cellA4 = new TableCell();
            Paragraph paraA4 = cellA4.AppendChild(new Paragraph());
            paraA4.AppendChild(new Run(new OpenXmlElement[1]
            {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
            })).AppendChild(new Text(maRM.GetString("Deformation")));

            TableCell cellA5 = new TableCell();
            Paragraph paraA5 = cellA5.AppendChild(new Paragraph());
            paraA5.AppendChild(new Run(new OpenXmlElement[1]
            {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
            })).AppendChild(new Text(maRM.GetString("Reaction")));

            // Cells become columns in the order they are appended here.
            headRow.Append(new OpenXmlElement[1] { cellA1 });
            headRow.Append(new OpenXmlElement[1] { cellA2 });
            headRow.Append(new OpenXmlElement[1] { cellA3 });
            headRow.Append(new OpenXmlElement[1] { cellA4 });
            headRow.Append(new OpenXmlElement[1] { cellA5 });
            table.AppendChild(headRow);

            // Rows keep the list's order, and duplicates are not merged.
            foreach (PoutrelleMat poutrelle in poutrelles)
            {
                TableRow pRow = new TableRow();

                TableCell cell1 = new TableCell();
                Paragraph para1 = cell1.AppendChild(new Paragraph());
                // The values are placed as-is with no number formatting, so the Str properties
                // must already hold display text.
                para1.AppendChild(new Run(new OpenXmlElement[1]
                {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
                })).AppendChild(new Text(poutrelle.Id));

                TableCell cell2 = new TableCell();
                Paragraph para2 = cell2.AppendChild(new Paragraph());
                para2.AppendChild(new Run(new OpenXmlElement[1]
                {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
                })).AppendChild(new Text(poutrelle.StrMed));

                TableCell cell3 = new TableCell();
                Paragraph para3 = cell3.AppendChild(new Paragraph());
                para3.AppendChild(new Run(new OpenXmlElement[1]
                {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
                })).AppendChild(new Text(poutrelle.StrVrd));

                TableCell cell4 = new TableCell();
                Paragraph para4 = cell4.AppendChild(new Paragraph());
                para4.AppendChild(new Run(new OpenXmlElement[1]
                {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
                })).AppendChild(new Text(poutrelle.StrF));

                TableCell cell5 = new TableCell();
                Paragraph para5 = cell5.AppendChild(new Paragraph());
                para5.AppendChild(new Run(new OpenXmlElement[1]
                {
                new RunProperties(new OpenXmlElement[1]
                {
                new RunFonts() { Ascii = "Calibri Light" }
                })
                })).AppendChild(new Text(poutrelle.StrRed));

                // This sequence matches the header row. A differing cell count or order would
                // misalign or stagger the columns.
                pRow.Append(new OpenXmlElement[1] { cell1 });
                pRow.Append(new OpenXmlElement[1] { cell2 });
                pRow.Append(new OpenXmlElement[1] { cell3 });
                pRow.Append(new OpenXmlElement[1] { cell4 });
                pRow.Append(new OpenXmlElement[1] { cell5 });

                table.AppendChild(pRow);
            }

            return table;
        }

    }
}
