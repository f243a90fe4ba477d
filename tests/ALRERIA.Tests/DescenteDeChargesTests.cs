/*
 * Drives the load calculation view model over the recording DescenteDeCharges fake. The view model
 * reads the list totals and the influence surface from the fake and combines them into weighted
 * own weight, operating load and total. It then passes the load class, surface and level count to
 * the export. The ratio window turns the fake's ratio tuples into display rows.
 */
using ALRERIA.ViewModels.DescenteDeCharges;
using System.Linq;
using Xunit;

namespace ALRERIA.Tests
{
    // The load calculation pane and its ratio window.
    public class DescenteDeChargesTests
    {
        [Fact]
        public void ListsAreWeightedAndAddedToTheOperatingLoad()
        {
            var ddc = new DescenteDeCharges { Total1_1 = 100, Total1_2 = 100, Total1_4 = 100, Surface = 4 };
            var vm = new PageDescenteDeChargesVueModel(ddc);
            // The export below shows the factors: load class 200, surface and level count 1.5.
            // Before any selection the surface is 1.5, so the operating load is 1.5 × 1.5 × 200 =
            // 450.
            Assert.Equal(1.5f * 1.5f * 200, vm.TotalChargeExploitation);

            vm.AjouterSelectionList1_1Command.Execute(null);
            vm.AjouterSelectionList1_2Command.Execute(null);
            vm.AjouterSelectionList1_4Command.Execute(null);

            Assert.Equal(new[] { "ajouter1_1", "ajouter1_2", "ajouter1_4" }, ddc.Calls);
            // The lists are weighted 1, 1/2 and 1/4: 100 + 100/2 + 100/4 = 175.
            Assert.Equal(100 + 50 + 25, vm.TotalPoidsPropre);
            // The influence surface is recomputed from the selection while it is automatic.
            Assert.Equal(4f, vm.SurfaceInfluence);
            // The surface now comes from the fake (4), so the operating load is 4 × 1.5 × 200 =
            // 1200, and the total is 175 + 1200 = 1375.
            Assert.Equal(4 * 1.5f * 200, vm.TotalChargeExploitation);
            Assert.Equal(175 + 4 * 1.5f * 200, vm.TotalDescenteCharge);

            vm.ExportExcelCommand.Execute(null);
            // The fake formats doubles with the current culture, so commas are turned into points
            // before comparing.
            Assert.Equal("export 200 4 1.5", ddc.Calls.Last().Replace(',', '.'));
        }

        [Fact]
        public void NoSurfaceFromTheSelectionFallsBackTo1_5()
        {
            // calculerSurfaceInfluence returns 0 here. The test expects the manual 3 to be
            // replaced by 1.5 once a selection is added.
            var ddc = new DescenteDeCharges { Total1_1 = 10, Surface = 0 };
            var vm = new PageDescenteDeChargesVueModel(ddc);
            vm.SurfaceInfluence = 3;

            vm.AjouterSelectionList1_1Command.Execute(null);

            Assert.Equal(1.5f, vm.SurfaceInfluence);
        }

        [Fact]
        public void TypedLoadClassMustBeANumber()
        {
            var vm = new PageDescenteDeChargesVueModel(new DescenteDeCharges());

            vm.SelectedChargeExploitationText = "300";
            Assert.Equal(300, vm.SelectedChargeExploitation);
            Assert.Equal("", vm.ValidationErrorMessage);

            // Text that does not parse gives 0 and the French message, and with a zero load class
            // the operating load is 0.
            vm.SelectedChargeExploitationText = "abc";
            Assert.Equal(0, vm.SelectedChargeExploitation);
            Assert.Equal("Veuillez entrer un nombre valide.", vm.ValidationErrorMessage);
            Assert.Equal(0, vm.TotalChargeExploitation);
        }

        [Fact]
        public void RatioWindowListsRoomsWithSlashRatios()
        {
            var ddc = new DescenteDeCharges();
            ddc.Ratios.Add(("Poutre", "12", "1_2"));
            var vm = new PageFenetreListRatioVueModel(ddc);

            // Each row is read through reflection under NomProperty, PropertyPoids and
            // PropertyRatio. The ratio "1_2" from the fake is expected as "1/2".
            var ligne = Assert.Single(vm.dictionnaireXML);
            var t = ligne.GetType();
            Assert.Equal("Poutre", t.GetProperty("NomProperty").GetValue(ligne));
            Assert.Equal("12", t.GetProperty("PropertyPoids").GetValue(ligne));
            Assert.Equal("1/2", t.GetProperty("PropertyRatio").GetValue(ligne));
        }
    }
}
