/*
 * Builds a filter window over one family of two types and checks that the family's and the types'
 * check states follow each other. These fakes raise PropertyChanged but do not cascade among
 * themselves. The test is thus checking that the view model created from them links the family to
 * its types and the types back to the family.
 */
using ALRERIA.Interfaces.FiltreSelection;
using ALRERIA.ViewModels.FiltreSelection;
using System.Linq;
using Xunit;

namespace ALRERIA.Tests
{
    // The selection filter window.
    public class FiltreSelectionTests
    {
        /// <summary>
        /// Family NOEMI_Poteau with types 2m (count 3) and 3m (count 1), all unchecked in the fakes
        /// until the view model is built.
        /// </summary>
        static (FenetreFiltreSelectionViewModel vm, FamilyTypeInfo famille) Filtre()
        {
            var famille = new FamilyTypeInfo { FamilyName = "NOEMI_Poteau" };
            famille.Types.Add(new TypeInfo { TypeName = "2m", Count = 3, Parent = famille });
            famille.Types.Add(new TypeInfo { TypeName = "3m", Count = 1, Parent = famille });
            var filtre = new FiltreSelection();
            filtre.Families.Add(famille);
            return (new FenetreFiltreSelectionViewModel(filtre), famille);
        }

        [Fact]
        public void FamilyCheckCascadesToItsTypes()
        {
            var (vm, famille) = Filtre();
            // The view model is expected to check the family and all its types at construction.
            Assert.True(vm.FamilyTypeList.Single().IsChecked);
            Assert.All(famille.Types, t => Assert.True(t.IsChecked));

            famille.IsChecked = false;
            Assert.All(famille.Types, t => Assert.False(t.IsChecked));

            famille.IsChecked = true;
            Assert.All(famille.Types, t => Assert.True(t.IsChecked));
        }

        [Fact]
        public void TypeCheckUpdatesItsFamily()
        {
            var (vm, famille) = Filtre();

            // Unchecking one type is expected to call UpdateFamilyCheckedState once and to leave
            // its sibling checked.
            famille.Types[0].IsChecked = false;
            Assert.Equal(1, famille.UpdateCalls);
            Assert.True(famille.Types[1].IsChecked);

            // Unchecking the family first clears both types. Checking both again is then expected
            // to set the family back to checked.
            famille.IsChecked = false;
            foreach (var t in famille.Types) t.IsChecked = true;
            Assert.True(famille.IsChecked);
        }
    }
}
