/*
 * Builds a price-estimate Excel workbook with ClosedXML from values the constructor copies out of
 * a Decompte and a Prix. The exporter writes those values to fixed cells and then adds formulas
 * that read them, so Excel recalculates the rental, assembly and dismantling prices rather than
 * C#. The workbook is saved to the given path and passed to ToolBox.openFile. Any exception along
 * the way, including one from saving or opening, is shown in a MessageBox and does not reach the
 * caller. exporter2 writes only the rental duration and a heading to a temporary .xlsx.
 */
using ClosedXML.Excel;
using Noemi.Utilitaires;
using System;
using System.IO;
using System.Windows.Forms;

namespace Noemi.Metier.Calcul
{
    internal class ExportPrix
    {
        /// <summary>
        /// The fields hold a snapshot taken by the constructor. Only mm2PS and mm2PP are reassigned
        /// later, by rounding in exporter, so a second export rounds values that are already
        /// rounded and leaves them unchanged.
        /// </summary>
        double dureeLoc;
        double majorationColisage = 0;
        double locTours = 0;
        double locP1 = 0;
        double locM20 = 0;
        double mainDoeuvre = 0;
        double poseTours = 0;
        double deposeTours = 0;
        double posePrimaire = 0;
        double deposePrimaire = 0;
        double poseSecondaire = 0;
        double deposeSecondaire = 0;
        double mm2PP = 0;
        double mm2PS = 0;
        double mlPP = 0;
        double mlPS = 0;
        double poidsVolume = 0;
        double poidsTours = 0;
        double nbPS = 0;
        double nbPP = 0;
        /// <summary>
        /// The Prix members map onto fields with different names: ratLocMat to locTours,
        /// tarifMontDem to mainDoeuvre, nbTonneMatMont/Dem to poseTours/deposeTours, and nbPP/nbPS
        /// Mont/Dem to the primary and secondary counts. No argument is checked, so a null dec or
        /// prix throws NullReferenceException here rather than at export time.
        /// </summary>
        public ExportPrix(Decompte dec,Prix prix, int nbJours, double _poidsVolume)
        {
            this.dureeLoc = nbJours;
            this.majorationColisage = prix.majorationColisage;
            this.locTours = prix.ratLocMat;
            this.locP1 = prix.ratLocP1;
            this.locM20 = prix.ratLocM20;
            this.mainDoeuvre = prix.tarifMontDem;
            this.poseTours = prix.nbTonneMatMont;
            this.deposeTours = prix.nbTonneMatDem;
            this.posePrimaire = prix.nbPPMont;
            this.deposePrimaire = prix.nbPPDem;
            this.poseSecondaire = prix.nbPSMont;
            this.deposeSecondaire = prix.nbPSDem;
            this.mm2PP = dec.mm2PP;
            this.mm2PS = dec.mm2PS;
            this.mlPP = dec.mlPP;
            this.mlPS = dec.mlPS;
            this.poidsTours = dec.tonnageMat;
            // Rounded to a whole number with Math.Round's default to-even rule, so 12.5 becomes 12
            // and 13.5 becomes 14. This value is written to B20.
            this.poidsVolume = Math.Round(_poidsVolume, 0);
            this.nbPS = dec.nbPS;
            this.nbPP = dec.nbPP;

        }

