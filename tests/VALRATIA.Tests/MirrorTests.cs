/*
 * Checks the mirror commands on the selection. MirrorDiagonalsCommand mirrors only the selected
 * diagonals, in place. SymetrieCommand and Symetrie2Command take two picked points as the mirror
 * line and add mirrored copies. Each test opens a document, selects the parts, then runs the
 * command. The later asserts pick the copies out by where they stand, because the originals stay
 * at the origin.
 */
using System;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>Mirrors of the selection (diagonals in place; Symetrie and Symetrie2 make mirrored copies, frames rebuilt).</summary>
    public class MirrorTests
    {
        [Fact]
        public void MirrorDiagonalsMirrorsOnlyTheSelectedDiagonalsInPlace()
        {
            Bench bench = Bench.Instance;
            // The trailing 90 turns the diagonal a quarter turn, so its hand runs along Y before
            // the mirror as well as after it.
            bench.Open(
                "family Diagonales/NOEMI_ALSAZO_DIAGONALES.rfa",
                "family Montants/Montant.rfa",
                "instance NOEMI_ALSAZO_DIAGONALES d250200 3 4 0 90",
                "instance Montant 25m200 0 0 0");
            var diagonal = bench.Part("d250200");
            var upright = bench.Part("25m200");
            // The upright is selected too, which shows that the command leaves parts other than
            // diagonals alone.
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new[] { diagonal.Id, upright.Id });

            bench.Run("MirrorDiagonalsCommand", out Result result);

            Assert.Equal(Result.Succeeded, result);
            Assert.True(diagonal.Mirrored);
            Assert.False(upright.Mirrored);
            // In place: same point, and the diagonal still runs along its own line.
            Assert.True(((LocationPoint)diagonal.Location).Point.IsAlmostEqualTo(new XYZ(3, 4, 0)));
            Assert.True(diagonal.HandOrientation.IsAlmostEqualTo(new XYZ(0, 1, 0)));
            // No copy is made: the document still holds only the two original instances.
            Assert.Equal(2, bench.All<FamilyInstance>().Length);
        }

        [Fact]
        public void SymetrieCopiesTheUprightMirroredAndTheFrameTurned()
        {
            Bench bench = Bench.Instance;
            // A TOEC-C100 frame at the origin and an upright at x = 8, both selected.
            Document doc = bench.Open("family Cadres/TOEC.rfa", "family Montants/Montant.rfa", "instance TOEC TOEC-C100 0 0 0", "instance Montant 25m200 8 0 0");
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(bench.All<FamilyInstance>().Select(i => i.Id).ToList());

            // The mirror line is y = 5.
            bench.Run("SymetrieCommand", out Result result, "0 5 0", "10 5 0");

            Assert.Equal(Result.Succeeded, result);
            var frames = bench.All<FamilyInstance>().Where(i => i.Name == "TOEC-C100").ToList();
            var uprights = bench.All<FamilyInstance>().Where(i => i.Name == "25m200").ToList();
            Assert.Equal(2, frames.Count);
            Assert.Equal(2, uprights.Count);
            // Mirrored across y = 5, the upright's copy moves from (8, 0) to (8, 10), and only the
            // copy carries the mirrored flag.
            FamilyInstance upright = uprights.Single(u => u.Mirrored);
            Assert.True(((LocationPoint)upright.Location).Point.IsAlmostEqualTo(new XYZ(8, 10, 0)));
            // The frame is not mirrored: its copy is moved to the mirror of its span and turned round.
            FamilyInstance frame = frames.Single(f => ((LocationPoint)f.Location).Point.Y > 1);
            Assert.False(frame.Mirrored);
            // Turned round, the copy's origin sits at the far end of its span, 1 m = 3.2808 ft
            // along X, and its hand points along -X.
            Assert.True(((LocationPoint)frame.Location).Point.IsAlmostEqualTo(new XYZ(1 / 0.3048, 10, 0), 1e-6));
            Assert.True(frame.HandOrientation.IsAlmostEqualTo(new XYZ(-1, 0, 0), 1e-6));
        }

        [Fact]
        public void Symetrie2MirrorsCopiesAndFlipsTheFramesBack()
        {
            Bench bench = Bench.Instance;
            bench.Open("family Cadres/TOEC.rfa", "family Montants/Montant.rfa", "instance TOEC TOEC-C150 0 0 0", "instance Montant 25m200 8 0 0");
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(bench.All<FamilyInstance>().Select(i => i.Id).ToList());

            bench.Run("Symetrie2Command", out Result result, "0 5 0", "10 5 0");

            Assert.Equal(Result.Succeeded, result);
            // The two originals plus one copy of each.
            Assert.Equal(4, bench.All<FamilyInstance>().Length);
            Assert.True(bench.All<FamilyInstance>().Single(i => i.Name == "25m200" && i.Mirrored).Location is LocationPoint p && p.Point.IsAlmostEqualTo(new XYZ(8, 10, 0)));
            // The frame's copy is mirrored twice (across the line, then across its own middle): not mirrored, same span.
            FamilyInstance frame = bench.All<FamilyInstance>().Single(i => i.Name == "TOEC-C150" && ((LocationPoint)i.Location).Point.Y > 1);
            Assert.False(frame.Mirrored);
            var box = frame.get_BoundingBox(null);
            // The copy covers the same X range as the original C150 frame, 0 to 1.5 m, which is 0
            // to 4.9213 ft.
            Assert.Equal(0, box.Min.X, 3);
            Assert.Equal(1.5 / 0.3048, box.Max.X, 3);
        }

        [Fact]
        public void SymetrieAcrossALineAlongYPutsTheFrameCopyAtItsMirrorImage()
        {
            Bench bench = Bench.Instance;
            bench.Open("family Cadres/TOEC.rfa", "instance TOEC TOEC-C100 0 0 0");
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(bench.All<FamilyInstance>().Select(i => i.Id).ToList());

            // The mirror line is x = 5: both points have the same X.
            bench.Run("SymetrieCommand", out Result result, "5 0 0", "5 10 0");

            Assert.Equal(Result.Succeeded, result);
            // The original frame is at x = 0, so X > 1 picks the copy.
            FamilyInstance frame = bench.All<FamilyInstance>().Single(f => ((LocationPoint)f.Location).Point.X > 1);
            // Across x = 5, the original's span from 0 to 3.2808 ft maps to 6.7192 to 10. Turned
            // round, the copy's origin is at 6.7192 and its hand points along +X.
            Assert.True(((LocationPoint)frame.Location).Point.IsAlmostEqualTo(new XYZ(10 - 1 / 0.3048, 0, 0), 1e-6));
            Assert.True(frame.HandOrientation.IsAlmostEqualTo(new XYZ(1, 0, 0), 1e-6));
        }
    }
}
