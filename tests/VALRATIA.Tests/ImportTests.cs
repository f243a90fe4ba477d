/*
 * Checks that ImportCommand turns the export file into parts placed around the picked point and
 * grouped as one assembly, that an unknown type fails the command and undoes everything made so
 * far, and that Esc at the pick cancels it. Each test writes the export file first, then opens the
 * document and runs the command with its pick answer.
 */
using System;
using System.IO;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The structure exported by the main program becomes an assembly at the picked point.</summary>
    public class ImportTests
    {
        private static void Export(params string[] lines)
        {
            // Every test writes the same file in the user's local Temp folder, so each one
            // replaces the export left by the one before.
            File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "Temp", "PlanNoemiRevit.entr"), lines);
        }

        [Fact]
        public void ImportBuildsTheExportedPartsAsOneAssemblyAtThePoint()
        {
            Bench bench = Bench.Instance;
            // Each line is an index, a type name and x;y;z in metres. The diagonal's line adds a
            // quarter turn in radians (π/2) and two mirror flags, the second one set.
            Export("1;25m200;0;0;0", "2;25m200;2.5;0;0", "3;lc250;0;0;2", "4;d250200;0;0;0;1.5707963267949;0;0;N;Y");
            bench.Open();

            bench.Run("ImportCommand", out Result result, "10 5 0");

            Assert.Equal(Result.Succeeded, result);
            AssemblyInstance assembly = Assert.Single(bench.All<AssemblyInstance>());
            Assert.Equal("PlanNoemiRevit", assembly.AssemblyTypeName);
            Assert.Equal(4, assembly.GetMemberIds().Count);
            var uprights = bench.All<FamilyInstance>().Where(i => i.Name == "25m200").Select(i => ((LocationPoint)i.Location).Point).OrderBy(p => p.X).ToList();
            Assert.True(uprights[0].IsAlmostEqualTo(new XYZ(10, 5, 0)));
            // Offsets are in metres from the picked point: 2.5 m is 8.2021 ft, so the second
            // upright stands at x = 18.2021.
            Assert.True(uprights[1].IsAlmostEqualTo(new XYZ(10 + 2.5 / 0.3048, 5, 0)));
            // The ledger's 2 m height becomes 6.5617 ft above the point.
            Assert.True(((LocationPoint)bench.Part("lc250").Location).Point.IsAlmostEqualTo(new XYZ(10, 5, 2 / 0.3048)));
            // Psi turns the diagonal a quarter turn; the Y mirror flag mirrors it.
            FamilyInstance diagonal = bench.Part("d250200");
            Assert.True(diagonal.Mirrored);
            // The quarter turn about Z moves the hand direction from X to Y.
            Assert.True(diagonal.HandOrientation.IsAlmostEqualTo(new XYZ(0, 1, 0)));
        }

        [Fact]
        public void AnUnknownPartStopsTheImportWithTheLine()
        {
            Bench bench = Bench.Instance;
            Export("1;25m200;0;0;0", "2;inconnu;0;0;0", "3;lc250;0;0;2");
            bench.Open();

            string output = bench.Run("ImportCommand", out Result result, "0 0 0");

            Assert.Equal(Result.Failed, result);
            Assert.Contains("à la ligne 2 : Le type n'existe pas", output);
            // The parts made before the error are rolled back, the family loaded with them too.
            Assert.Empty(bench.All<FamilyInstance>());
            Assert.Empty(bench.All<Family>());
        }

        [Fact]
        public void EscAtThePickCancelsTheImport()
        {
            Bench bench = Bench.Instance;
            Export("1;25m200;0;0;0");
            bench.Open();

            // Esc answers the point pick, so no part is made.
            bench.Run("ImportCommand", out Result result, "esc");

            Assert.Equal(Result.Cancelled, result);
            Assert.Empty(bench.All<FamilyInstance>());
        }
    }
}
