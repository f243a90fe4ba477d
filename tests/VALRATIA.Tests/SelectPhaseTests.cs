/*
 * Checks NoemiSelectPhaseCommand. Its FM_SelectPhase form offers the codes of the phase filters
 * written through ViewFilters, and the chosen code goes into the NOEMI parameter of the selected
 * parts. Bench.Answer sets the form's clicks before the run, because the form opens during it.
 */
using System.Linq;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using VALRATIA.ViewFilters;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The phase chosen among the filters' codes is written in the NOEMI parameter of the selection.</summary>
    public class SelectPhaseTests
    {
        [Fact]
        public void TheChosenPhaseGoesToTheSelectedParts()
        {
            Bench bench = Bench.Instance;
            // The phased project's three parts start with NOEMI set to P1, P2 and nothing.
            Document doc = ViewFiltersTests.OpenPhasedProject(bench);
            var filters = new VALRATIA.ViewFilters.ViewFilters(doc);
            filters.SetFilterParam(new System.Collections.Generic.List<FilterParam>
            {
                new FilterParam { nom = "NOEMI_P1", code = "P1", color = new Color(0, 0, 255) },
                new FilterParam { nom = "NOEMI_P3", code = "P3", color = new Color(0, 255, 0) }
            });
            // The filters are written into the document before the command runs, since the form
            // lists their codes.
            filters.updateParameterFilterElement();
            var parts = bench.All<FamilyInstance>();
            // Only the first and third parts are selected, so the second keeps P2.
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new[] { parts[0].Id, parts[2].Id });

            Bench.Answer<FM_SelectPhase>(f =>
            {
                ((ComboBox)f.Controls["cb_phase"]).SelectedItem = "P3";
                ((Button)f.Controls["bt_ok"]).PerformClick();
            });
            bench.Run("NoemiSelectPhaseCommand", out Result result);

            Assert.Equal(Result.Succeeded, result);
            // The first part goes from P1 to P3, the second stays P2, and the third goes from
            // empty to P3.
            Assert.Equal(new[] { "P3", "P2", "P3" }, parts.Select(p => p.LookupParameter("NOEMI").AsString()).ToArray());
        }

        [Fact]
        public void CancellingTheChoiceChangesNothing()
        {
            Bench bench = Bench.Instance;
            Document doc = ViewFiltersTests.OpenPhasedProject(bench);
            var filters = new VALRATIA.ViewFilters.ViewFilters(doc);
            filters.SetFilterParam(new System.Collections.Generic.List<FilterParam> { new FilterParam { nom = "NOEMI_P3", code = "P3", color = new Color(0, 255, 0) } });
            filters.updateParameterFilterElement();
            var parts = bench.All<FamilyInstance>();

            // Cancelling the form ends the command with no parameter written.
            Bench.Answer<FM_SelectPhase>(f => ((Button)f.Controls["bt_annuler"]).PerformClick());
            // Nothing selected: the rectangle takes the first two uprights.
            bench.Run("NoemiSelectPhaseCommand", out Result result, "-1 -1 10 1");

            Assert.Equal(Result.Cancelled, result);
            // The picked rectangle took parts, but cancelling left all three values as they were,
            // the third still empty.
            Assert.Equal(new[] { "P1", "P2", null }, parts.Select(p => p.LookupParameter("NOEMI").AsString()).ToArray());
        }
    }
}
