using System.IO;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// The runner finds a command as Revit does, by its full class name, without loading the add-in's
    /// other classes (under Mono the options bar's WPF field stops any class scan), and names the
    /// wrong line of a project file.
    /// </summary>
    public class CommandLookupTests
    {
        [Fact]
        public void CommandsFoundByFullClassNameRunToTheirWpfPane()
        {
            Bench bench = Bench.Instance;
            bench.Open();
            // The load-calculation and library panes are WPF: under Mono they are never registered.
            string output = bench.Run("VALRATIA.DescenteDeCharges.DescenteDeChargesCommand", out Result result);
            Assert.Contains("No dockable pane registered with id " + Application.DDCPaneId.Guid, output);
            output = bench.Run("VALRATIA.Bibliotheque.FonctionKexternalCommand", out result);
            Assert.Contains("No dockable pane registered with id " + Application.BibPaneId.Guid, output);

            var e = Assert.Throws<InvalidDataException>(() => bench.Open("param 999 Commentaires x"));
            Assert.Contains("param 999 Commentaires x", e.Message);
        }
    }
}
