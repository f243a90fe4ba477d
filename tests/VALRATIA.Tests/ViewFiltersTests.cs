/*
 * Exercises the NOEMI view-filter commands on a small project. OpenPhasedProject places three
 * Montant instances and gives the first two NOEMI codes P1 and P2, leaving the third without one.
 * AddFilterRow fills in the filter dialog when a command opens it. The tests then check that
 * filters are created and matched against parts, put on and taken off the active view, and that
 * the commands fail when the project has no NOEMI parameter.
 */
using System.Linq;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using VALRATIA.ViewFilters;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The NOEMI view filters (one per phase code of the NOEMI parameter), edited, then put on and taken off the view.</summary>
    public class ViewFiltersTests
    {
        /// <summary>
        /// The third instance keeps no NOEMI value, so a phase filter can be checked against a part
        /// that belongs to no phase.
        /// </summary>
        internal static Document OpenPhasedProject(Bench bench)
        {
            Document doc = bench.Open(
                "family Montants/Montant.rfa",
                "parameter NOEMI",
                "instance Montant 25m200 0 0 0",
                "instance Montant 25m200 8 0 0",
                "instance Montant 25m100 16 0 0");
            var parts = bench.All<FamilyInstance>();
            // Setting parameter values changes the document, so it must happen inside a started
            // transaction and is kept only once Commit runs.
            using (var t = new Transaction(doc, "Phases"))
            {
                t.Start();
                parts[0].LookupParameter("NOEMI").Set("P1");
                parts[1].LookupParameter("NOEMI").Set("P2");
                t.Commit();
            }
            return doc;
        }

        /// <summary>
        /// Adds one row of name, code and an empty third cell, then clicks OK so the dialog closes
        /// with that row as its input.
        /// </summary>
        internal static void AddFilterRow(FM_FiltersParam form, string name, string code)
        {
            var grid = (DataGridView)form.Controls["dgv_filtres"];
            grid.Rows.Add(name, code, "");
            ((Button)form.Controls["bt_ok"]).PerformClick();
        }

        [Fact]
        public void ParamFiltersCreatesAFilterPerPhaseAndAddViewFiltersPutsThemOnTheView()
        {
            Bench bench = Bench.Instance;
            Document doc = OpenPhasedProject(bench);

            // The answer is registered before Run because the command opens the dialog while Run
            // is in progress.
            Bench.Answer<FM_FiltersParam>(f => AddFilterRow(f, "Phase1", "P1"));
            bench.Run("NoemiParamFiltersCommand", out Result result);

            Assert.Equal(Result.Succeeded, result);
            ParameterFilterElement filter = Assert.Single(bench.All<ParameterFilterElement>());
            Assert.Equal("NOEMI_Phase1", filter.Name);
            Assert.Equal(4, filter.GetCategories().Count);
            var parts = bench.All<FamilyInstance>();
            // Only the first instance carries P1; the second has P2 and the third has no code,
            // which gives true, false, false.
            Assert.Equal(new[] { true, false, false }, parts.Select(p => filter.GetElementFilter().PassesFilter(p)).ToArray());

            bench.Run("NoemiAddViewFiltersCommand", out result);

            Assert.Equal(Result.Succeeded, result);
            Assert.True(doc.ActiveView.IsFilterApplied(filter.Id));
            Assert.True(doc.ActiveView.GetFilterOverrides(filter.Id).ProjectionLineColor.IsValid);

            // A second run takes them off again; so does the remove command.
            bench.Run("NoemiAddViewFiltersCommand", out result);
            Assert.False(doc.ActiveView.IsFilterApplied(filter.Id));
        }

        [Fact]
        public void RmViewFiltersTakesTheFiltersOffTheView()
        {
            Bench bench = Bench.Instance;
            Document doc = OpenPhasedProject(bench);
            // Builds the filter directly through the API, in this order: set the parameters,
            // create or update the filter elements, then apply them. This gives the remove command
            // something to take off.
            var filters = new VALRATIA.ViewFilters.ViewFilters(doc);
            filters.SetFilterParam(new System.Collections.Generic.List<FilterParam> { new FilterParam { nom = "NOEMI_P2", code = "P2", color = new Color(255, 0, 0) } });
            filters.updateParameterFilterElement();
            filters.AddViewFilters(doc.ActiveView);
            ElementId id = bench.All<ParameterFilterElement>().Single().Id;
            Assert.True(doc.ActiveView.IsFilterApplied(id));

            bench.Run("NoemiRmViewFiltersCommand", out Result result);

            Assert.Equal(Result.Succeeded, result);
            Assert.False(doc.ActiveView.IsFilterApplied(id));
        }

        [Fact]
        public void WithoutTheNoemiParameterTheFilterCommandsFail()
        {
            Bench bench = Bench.Instance;
            // No "parameter NOEMI" line is given, so the project has no NOEMI parameter.
            bench.Open("family Montants/Montant.rfa", "instance Montant 25m200 0 0 0");

            bench.Run("NoemiAddViewFiltersCommand", out Result result);

            Assert.Equal(Result.Failed, result);
            // The failing command leaves an FM_InfoParam form open; closing it keeps the form from
            // lingering into later tests that use the same Bench.Instance.
            FM_InfoParam info = System.Windows.Forms.Application.OpenForms.OfType<FM_InfoParam>().Single();
            info.Close();
            Assert.Empty(bench.All<ParameterFilterElement>());
        }
    }
}
