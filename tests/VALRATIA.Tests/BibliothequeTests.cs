using System.Linq;
using System.Reflection;
using VALRATIA.Bibliotheque;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// The library pane and its insertions are WPF (followed through the code); the tree it
    /// shows is read from the library folder and bib.xml.
    /// </summary>
    public class BibliothequeTests
    {
        [Fact]
        public void TheLibraryTreeHasAFolderPerSubfolderAndTheTypesOfBibXml()
        {
            Bench.Instance.Open();
            GestionBibliotheque bib = Application.thisApp.gestionBib;

            var root = (DossierItem)bib.GetRootBib();
            Assert.Equal("Bibliothèque", root.PathFile);
            Assert.Equal(new[] { "Cadres", "Diagonales", "Escaliers", "GardeCorps", "Moises", "Montants", "Planchers", "Poutrelles", "Raccords", "Socles", "Verins" }, root.ListeSousDossier.Select(d => d.Name).OrderBy(n => n).ToArray());
            var montants = root.ListeSousDossier.Single(d => d.Name == "Montants");
            var famille = montants.ListeFamille.Single();
            Assert.Equal("Montant", famille.Name);
            Assert.Equal(new[] { "25m100", "25m200", "25m300", "25m100sn", "25m50" }, famille.Items.Select(t => t.Name).ToArray());

            // A search keeps the types whose name holds the text or whose code begins with it.
            var filtered = bib.ExploreDirectory(montants.PathFile, null, "sn");
            Assert.Equal(new[] { "25m100sn" }, filtered.ListeFamille.Single().Items.Select(t => t.Name).ToArray());
            filtered = bib.ExploreDirectory(montants.PathFile, null, "M2");
            Assert.Equal(new[] { "25m200" }, filtered.ListeFamille.Single().Items.Select(t => t.Name).ToArray());
        }

        [Fact]
        public void AnLcrPartGivesTheReplacementItsLengthFromItsName()
        {
            // What the replacement of parts by length (DeleteAndInsertPartsExternalEvent) measures its
            // first selected part by, before it shifts the neighbours.
            var replace = new DeleteAndInsertPartsExternalEvent();
            MethodInfo length = typeof(DeleteAndInsertPartsExternalEvent).GetMethod("ExtractLengthFromTypeName", BindingFlags.Instance | BindingFlags.NonPublic);

            Assert.Equal(150.0, (double)length.Invoke(replace, new object[] { "lcr150" }));
        }
    }
}