        /// <summary>
        /// Writes only row 2 (the label and dureeLoc) and the heading in row 4. It adds no
        /// parameter values and no formulas.
        /// </summary>
        public void exporter2()
        {
            try
            {
                using (var workbook = new XLWorkbook())
                {
                    var worksheet = workbook.Worksheets.Add("Feuille1");
                    var newStyle = workbook.Style;
                    newStyle.Font.Bold = true;

                    worksheet.Cell(2, 1).Value = MesTraductions.ExportPrix_DureeLoc;
                    worksheet.Cell(2, 1).Style = newStyle;
                    worksheet.Cell(2, 2).Value = dureeLoc;
                   

                    worksheet.Cell(4, 1).Value = MesTraductions.ExportPrix_ParamPrix;
                    worksheet.Cell(4, 1).Style = newStyle;
     
                    // Path.GetTempFileName creates a .tmp file. Swapping the extension gives a
                    // second path, which SaveAs creates, and only that .xlsx is handed to
                    // ToolBox.openFile.
                    var tempFile = Path.GetTempFileName().Replace(".tmp", ".xlsx");
                    workbook.SaveAs(tempFile);
                    ToolBox.openFile(tempFile);
                }
            }
            catch (Exception es)
            {
                // Failure is reported only as message text. The method returns normally and the
                // caller gets no signal.
                MessageBox.Show(es.Message);
            }
        }

