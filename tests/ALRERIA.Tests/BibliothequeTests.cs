/*
 * Builds a small library from the fakes and checks what the view models make of it: the tree shows
 * the folders, families and types under the root, and selecting a type inserts it through
 * IGestionBibliotheque. A type with no family inserts nothing. The quick-insert pane sends its
 * options to IFonctionK.
 */
using ALRERIA.ViewModels.Bibliotheque;
using System;
using Xunit;

namespace ALRERIA.Tests
{
    // The library pane. PageBibliothequeViewModel (search) and PageInsertionGeneralViewModel (SCU) hold
    // WPF fields (BitmapImage, Page) that Mono cannot load, so the tree view models they build and the
    // quick-insert view model are tested here.
    public class BibliothequeTests
    {
        /// <summary>
        /// Builds a root, then one folder "Echafaudage [INTERNE]", then the family NOEMI_Poteau
        /// holding one type. The type shares the family's PathFile, so insert[2] below is the
        /// family path. The Parent and Famille links are set by hand, because the fakes do not
        /// maintain them.
        /// </summary>
        static (GestionBib bib, Famille famille) Bibliotheque()
        {
            var root = new Dossier { Name = "Bibliothèque" };
            var dossier = new Dossier { Name = "Echafaudage [INTERNE]", Parent = root };
            var famille = new Famille { Name = "NOEMI_Poteau", Parent = dossier, PathFile = @"C:\bib\NOEMI_Poteau.rfa" };
            famille.Items.Add(new TypeItem { Name = "Poteau 2m", CodeArt = "011155", Famille = famille, PathFile = famille.PathFile });
            dossier.ListeFamille.Add(famille);
            root.ListeSousDossier.Add(dossier);
            return (new GestionBib { Root = root }, famille);
        }

        [Fact]
        public void TreeFromRootInsertsSelectedTypeWithItsFamily()
        {
            var (bib, _) = Bibliotheque();
            var tree = new DossierItemViewModel(bib.GetRootBib());

            // The root itself is not a child: the tree's Children are its subfolders. The asserts
            // expect the shown names to lose the bracketed suffix ("Echafaudage") and the "NOEMI_"
            // prefix ("Poteau").
            var dossier = Assert.Single(tree.Children);
            Assert.Equal("Echafaudage", dossier.Name);
            var famille = Assert.IsType<FamilleItemViewModel>(Assert.Single(dossier.Children));
            Assert.Equal("Poteau", famille.Name);
            var type = Assert.IsType<TypeItemVueModel>(Assert.Single(famille.Children));
            Assert.Equal("011155", type.CodeArt);

            type.SelectedItem = type;
            // The asserts below expect these values in GestionBib's InsertPiece order: accroche
            // true; 90 becoming π/2 radians (about 1.5708, compared to 5 decimals); mirrorX false;
            // mirrorY true; multiple false.
            type.interactionSelectItem(bib, true, 90, false, true, false);

            var insert = Assert.Single(bib.Inserts);
            Assert.Equal("NOEMI_Poteau", insert[0]);
            Assert.Equal("Poteau 2m", insert[1]);
            Assert.Equal(@"C:\bib\NOEMI_Poteau.rfa", insert[2]);
            Assert.Equal((float)(Math.PI / 2), (float)insert[4], 5);
            Assert.Equal(new object[] { true, false, true, false }, new[] { insert[3], insert[5], insert[6], insert[7] });
        }

        [Fact]
        public void TypeWithoutFamilyIsNotInserted()
        {
            var (bib, _) = Bibliotheque();
            // Famille is left null, and the test expects InsertPiece never to be called for such a
            // type.
            var orphelin = new TypeItemVueModel(new TypeItem { Name = "Seul", PathFile = "x.rfa" });

            orphelin.SelectedItem = orphelin;
            orphelin.interactionSelectItem(bib, true, 0, false, false, false);

            Assert.Empty(bib.Inserts);
        }

        [Fact]
        public void QuickInsertSendsSelectedMoiseOption()
        {
            var fk = new FonctionK();
            var vm = new PageInsertionRapideViewModel(fk);

            // The first recorded pair shows the defaults: cancelOperation, then option GCMDS with
            // 25df unchecked. Two of the three actions each record a cancel/insert pair. The last
            // pair already carries both the 25df check and OptionMoiseListe[2], moiseRenforce.
            vm.FonctionKCommand.Execute(null);
            vm.IsChecked25df = true;
            vm.OptionMoiseSelected = vm.OptionMoiseListe[2];

            // The 3-metre option is stored inverted and starts checked.
            Assert.Equal(new[] { "cancel", "inserer GCMDS False True False", "cancel", "inserer moiseRenforce True True False" }, fk.Calls);
        }
    }
}
