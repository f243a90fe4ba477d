/*
 * Runs the Robot export end to end: each test writes a CSV of bar rows, builds a Robot on a
 * cladding types file, calls NewProject then ImportStruct, and checks the structure that a new
 * RobotApplication reads back. The constructor gives every test its own temp folder, copies the
 * labels file into a CfgUsr folder beneath it and points APPDATA there, so the export's user
 * database is the one the test controls. Dispose quits Robot, restores APPDATA and deletes the
 * folder. Ligne formats rows, Exporter runs the export, and Noeud, Barre and Section find nodes,
 * bars and section labels for the assertions.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using RobotOM;
using Xunit;

namespace ScaffRvtToRsa.Core.Tests
{
    /// <summary>
    /// The Robot export (ScaffRvtToRsa.Core.Robot) on the RobotOM stand-in. Each test makes what the
    /// Revit command has made before it calls Robot: the user database copied into Robot's CfgUsr
    /// folder, the cladding types file and the CSV of bars.
    /// </summary>
    public class RobotExportTests : IDisposable
    {
        /// <summary>
        /// Per-test root folder under the temp path, named with a fresh GUID so runs never share
        /// files; Dispose deletes it with everything beneath it.
        /// </summary>
        private readonly string dossier;
        private readonly string cfgUsr;
        /// <summary>
        /// APPDATA as it was before the constructor redirected it, restored in Dispose; it may be
        /// null if the variable was unset.
        /// </summary>
        private readonly string ancienAppData;
        /// <summary>
        /// Not readonly: some tests repoint it before calling Exporter, which reads it at call
        /// time.
        /// </summary>
        private string bardages;

        public RobotExportTests()
        {
            dossier = Path.Combine(Path.GetTempPath(), "rsa-tests-" + Guid.NewGuid().ToString("N"));
            // CfgUsr sits under the AppData folder that APPDATA is pointed to below, so the export
            // finds its labels here.
            cfgUsr = Path.Combine(dossier, "AppData", "Autodesk", "Robot Structural Analysis Professional test", "CfgUsr");
            Directory.CreateDirectory(cfgUsr);
            // CodeBase gives the assembly's original location rather than a shadow copy, so
            // RSA_NOEMI is looked up beside the built test assembly.
            string livre = Path.Combine(Path.GetDirectoryName(new Uri(typeof(RobotExportTests).Assembly.CodeBase).LocalPath), "RSA_NOEMI");
            File.Copy(Path.Combine(livre, "usr", "labels.txt"), Path.Combine(cfgUsr, "labels.txt"));
            bardages = Path.Combine(livre, "referentiel_bardages.txt");
            ancienAppData = Environment.GetEnvironmentVariable("APPDATA");
            // Set after the folders exist; from here on every Robot call in this test resolves its
            // user folder under dossier.
            Environment.SetEnvironmentVariable("APPDATA", Path.Combine(dossier, "AppData"));
        }

        public void Dispose()
        {
            // Quits the Robot that the test left running before APPDATA is restored and the folder
            // is removed.
            new RobotApplication().Quit(IRobotQuitOption.I_QO_PROMPT_TO_SAVE_CHANGES);
            Environment.SetEnvironmentVariable("APPDATA", ancienAppData);
            Directory.Delete(dossier, true);
        }

        /// <summary>A CSV row as the Revit export writes it: id, name, then X,Y,Z at four decimals.</summary>
        private static string Ligne(int id, string nom, params double[] coords)
        {
            // Example: Ligne(1, "lc", 0, 0.5, 2) gives "1,lc,0.0000,0.5000,2.0000"; the invariant
            // culture keeps a dot as the decimal mark, since commas separate the fields.
            return id + "," + nom + string.Concat(coords.Select(c => "," + c.ToString("F4", CultureInfo.InvariantCulture)));
        }

        /// <summary>Runs the export as the Revit command does, and returns what the running Robot holds.</summary>
        private RobotStructure Exporter(params string[] lignes)
        {
            // The CSV is overwritten on each call, so a second Exporter call in one test imports
            // only its own rows.
            string csv = Path.Combine(dossier, "RevitRobot.csv");
            File.WriteAllLines(csv, lignes);
            // Built with the cladding types path as it stands at call time.
            var robot = new Robot(bardages);
            robot.NewProject();
            robot.ImportStruct(csv);
            // Reads the structure through a new RobotApplication rather than the Robot object, so
            // the assertions see what the running Robot holds.
            return new RobotApplication().Project.Structure;
        }

        private static RobotNode Noeud(RobotStructure s, double x, double y, double z)
        {
            // Single throws when no node or more than one lies within 1e-9 of the point, so each
            // lookup also checks that coinciding points were merged into one node.
            return s.Nodes.All.Single(n => Math.Abs(n.X - x) < 1e-9 && Math.Abs(n.Y - y) < 1e-9 && Math.Abs(n.Z - z) < 1e-9);
        }

        private static RobotBar Barre(RobotStructure s, RobotNode a, RobotNode b)
        {
            // Direction matters: a bar from b to a is not found, so tests pass the ends in the
            // order the row gives them.
            return s.Bars.All.Single(r => r.StartNode == a.Number && r.EndNode == b.Number);
        }

        private static string Section(RobotBar b) => b.GetLabelName(IRobotLabelType.I_LT_BAR_SECTION);

        [Fact]
        public void Export_BuildsNodesBarsSupportsAndCladdingsInRobot()
        {
            // Rows 101 to 107 each make one bar; the four-point PANAN100 row becomes a cladding,
            // and all its points are already nodes, so there are 7 nodes and 7 bars.
            var s = Exporter(
                Ligne(101, "25sr 0.50", 0, 0, 0, 0, 0, 0.5),
                Ligne(102, "25sr 0.50", 2.5, 0, 0, 2.5, 0, 0.5),
                Ligne(103, "25m 2.00", 0, 0, 0.5, 0, 0, 2.5),
                Ligne(104, "25m 2.00", 2.5, 0, 0.5, 2.5, 0, 2.5),
                Ligne(105, "lc 2.50", 0, 0, 2.5, 2.5, 0, 2.5),
                Ligne(106, "d25050", 0, 0, 0.5, 2.5, 0, 2.5),
                Ligne(107, "TPRACCORD", 0, -0.3, 2.5, 0, 0, 2.5),
                Ligne(108, "PANAN100", 0, 0, 0.5, 2.5, 0, 0.5, 2.5, 0, 2.5, 0, 0, 2.5));

            Assert.Equal(7, s.Nodes.All.Count());
            Assert.Equal(7, s.Bars.All.Count());
            var pied1 = Noeud(s, 0, 0, 0); var pied2 = Noeud(s, 2.5, 0, 0);
            var bas1 = Noeud(s, 0, 0, 0.5); var bas2 = Noeud(s, 2.5, 0, 0.5);
            var haut1 = Noeud(s, 0, 0, 2.5); var haut2 = Noeud(s, 2.5, 0, 2.5);
            var mur = Noeud(s, 0, -0.3, 2.5);

            // The section is the name's first token: "25sr 0.50" gives 25sr.
            Assert.Equal("25sr", Section(Barre(s, pied1, bas1)));
            Assert.Equal("25sr", Section(Barre(s, pied2, bas2)));
            Assert.Equal("25m", Section(Barre(s, bas1, haut1)));
            Assert.Equal("25m", Section(Barre(s, bas2, haut2)));
            Assert.Equal("lc", Section(Barre(s, haut1, haut2)));
            var diagonale = Barre(s, bas1, haut2);
            Assert.Equal("d25050", Section(diagonale));
            Assert.Equal("ART-ART", diagonale.GetLabelName(IRobotLabelType.I_LT_BAR_RELEASE));
            // TPRACCORD rows get section Tube, running from the wall point to the post top.
            Assert.Equal("Tube", Section(Barre(s, mur, haut1)));

            // The feet of the 25sr rows get Socle and the wall end of the TPRACCORD row gets
            // Rotule; a node with no support reads as null.
            Assert.Equal("Socle", pied1.GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            Assert.Equal("Socle", pied2.GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            Assert.Equal("Rotule", mur.GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            Assert.Null(bas1.GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));

            var bardage = s.Objects.All.Single();
            Assert.Equal("Two-way", bardage.GetLabelName(IRobotLabelType.I_LT_CLADDING));
            // The contour is closed by repeating its first point: four points in, five out.
            Assert.Equal(new[] { (0.0, 0.0, 0.5), (2.5, 0, 0.5), (2.5, 0, 2.5), (0, 0, 2.5), (0, 0, 0.5) },
                bardage.Contour.Select(p => (p.X, p.Y, p.Z)));
            // Visible equal to 1: the export leaves Robot shown.
            Assert.Equal(1, new RobotApplication().Visible);
        }

        [Fact]
        public void CsvRows_BecomeOneNodePerPointAndABarFromTheFirstTwoPoints()
        {
            var s = Exporter(
                "1,25m 2.00,0,0,0,0,0,2",
                // Within 0.0001 of (0,0,2) on every axis: the same node.
                "2,25M 2.00,0.00005,0,2.00005,2,0,2",
                // A bad triple is skipped for nodes, and the row makes no bar.
                "3,lc,2,0,2,abc,0,0,4,0,2",
                // No section in the name: nodes only.
                "4,XYZ,0,0,0,4,0,2",
                // One point: a node, no bar; fewer than five tokens: nothing.
                "5,25m,9,9,9",
                "6,25m");

            // Nodes come in first-seen order: (2,0,2) from row 2, and (4,0,2) from row 3 after its
            // bad triple is skipped; rows 4 and 5 add only (9,9,9), since row 4's points already
            // exist.
            Assert.Equal(new[] { (0.0, 0.0, 0.0), (0, 0, 2), (2, 0, 2), (4, 0, 2), (9, 9, 9) },
                s.Nodes.All.Select(n => (n.X, n.Y, n.Z)));
            // Only rows 1 and 2 make bars; row 2's "25M" still gives section 25m, so the section
            // match ignores case.
            Assert.Equal(2, s.Bars.All.Count());
            Assert.Equal("25m", Section(Barre(s, Noeud(s, 0, 0, 0), Noeud(s, 0, 0, 2))));
            Assert.Equal("25m", Section(Barre(s, Noeud(s, 0, 0, 2), Noeud(s, 2, 0, 2))));
        }

        [Fact]
        public void Section_IsTheLongestListedNameInTheType()
        {
            // 25srf and esccpiqd hold the shorter listed names 25sr and esccpiq.
            var s = Exporter(
                Ligne(1, "25srf 0.50", 0, 0, 0, 0, 0, 0.5),
                Ligne(2, "esccpiqd 2.00", 0, 0, 0.5, 2, 0, 0.5));

            // 25srf is kept whole rather than cut to 25sr, because the longest listed name found
            // in the type wins.
            Assert.Equal("25srf", Section(Barre(s, Noeud(s, 0, 0, 0), Noeud(s, 0, 0, 0.5))));
            Assert.Equal("esccpiqd", Section(Barre(s, Noeud(s, 0, 0, 0.5), Noeud(s, 2, 0, 0.5))));
        }

        [Fact]
        public void MdsRow_MakesTwoPinnedBarsAToBAndCToD()
        {
            // Four points A(0,0,0), B(0,0,1), C(1,0,0), D(1,0,1): the bars are A to B and C to D,
            // never B to C.
            var s = Exporter(Ligne(7, "MDS 1.00", 0, 0, 0, 0, 0, 1, 1, 0, 0, 1, 0, 1));

            Assert.Equal(2, s.Bars.All.Count());
            foreach (var b in new[] { Barre(s, Noeud(s, 0, 0, 0), Noeud(s, 0, 0, 1)), Barre(s, Noeud(s, 1, 0, 0), Noeud(s, 1, 0, 1)) })
            {
                Assert.Equal("lc", Section(b));
                Assert.Equal("ART-ART", b.GetLabelName(IRobotLabelType.I_LT_BAR_RELEASE));
            }
        }

        [Fact]
        public void AmlongAndAmcourt_GetASupportTurnedTowardTheOtherPoint()
        {
            var s = Exporter(
                Ligne(1, "AMLONG 3.00", 0, 0, 0, 0, 2, 0, 0, 4, 0),
                Ligne(2, "AMCOURT 1.00", 5, 0, 0, 3, 0, 0));

            // AMLONG: support on the first point, toward the second (+Y: 90°); bars along the points.
            Assert.Equal("Appui simple 90°/X", Noeud(s, 0, 0, 0).GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            Assert.Equal("Tube", Section(Barre(s, Noeud(s, 0, 0, 0), Noeud(s, 0, 2, 0))));
            Assert.Equal("Tube", Section(Barre(s, Noeud(s, 0, 2, 0), Noeud(s, 0, 4, 0))));
            var appui = (IRobotNodeSupportData)s.Labels.Get(IRobotLabelType.I_LT_NODE_SUPPORT, "Appui simple 90°/X").Data;
            // Only UX is fixed, in global axes, with Alpha in radians: +Y from (0,0,0) to (0,2,0)
            // gives π/2.
            Assert.Equal((1, 0, 0, 0, 0, 0), (appui.UX, appui.UY, appui.UZ, appui.RX, appui.RY, appui.RZ));
            Assert.True(appui.GlobalCoordSystem);
            Assert.Equal(Math.PI / 2, appui.Alpha, 9);

            // AMCOURT: support on the second point, toward the first (+X: 0°).
            Assert.Equal("Appui simple 0°/X", Noeud(s, 3, 0, 0).GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            // AMCOURT puts its support on the second point (3,0,0), facing the first point (5,0,0)
            // along +X; the first point gets none.
            Assert.Null(Noeud(s, 5, 0, 0).GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
            Assert.Equal("Tube", Section(Barre(s, Noeud(s, 5, 0, 0), Noeud(s, 3, 0, 0))));
        }

        [Fact]
        public void OrientedSupport_IsNamedForTheDirectionItsAlphaGives()
        {
            var s = Exporter(
                Ligne(1, "AMLONG 1.00", 0, 0, 0, 10, 0.01, 0),
                Ligne(2, "AMLONG 1.40", 0, 9, 0, 1, 10, 0),
                Ligne(3, "AMCOURT 2.00", 3, 5, 0, 5, 5, 0));

            // Just above +X, 45°, and -X: each its own label, with its own Alpha.
            foreach (var (noeud, nom, alpha) in new[] {
                (Noeud(s, 0, 0, 0), "Appui simple 0°/X", 0.001),
                (Noeud(s, 0, 9, 0), "Appui simple 45°/X", Math.PI / 4),
                (Noeud(s, 5, 5, 0), "Appui simple 180°/X", Math.PI) })
            {
                // The name shows whole degrees while Alpha keeps the exact angle: dy 0.01 over dx
                // 10 gives about 0.001 rad, named 0°; (0,9) to (1,10) gives π/4; AMCOURT from
                // (5,5) back toward (3,5) gives π.
                Assert.Equal(nom, noeud.GetLabelName(IRobotLabelType.I_LT_NODE_SUPPORT));
                Assert.Equal(alpha, ((IRobotNodeSupportData)s.Labels.Get(IRobotLabelType.I_LT_NODE_SUPPORT, nom).Data).Alpha, 6);
            }
        }

        [Fact]
        public void Templates_JoinTheRowsPointsByIndex_AndDropPairsPastThePointsRead()
        {
            var s = Exporter(
                Ligne(1, "25co30", 0, 0, 0, 1, 0, 0, 2, 0, 0, 1, 0, -1),
                // 25co50 wants five points; with three only its first two chord bars are made.
                Ligne(2, "25co50", 0, 5, 0, 1, 5, 0, 2, 5, 0));

            // Three bars come from the 25co30 template and two from the short 25co50 row.
            Assert.Equal(5, s.Bars.All.Count());
            var console = new[] { Noeud(s, 0, 0, 0), Noeud(s, 1, 0, 0), Noeud(s, 2, 0, 0), Noeud(s, 1, 0, -1) };
            Assert.Equal("lc", Section(Barre(s, console[0], console[1])));
            Assert.Equal("lc", Section(Barre(s, console[1], console[2])));
            var bracon = Barre(s, console[1], console[3]);
            Assert.Equal("25co1", Section(bracon));
            // The brace from point 1 to point 3 gets section 25co1 and material ACIER E30, while
            // the chord bars are lc.
            Assert.Equal("ACIER E30", bracon.GetLabelName(IRobotLabelType.I_LT_BAR_MATERIAL));
            Assert.Equal("lc", Section(Barre(s, Noeud(s, 0, 5, 0), Noeud(s, 1, 5, 0))));
            Assert.Equal("lc", Section(Barre(s, Noeud(s, 1, 5, 0), Noeud(s, 2, 5, 0))));
        }

        [Fact]
        public void Claddings_AreClosedContoursOfTheListedTypes()
        {
            // A test-owned types file: PANAN70, a blank line and " bache " with spaces around it.
            bardages = Path.Combine(dossier, "referentiel_bardages.txt");
            File.WriteAllLines(bardages, new[] { "PANAN70", "", " bache " });

            var s = Exporter(
                Ligne(1, "PANAN70", 0, 0, 0, 1, 0, 0, 1, 0, 1, 0, 0, 1),
                Ligne(2, "Bache", 0, 0, 0, 1, 0, 0, 1, 1, 0, 0, 0, 0),
                Ligne(3, "BACHE", 5, 0, 0, 6, 0, 0),
                Ligne(4, "FILET", 0, 0, 0, 1, 0, 0, 1, 0, 1));

            var objets = s.Objects.All.ToList();
            // FILET is not listed, so it makes no cladding; "Bache" and "BACHE" both match "
            // bache", so entries are matched trimmed and without regard to case. Objects come in
            // row order.
            Assert.Equal(3, objets.Count);
            // Not closed yet: the first point is added at the end. PANAN loads both ways.
            Assert.Equal(5, objets[0].Contour.Count);
            Assert.Equal(objets[0].Contour[0], objets[0].Contour[4]);
            Assert.Equal("Two-way", objets[0].GetLabelName(IRobotLabelType.I_LT_CLADDING));
            // Already closed: kept as it is. Other types load in X.
            Assert.Equal(4, objets[1].Contour.Count);
            Assert.Equal("Direction X", objets[1].GetLabelName(IRobotLabelType.I_LT_CLADDING));
            // Two points stay open.
            Assert.Equal(2, objets[2].Contour.Count);
            Assert.Equal("Direction X", objets[2].GetLabelName(IRobotLabelType.I_LT_CLADDING));
        }

        [Fact]
        public void Import_Stops_OnAnUnknownSection_ABadCladdingRowOrAMissingTypesFile()
        {
            // A section that the user database lacks is refused by Robot: the bar pass stops.
            File.WriteAllLines(Path.Combine(cfgUsr, "labels.txt"), new[] { "I_LT_BAR_SECTION;lc" });
            // With only lc in the database, the 25m bar is refused and the import throws.
            var ex = Assert.Throws<Exception>(() => Exporter(Ligne(1, "25m", 0, 0, 0, 0, 0, 2)));
            Assert.Contains("Erreur création barre", ex.Message);

            // A row whose id is not a number stops the cladding pass, after the bars were made.
            File.Copy(Path.Combine(Path.GetDirectoryName(bardages), "usr", "labels.txt"), Path.Combine(cfgUsr, "labels.txt"), true);
            ex = Assert.Throws<Exception>(() => Exporter("A1,25m,0,0,0,0,0,2"));
            Assert.Contains("Erreur lors du parsing", ex.Message);
            // The bar pass accepted the A1 row, so its 25m bar is present after the cladding pass
            // throws.
            Assert.Equal("25m", Section(new RobotApplication().Project.Structure.Bars.All.Single()));

            // No cladding types file: the same.
            bardages = Path.Combine(dossier, "absent.txt");
            // A missing types file gives the same parsing error, even with a valid row.
            ex = Assert.Throws<Exception>(() => Exporter(Ligne(1, "25m", 0, 0, 0, 0, 0, 2)));
            Assert.Contains("Erreur lors du parsing", ex.Message);
        }
    }
}