        /// <summary>
        /// nomFich is the output path. When isCla is true, the m/m² cells B24 and B25 stay empty
        /// while the ml and count columns are still filled. A failed save is caught before
        /// ToolBox.openFile runs, so nothing is opened.
        /// </summary>
        public void exporter(string nomFich,bool  isCla)
        {
            try
            {
                using (var workbook = new XLWorkbook())
                {
                    var worksheet = workbook.Worksheets.Add("Export Prix");
                    var newStyle = workbook.Style;
                    newStyle.Font.Bold = true;

                    workbook.Style.Fill.BackgroundColor = XLColor.LightGray;

                    var xlBorderStyle = workbook.Style;
                    
                    xlBorderStyle.Border.TopBorder = XLBorderStyleValues.Medium;
                    xlBorderStyle.Border.BottomBorder = XLBorderStyleValues.Medium;
                    xlBorderStyle.Border.LeftBorder = XLBorderStyleValues.Medium;
                    xlBorderStyle.Border.RightBorder = XLBorderStyleValues.Medium;
                    
                    var xlAlignStyle = workbook.Style;
                    xlAlignStyle.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                    xlAlignStyle.Alignment.Vertical = XLAlignmentVerticalValues.Center;

                    worksheet.Cell(2, 1).Value = MesTraductions.ExportPrix_DureeLoc;
                    worksheet.Cell(2, 1).Style = newStyle;
                    // B2 holds the day count, and all three rental formulas in row 28 multiply by
                    // it.
                    worksheet.Cell(2, 2).Value = dureeLoc;
                    var excelRange = worksheet.Range("A2:B2");
                    excelRange.Style.Fill.BackgroundColor = XLColor.LightGray;
                    
                    worksheet.Range("A2:B2").Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    worksheet.Cell(4, 1).Value = MesTraductions.ExportPrix_ParamPrix;
                    worksheet.Cell(4, 1).Style = newStyle;

                    // The two arrays are parallel and must keep the same length and order. The
                    // loop puts entry i in row i+6: B6 majorationColisage, B7 locTours, B8 locP1,
                    // B9 locM20, B10 mainDoeuvre, B11/B12 tower pose/depose, B13/B14 primary,
                    // B15/B16 secondary. The formulas in rows 28 to 30 use these addresses
                    // directly, so inserting or reordering an entry shifts every price.
                    string[] strLigneParamPrix = { MesTraductions.ExportPrix_MajorationColis, MesTraductions.ExportPrix_LocTour, MesTraductions.ExportPrix_LocPP, MesTraductions.ExportPrix_LocPS,
                        MesTraductions.ExportPrix_MainDOeuvre, MesTraductions.ExportPrix_PoseTours, MesTraductions.ExportPrix_DeposeTours,
                        MesTraductions.ExportPrix_PosePP, MesTraductions.ExportPrix_DeposePP ,
                        MesTraductions.ExportPrix_PosePS, MesTraductions.ExportPrix_DeposePS };
                    double[] valParamPrix = { majorationColisage, locTours, locP1, locM20, mainDoeuvre, poseTours, deposeTours, posePrimaire, deposePrimaire, poseSecondaire, deposeSecondaire };

                    for (int i = 0; i < strLigneParamPrix.Length; i++)
                    {
                        worksheet.Cell(i + 6, 1).Value = strLigneParamPrix[i];
                        worksheet.Cell(i + 6, 2).Value = valParamPrix[i];
                    }
                    // A4:B16 spans the heading, the empty row 5 and the 11 parameter rows 6 to 16.
                    var excelEnteteParam = worksheet.Range("A4:B16");
                    excelEnteteParam.Style.Fill.BackgroundColor = XLColor.LightGray;
                    var excelValeurParam = worksheet.Range("A6:B16");
                    excelValeurParam.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    worksheet.Cell("A18").Value = MesTraductions.ExportPrix_InfoDecompte;
                    worksheet.Cell("A18").Style = newStyle;

                    // No formula reads B20; it is shown only. B21 (poidsTours) feeds the tower
                    // rental, assembly and dismantling formulas.
                    worksheet.Cell("A20").Value = MesTraductions.ExportPrix_PoidsToursM2;
                    worksheet.Cell("B20").Value = poidsVolume;

                    worksheet.Cell("A21").Value = MesTraductions.ExportPrix_PoidsTours;
                    worksheet.Cell("B21").Value = poidsTours;

                    worksheet.Cell("B23").Value = "m/m²";
                    worksheet.Cell("C23").Value = "ml";
                    worksheet.Cell("D23").Value = "nb";

                    worksheet.Cell("A24").Value = MesTraductions.ExportPrix_QtPS;
                    if (!isCla)
                    {
                        // Rounding to 2 places overwrites the fields themselves, not only the
                        // values written to the cells.
                        mm2PS = Math.Round(mm2PS, 2);
                        mm2PP = Math.Round(mm2PP, 2);
                        worksheet.Cell("B24").Value = mm2PS;
                        worksheet.Cell("B25").Value = mm2PP;

                    }
                    // Row 24 is the secondary (PS) line and row 25 the primary (PP) line. Column C
                    // holds the ml quantity used by rental, and column D holds the piece count
                    // used by assembly and dismantling.
                    worksheet.Cell("C24").Value = mlPS;
                    worksheet.Cell("D24").Value = nbPS;

                    worksheet.Cell("A25").Value = MesTraductions.ExportPrix_QtPP;
                    // mlPP is rounded to 2 places in the cell only. mlPS in C24 is written without
                    // rounding.
                    worksheet.Cell("C25").Value = Math.Round(mlPP, 2);
                    worksheet.Cell("D25").Value = nbPP;

                    var excelEnteteDecompte = worksheet.Range("A20:D25");
                    excelEnteteDecompte.Style.Fill.BackgroundColor = XLColor.LightGray;

                    
                    var excelValDecompte = worksheet.Range("A20:B21");
                    excelValDecompte.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    var excelLabelDecompte = worksheet.Range("B23:D23");
                    excelLabelDecompte.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    var excelQtDecompte = worksheet.Range("A24:D25");
                    excelQtDecompte.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;


                    worksheet.Cell("B27").Value = MesTraductions.ExportPrix_Tour;
                    worksheet.Cell("C27").Value = MesTraductions.ExportPrix_PP;
                    worksheet.Cell("D27").Value = MesTraductions.ExportPrix_PS;
                    worksheet.Cell("E27").Value = MesTraductions.ExportPrix_Total;

                    worksheet.Cell("A28").Value = MesTraductions.ExportPrix_Location;
                    // Tower rental is B7/30, times tonnage B21 raised by the markup B6, times days
                    // B2. With B7 = 30, B21 = 2, B6 = 0.1 and B2 = 10, this gives 1 × (2 + 0.2) ×
                    // 10 = 22.
                    worksheet.Cell("B28").FormulaA1 = "=ROUND((B7/30)*(B21+B21*B6)*B2,2)";
                    // Beam rental uses linear metres instead of tonnage and has no markup. The
                    // primary line uses rate B8 with C25, and the secondary line uses rate B9 with
                    // C24.
                    worksheet.Cell("C28").FormulaA1 = "=ROUND((B8/30)*C25*B2,2)";
                    worksheet.Cell("D28").FormulaA1 = "=ROUND((B9/30)*C24*B2,2)";
                    // The rental total has a floor of 150. A sum of 120 shows 150, a sum of 200
                    // shows 200, and a sum of exactly 150 shows 150.
                    worksheet.Cell("E28").FormulaA1 = "=IF(SUM(B28:D28)>150,SUM(B28:D28),150)";


                    worksheet.Cell("A29").Value = MesTraductions.ExportPrix_Montage;
                    // Tower assembly is tonnage × labour rate × B11. Beam assembly divides the
                    // piece count by B13 or B15 before multiplying by B10, so 40 pieces with B13 =
                    // 20 and B10 = 50 gives 40 / 20 × 50 = 100. A zero in B13 or B15 shows
                    // #DIV/0!, which carries on into E29 and E33.
                    worksheet.Cell("B29").FormulaA1 = "=ROUND(B21*B10*B11,2)";
                    worksheet.Cell("C29").FormulaA1 = "=ROUND(D25/B13*B10,2)";
                    worksheet.Cell("D29").FormulaA1 = "=ROUND(D24/B15*B10,2)";
                    worksheet.Cell("E29").FormulaA1 = "=SUM(B29:D29)";

                    worksheet.Cell("A30").Value = MesTraductions.ExportPrix_Demontage;
                    // Dismantling mirrors assembly, using B12, B14 and B16 in place of B11, B13
                    // and B15. A zero divisor gives #DIV/0! in the same way.
                    worksheet.Cell("B30").FormulaA1 = "=ROUND(B21*B12*B10,2)";
                    worksheet.Cell("C30").FormulaA1 = "=ROUND(D25/B14*B10,2)";
                    worksheet.Cell("D30").FormulaA1 = "=ROUND(D24/B16*B10,2)";
                    worksheet.Cell("E30").FormulaA1 = "=SUM(B30:D30)";

                    worksheet.Cell("E32").Value = MesTraductions.ExportPrix_Total;
                    // The grand total adds rental (after its floor of 150), assembly and
                    // dismantling.
                    worksheet.Cell("E33").FormulaA1 = "=E28+E29+E30";

                    
                    var excelPrix = worksheet.Range("A27:E30");
                    excelPrix.Style.Fill.BackgroundColor = XLColor.LightGray;
                    excelPrix.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    var excelTotalPrix = worksheet.Range("E32:E33");
                    excelTotalPrix.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    // Alignment covers every value column from B2 to E33, including the formula
                    // results.
                    var excelAlign = worksheet.Range("B2:E33");
                    excelAlign.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                    excelAlign.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center;

                    
                    var excelRangeA = worksheet.Range("A2:B2");
                    excelRangeA.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;
                    var excelRangeB = worksheet.Range("A4:B5");
                    excelRangeB.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;
                    var excelRangeC = worksheet.Range("A18:D25");
                    excelRangeC.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;
                    var excelRangeD = worksheet.Range("A27:E33");
                    excelRangeD.Style.Border.OutsideBorder = XLBorderStyleValues.Medium;

                    worksheet.Column(1).Width = 38;
                    worksheet.Column(2).Width = 12;
                    worksheet.Column(3).Width = 16;
                    worksheet.Column(4).Width = 16;
                    worksheet.Column(5).Width = 12;

                    workbook.SaveAs(nomFich);
                }
                // Runs only after SaveAs has returned and the workbook has been disposed at the
                // end of the using block.
                ToolBox.openFile(nomFich);
            }
            catch (Exception es)
            {
                MessageBox.Show(es.Message);
            }
        }
    }
}
