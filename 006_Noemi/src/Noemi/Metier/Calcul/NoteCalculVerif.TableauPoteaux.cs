/*
 * Builds a bordered two-column Word table from a list of Tour objects. The first row is a header
 * with the fixed label "Id REVIT" and a localized "Charge" text. Each item then adds one row
 * holding its Id and StrRed strings. The method only assembles Open XML elements and returns the
 * table without placing it in any document.
 */
using DocumentFormat.OpenXml;

using DocumentFormat.OpenXml.Packaging;

using DocumentFormat.OpenXml.Wordprocessing;




using System.Collections.Generic;


using System.Resources;

 

namespace Noemi.Metier.Calcul

{
    public partial class NoteCalculVerif : NoteCalculBase

    {

        /// <summary>
        /// An empty list yields a table holding only the header row. A null list throws as soon as
        /// the foreach starts.
        /// </summary>
        public Table createTabVt(List<Tour> vts)

        {

            Table table14 = new Table();

 

            TableRow tableRow4 = new TableRow();

 

            TableProperties tableProperties14 = new TableProperties();

            // Every edge, outer and inner, gets a single line, so each cell is boxed when
            // rendered.
            TableBorders tableBorders79 = new TableBorders();

            TopBorder topBorder79 = new TopBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            BottomBorder bottomBorder79 = new BottomBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            RightBorder rightBorder79 = new RightBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            LeftBorder leftBorder79 = new LeftBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            InsideHorizontalBorder insideHorizontalBorder79 = new InsideHorizontalBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            InsideVerticalBorder insideVerticalBorder79 = new InsideVerticalBorder()

            {

                Val = new EnumValue<BorderValues>(BorderValues.Single)

            };

 

            tableBorders79.Append(topBorder79);

            tableBorders79.Append(bottomBorder79);

            tableBorders79.Append(rightBorder79);

            tableBorders79.Append(leftBorder79);

            tableBorders79.Append(insideHorizontalBorder79);

            tableBorders79.Append(insideVerticalBorder79);

 

            tableProperties14.Append(tableBorders79);

 

            // tableProperties15 is the same object as tableProperties14, so the width below ends
            // up in the same property block that is appended to the table.
            TableProperties tableProperties15 = tableProperties14;

 

            // Dxa units are twentieths of a point, so 2000 means 100 points, roughly 1.39 inches,
            // as the preferred table width.
            TableWidth tableWidth14 = new TableWidth()

            {

                Width = "2000",

                Type = TableWidthUnitValues.Dxa

            };

 

            tableProperties15.Append(tableWidth14);

 

            // The properties are appended before any row because WordprocessingML expects the
            // table properties element first inside a table.
            table14.Append(tableProperties14);

 

            TableCell tableCell51 = new TableCell();

 

            Paragraph paragraph93 = tableCell51.AppendChild(new Paragraph());

 

            // The run is created already holding its RunProperties, and the Text is appended
            // afterwards, which keeps the properties ahead of the text as the schema requires.
            // RunFonts sets only the Ascii font, so Calibri Light applies to characters in that
            // range.
            Run run85 = paragraph93.AppendChild(new Run(new OpenXmlElement[1]

            {

                new RunProperties(new OpenXmlElement[1]

                {

                    new RunFonts()

                    {

                        Ascii = "Calibri Light"

                    }

                })

            }));

 

            run85.AppendChild(new DocumentFormat.OpenXml.Wordprocessing.Text("Id REVIT"));

 

            TableCell tableCell52 = new TableCell();

 

            Paragraph paragraph94 = tableCell52.AppendChild(new Paragraph());

 

            Run run86 = paragraph94.AppendChild(new Run(new OpenXmlElement[1]

            {

                new RunProperties(new OpenXmlElement[1]

                {

                    new RunFonts()

                    {

                        Ascii = "Calibri Light"

                    }

                })

            }));

 

            // The header label is looked up under the key "Charge", so its text follows the
            // resources for the current UI culture.
            run86.AppendChild(new DocumentFormat.OpenXml.Wordprocessing.Text(maRM.GetString("Charge")));

 

            tableRow4.Append(tableCell51);

 

            tableRow4.Append(tableCell52);

 

            // The header row is added before the loop so that it stays the first row of the table.
            table14.AppendChild(tableRow4);

 

            // Rows follow the list order, one per item, with Id and StrRed written exactly as
            // given.
            foreach (Tour vt in vts)

            {

                TableRow tableRow5 = new TableRow();

 

                TableCell tableCell53 = new TableCell();

 

                Paragraph paragraph95 = tableCell53.AppendChild(new Paragraph());

 

                Run run87 = paragraph95.AppendChild(new Run(new OpenXmlElement[1]

                {

                    new RunProperties(new OpenXmlElement[1]

                    {

                        new RunFonts()

                        {

                            Ascii = "Calibri Light"

                        }

                    })

                }));

 

                run87.AppendChild(new DocumentFormat.OpenXml.Wordprocessing.Text(vt.Id));

 

                TableCell tableCell54 = new TableCell();

 

                Paragraph paragraph96 = tableCell54.AppendChild(new Paragraph());

 

                Run run88 = paragraph96.AppendChild(new Run(new OpenXmlElement[1]

                {

                    new RunProperties(new OpenXmlElement[1]

                    {

                        new RunFonts()

                        {

                            Ascii = "Calibri Light"

                        }

                    })

                }));

 

                run88.AppendChild(new DocumentFormat.OpenXml.Wordprocessing.Text(vt.StrRed));

 

                tableRow5.Append(tableCell53);

 

                tableRow5.Append(tableCell54);

 

                table14.AppendChild(tableRow5);

            }

 

            // The table is returned detached, so the caller must insert it into a document body.
            return table14;

        }

    }

}
