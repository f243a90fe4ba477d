/*
 * Runs the two take-off commands on the phased project that ViewFiltersTests opens, and reads back
 * the XML they write under Noemi.Constante.tempPath. The rectangle-selection command takes its
 * corners as typed input and writes noemi_dec.xml, with one phase listing parts by code, quantity
 * and designation. The sync command takes the current selection and writes noemi_sync.xml, with
 * one phase per value.
 */
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The selection's parts sent to the main program as a take-off file (bill of materials; phases).</summary>
    public class ExportTests
    {
        private static XDocument Read(string fileName) =>
            XDocument.Load(Path.Combine(Noemi.Constante.tempPath, fileName));

        [Fact]
        public void NomSelectionCountsThePartsOfTheRectangleByArticleCode()
        {
            Bench bench = Bench.Instance;
            ViewFiltersTests.OpenPhasedProject(bench);
            // Deleted first, so Read can only find the file this run writes.
            File.Delete(Path.Combine(Noemi.Constante.tempPath, "noemi_dec.xml"));

            // The input "-1 -1 20 1" answers the command's prompt for the rectangle.
            bench.Run("NoemiNomSelectionCommand", out Result result, "-1 -1 20 1");

            Assert.Equal(Result.Succeeded, result);
            XElement phase = Read("noemi_dec.xml").Root.Element("phases").Elements("phase").Single();
            var parts = phase.Element("pieces").Elements("piece").ToDictionary(p => (string)p.Element("code"), p => (int)p.Element("quantite"));
            Assert.Equal(2, parts["M200"]);
            Assert.Equal(1, parts["M100"]);
            Assert.Equal("Montant 2.00 m", (string)phase.Element("pieces").Elements("piece").First(p => (string)p.Element("code") == "M200").Element("designation"));
        }

        [Fact]
        public void SyncSelectionMakesOnePhasePerNoemiValue()
        {
            Bench bench = Bench.Instance;
            Document doc = ViewFiltersTests.OpenPhasedProject(bench);
            var parts = bench.All<FamilyInstance>();
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(parts.Select(p => p.Id).ToList());

            bench.Run("NoemiSyncSelectionCommand", out Result result);

            Assert.Equal(Result.Succeeded, result);
            var phases = Read("noemi_sync.xml").Root.Element("phases").Elements("phase").ToDictionary(p => (string)p.Attribute("id"));
            // The empty id is a phase of its own and sorts before P1 and P2.
            Assert.Equal(new[] { "", "P1", "P2" }, phases.Keys.OrderBy(k => k).ToArray());
            Assert.Equal("M100", (string)phases[""].Element("pieces").Element("piece").Element("code"));
            Assert.Equal(1, (int)phases["P1"].Element("pieces").Element("piece").Element("quantite"));
        }
    }
}
