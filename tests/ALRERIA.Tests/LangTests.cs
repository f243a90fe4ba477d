using ALRERIA.Resources.Langs;
using Xunit;

namespace ALRERIA.Tests
{
    // The neutral strings VALRATIA's ribbon (Rib*) and the verification filters read through Lang.
    public class LangTests
    {
        [Fact]
        public void NeutralStringsLoad()
        {
            Assert.Equal("Bibliothèque", Lang.RibBibTt);
            Assert.Equal("Distance\nAppuis", Lang.DG_DetailHeaderDistApp.Replace("\r", ""));
        }
    }
}
