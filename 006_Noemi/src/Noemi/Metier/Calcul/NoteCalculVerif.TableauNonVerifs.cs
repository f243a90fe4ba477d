/*
 * Builds an Open XML Word table that lists the elements passed in, one row each, under a header
 * row. Thick borders go on every outer edge and between all cells, and the table is set to the
 * full page width. The header's first two labels come from maRM.GetString and the third is the
 * literal "Com". Each data row holds an element's Id, Nom and Comm in that order, all in Calibri
 * Light. The caller gets the table back and must place it in a document body itself.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using MigraDocCore.DocumentObjectModel;
using Document = MigraDocCore.DocumentObjectModel.Document;
using System.Reflection.Emit;
using Table = DocumentFormat.OpenXml.Wordprocessing.Table;
using TableCell = DocumentFormat.OpenXml.Wordprocessing.TableCell;
using Color = MigraDocCore.DocumentObjectModel.Color;
using DocumentFormat.OpenXml.Packaging;
using Brush = System.Windows.Media.Brush;
using Brushes = System.Windows.Media.Brushes;
using BottomBorder = DocumentFormat.OpenXml.Wordprocessing.BottomBorder;
using Paragraph = DocumentFormat.OpenXml.Wordprocessing.Paragraph;
using Run = DocumentFormat.OpenXml.Wordprocessing.Run;
using Text = DocumentFormat.OpenXml.Wordprocessing.Text;
using System.Resources;

namespace Noemi.Metier.Calcul
{
public partial class NoteCalculVerif: NoteCalculBase
    {

        #region NonVerifs
        /// <summary>
        /// Returns a new Table each call; an empty list gives a table with only the header row, and
        /// a null list throws when the loop starts.
        /// </summary>
        public Table createTabNonVerif(List<IElementNonVerif> NonVerifs)
        {
            Table nonVerifTable = new Table();
            TableRow tr = new TableRow();
            TableProperties tblProp = new TableProperties();
            TableBorders tblBorders = new TableBorders();

            // All six border kinds (top, bottom, left, right, inside horizontal and inside
            // vertical) get the same Thick style.
            TopBorder topBorder = new TopBorder();
            topBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(topBorder);    
    
            BottomBorder bottomBorder = new BottomBorder();    
            bottomBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(bottomBorder);    
    
            RightBorder rightBorder = new RightBorder();    
            rightBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(rightBorder);    
    
            LeftBorder leftBorder = new LeftBorder();    
            leftBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(leftBorder);    
    
            InsideHorizontalBorder insideHBorder =    
            new InsideHorizontalBorder();    
            insideHBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(insideHBorder);    
    
            InsideVerticalBorder insideVBorder =    
            new InsideVerticalBorder();    
            insideVBorder.Val =    
            new EnumValue<BorderValues>(BorderValues.Thick);
            tblBorders.AppendChild(insideVBorder);
            tblProp.AppendChild(tblBorders);

            // Pct widths are counted in fiftieths of a percent, so 5000 means 100% of the
            // available width.
            tblProp.AppendChild(new TableWidth() { Width = "5000", Type = TableWidthUnitValues.Pct });

            // Properties are appended before any row because Word expects tblPr as the first child
            // of a table.
            nonVerifTable.AppendChild(tblProp);

            // RunFonts sets only Ascii, so Calibri Light applies to ASCII text and other
            // characters fall back to the document's defaults.
            TableCell cellRevit = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("IdRevit")))));

            TableCell cellName = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(maRM.GetString("Nom")))));

            TableCell cellComm = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text("Com"))));

            // The order of the appends fixes the column order, and the loop below fills its cells
            // in that same order.
            tr.Append(cellRevit);
            tr.Append(cellName);
            tr.Append(cellComm);

            nonVerifTable.AppendChild(tr);

            foreach (IElementNonVerif element in NonVerifs)
            {
                TableRow tr1 = new TableRow();
                // Id is turned into text with ToString, so the cell shows whatever that call
                // returns for the element's Id.
                TableCell cell = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(element.Id.ToString()))));

                TableCell cell2 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(element.Nom))));

                TableCell cell3 = new TableCell(new Paragraph(new Run(new RunProperties(new RunFonts() { Ascii = "Calibri Light" }), new Text(element.Comm))));

                tr1.Append(cell);
                tr1.Append(cell2);
                tr1.Append(cell3);

                nonVerifTable.AppendChild(tr1);

            }
            return nonVerifTable;
        }
        #endregion
    }
}
