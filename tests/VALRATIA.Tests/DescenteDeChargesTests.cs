/*
 * Tests two parts of the load-calculation code outside its WPF pane: the list event handler, which
 * hides a list's parts in the active view and then shows them again, and CreateChargeFile, which
 * writes an Excel workbook that is read back here with ClosedXML. Each hide or show step sets the
 * handler's liste, raises the external event and runs pending events on the host's UIApplication,
 * so the handler has run before the assertions.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using ClosedXML.Excel;
using VALRATIA.DescenteDeCharges;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// The load-calculation pane is WPF (followed through the code); its event hides and shows
    /// the parts of a list in the view, and its export writes the Excel sheet.
    /// </summary>
    public class DescenteDeChargesTests
    {
        [Fact]
        public void TheListEventHidesThenShowsThePartsInTheActiveView()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open("family Montants/Montant.rfa", "instance Montant 25m200 0 0 0", "instance Montant 25m200 8 0 0");
            var parts = bench.All<FamilyInstance>();
            Application app = Application.thisApp;
            var hidden = new List<ElementId>();
            // hidden is shared by both steps: the hide run puts the hidden ids in it, and the show
            // run empties it.
            app.gestionListeExternalEventHandler.liste = new GestionListe { isAfficher = false, listeRatio = new List<Element> { parts[0] }, listeElementHide = hidden };

            app.gestionListeExternalEvent.Raise();
            ExternalEvent.RunPending(bench.Host.UIApplication);

            Assert.True(doc.ActiveView.IsElementHidden(parts[0].Id));
            Assert.False(doc.ActiveView.IsElementHidden(parts[1].Id));

            // With isAfficher and isEffacerListe set, the stored ids are shown again and the list
            // is cleared; no listeRatio is given.
            app.gestionListeExternalEventHandler.liste = new GestionListe { isAfficher = true, isEffacerListe = true, listeElementHide = hidden };
            app.gestionListeExternalEvent.Raise();
            ExternalEvent.RunPending(bench.Host.UIApplication);

            Assert.False(doc.ActiveView.IsElementHidden(parts[0].Id));
            Assert.Empty(hidden);
        }

        [Fact]
        public void TheExportSheetWeighsEachPartByItsRatio()
        {
            var pieces = new Dictionary<string, TempPieceNOEMI>
            {
                { "M2001", new TempPieceNOEMI { code = "M200", designation = "Montant 2.00 m", quantite = 4, poids = 8.9, ratio = 1 } },
                { "L2502", new TempPieceNOEMI { code = "L250", designation = "Moise 2.50 m", quantite = 2, poids = 8.2, ratio = 2 } }
            };

            string file = VALRATIA.DescenteDeCharges.GestionDescenteDeCharges.CreateChargeFile(pieces, 150, 3.75, 1);
            try
            {
                using (var workbook = new XLWorkbook(file))
                {
                    var sheet = workbook.Worksheet("Descente de charge");
                    Assert.Equal("M200", sheet.Cell("B12").GetString());
                    // Row 13 holds the second part; its ratio of 2 appears as 0.5, the factor its
                    // weight is multiplied by.
                    Assert.Equal(0.5, sheet.Cell("E13").GetDouble());
                    // F3 total: 4 × 8.9 + 2 × 8.2 × 0.5 = 35.6 + 8.2 = 43.8.
                    Assert.Equal(4 * 8.9 + 2 * 8.2 * 0.5, sheet.Cell("F3").GetDouble(), 6);
                    // F4: 150 × 3.75 = 562.5.
                    Assert.Equal(150 * 3.75, sheet.Cell("F4").GetDouble(), 6);
                }
            }
            finally
            {
                // Removed in finally so the workbook is deleted even when an assertion fails.
                File.Delete(file);
            }
        }
    }
}
