/*
 * Checks MjbCommand, which asks for confirmation and on Ok reloads the families of the placed
 * parts from the library files. The test changes a weight in the Montant library file, runs the
 * command once with Cancel and once with Ok, and restores the file afterwards.
 */
using System.IO;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The families of the NOEMI parts are reloaded from the library.</summary>
    public class MjbTests
    {
        [Fact]
        public void MjbReloadsTheFamiliesFromTheLibraryUnlessCancelled()
        {
            Bench bench = Bench.Instance;
            bench.Open("family Montants/Montant.rfa", "family Moises/Moise.rfa", "instance Montant 25m200 0 0 0", "instance Moise lc250 0 0 0");
            // The library file is edited in place, so the finally block puts back its text even
            // when an assert fails.
            string file = Path.Combine(bench.Library, "Montants", "Montant.rfa");
            string original = File.ReadAllText(file);
            try
            {
                File.WriteAllText(file, original.Replace("supplier_weight=8.9", "supplier_weight=9.4"));
                // The symbol is taken once and read again after each run, so the asserts see the
                // values now on the document's type.
                FamilySymbol symbol = bench.Part("25m200").Symbol;

                bench.Run("MjbCommand", out Result result, "answer: Cancel");
                Assert.Equal(Result.Cancelled, result);
                Assert.Equal(8.9, symbol.LookupParameter("supplier_weight").AsDouble());

                string output = bench.Run("MjbCommand", out result, "answer: Ok");
                Assert.Equal(Result.Succeeded, result);
                Assert.Equal(9.4, symbol.LookupParameter("supplier_weight").AsDouble());
                // Both families present in the document are reloaded, not only the one whose file
                // changed.
                Assert.Contains("reload family Montant", output);
                Assert.Contains("reload family Moise", output);
            }
            finally
            {
                File.WriteAllText(file, original);
            }
        }
    }
}
