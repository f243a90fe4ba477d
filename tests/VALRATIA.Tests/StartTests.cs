using System.IO;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The manifest names the application; its start-up reads the library and makes the external events.</summary>
    public class StartTests
    {
        [Fact]
        public void StartupFromTheManifestReadsTheLibraryAndCreatesTheEvents()
        {
            Bench bench = Bench.Instance;
            Application app = Application.thisApp;

            Assert.Same(app, bench.Host.ExternalApplication);
            Assert.NotNull(app.insertionExternalEvent);
            Assert.NotNull(app.deleteAndInsertPartsEvent);
            Assert.NotNull(app.gestionListeExternalEvent);
            Assert.NotNull(app.insertPartsExternalEvent);
            // The library: each type of bib.xml, with the family file it comes from.
            var montant = app.gestionBib.DicPiecePath["25m200"];
            Assert.Equal("Montant", montant.Famille.Name);
            Assert.Equal("M200", montant.CodeArt);
            Assert.True(File.Exists(montant.PathFile));
            Assert.Equal(70, app.gestionBib.DicPiecePath.Count);
            Assert.Contains("tab NOEMI", bench.Output.ToString());
        }
    }
}
