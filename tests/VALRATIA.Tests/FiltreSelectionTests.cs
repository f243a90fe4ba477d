using System.Collections.Generic;
using System.Linq;
using ALRERIA.ViewModels.FiltreSelection;
using Autodesk.Revit.DB;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// The selection filter window is WPF (followed through the code); the families and types
    /// it lists come from the selected instances, and unchecking a type unchecks its family.
    /// </summary>
    public class FiltreSelectionTests
    {
        [Fact]
        public void TheWindowListsTheSelectionByFamilyAndType()
        {
            Bench bench = Bench.Instance;
            bench.Open("family Montants/Montant.rfa", "family Moises/Moise.rfa",
                "instance Montant 25m200 0 0 0", "instance Montant 25m200 8 0 0", "instance Montant 25m100 16 0 0", "instance Moise lc250 0 0 6");
            List<FamilyInstance> selection = bench.All<FamilyInstance>().ToList();

            var vm = new FenetreFiltreSelectionViewModel(new FiltreSelection(selection));

            Assert.Equal(new[] { "Moise", "Montant" }, vm.FamilyTypeList.Select(f => f.FamilyName).ToArray());
            var montant = vm.FamilyTypeList.Single(f => f.FamilyName == "Montant");
            Assert.Equal(new[] { "25m100:1", "25m200:2" }, montant.Types.Select(t => t.TypeName + ":" + t.Count).ToArray());
            Assert.True(montant.IsChecked);

            montant.Types[0].IsChecked = false;

            Assert.False(montant.IsChecked);
            Assert.True(montant.Types[1].IsChecked);
        }
    }
}
