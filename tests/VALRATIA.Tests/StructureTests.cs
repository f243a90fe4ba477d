using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.Calcul;
using Noemi.Presentation.Circulaire;
using Noemi.Presentation.Helicrab;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.Volume;
using Noemi.Utilitaires.DAO;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// The structure commands (Volume2/3, TecVol2/3, CalculCEP2/3, AccesAlu4p, Circulaire, Helicrab):
    /// behind the licence check (refused here, so the tests start after it),
    /// the picked rectangle goes to the main program's editor and what it validates is built as one
    /// assembly at the point.
    /// </summary>
    public class StructureTests
    {
        private static void Click(Form form, string button)
        {
            ((Button)form.Controls.Find(button, true)[0]).PerformClick();
        }

        private static ExternalCommandData CommandData(Bench bench) => new ExternalCommandData(bench.Host.UIApplication);

        private static CollectionPiece Catalogue()
        {
            var pieces = new CollectionPiece();
            pieces.AddRange(bd_Pieces.ChargerPiecePiece(Noemi.Constante.CheminBase + @"\base_piece.xml"));
            pieces.AddRange(bd_Pieces.ChargerPieceNonRef(Noemi.Constante.CheminBase + @"\NonRef.xml"));
            return pieces;
        }

        /// <summary>What the commands do once the editor is validated (their private DessinerStructure).</summary>
        private static void Draw(object noemiCommand, om_Structure structure, XYZ location, double angle)
        {
            noemiCommand.GetType().GetMethod("DessinerStructure", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(noemiCommand, new object[] { structure, location, angle });
        }

        private static AssemblyInstance BuiltAssembly(Bench bench)
        {
            AssemblyInstance assembly = Assert.Single(bench.All<AssemblyInstance>());
            Assert.NotEmpty(assembly.GetMemberIds());
            Assert.All(assembly.GetMemberIds(), id => Assert.IsType<FamilyInstance>(bench.Document.GetElement(id)));
            return assembly;
        }

        [Fact]
        public void TecVolBuildsTheValidatedTec()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var rec = new Rec(ConvertUtils.ConvertToInternalUnits(5.2), ConvertUtils.ConvertToInternalUnits(2.6));

            Bench.Answer<FM_TaldaNor>(f => Click(f, "bt_Valider"));
            Bench.ClosingMessageBoxes(() => new MelvaRioVol(CommandData(bench), doc).ModalDialogTecVol(rec, new XYZ(10, 20, 0)));

            AssemblyInstance assembly = BuiltAssembly(bench);
            Assert.StartsWith("NOEMI - TEC ", assembly.AssemblyTypeName);
            Assert.Contains(bench.All<FamilyInstance>(), i => i.Name == "TOEC-VP");
        }

        [Fact]
        public void CirculaireBuildsTheValidatedCircularScaffold()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var liste = new om_Liste();
            var circulaire = new om_Circulaire(0, Catalogue(), liste.MonDecompte);
            liste.MesStructures.Add(circulaire);
            circulaire.diametreImplentation = 16;

            Bench.Answer<FM_Circulaire>(f =>
            {
                f.Controls.Find("textBoxHauteur", true)[0].Text = "10";
                f.Controls.Find("textBoxDistancePlancherFacade", true)[0].Text = "0.3";
                Click(f, "bt_Ok");
            });
            Bench.ClosingMessageBoxes(() =>
            {
                using (var form = new FM_Circulaire(circulaire))
                    Assert.Equal(DialogResult.OK, form.ShowDialog());
            });
            circulaire.CreerDocumentDxf();
            Draw(new NoemiCirculaire(CommandData(bench), doc), circulaire, new XYZ(0, 0, 0), 0);

            BuiltAssembly(bench);
        }

        [Fact]
        public void HelicrabBuildsTheValidatedStair()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var liste = new om_Liste();
            var helicrab = new om_Helicrab(0, Catalogue(), liste.MonDecompte);
            liste.MesStructures.Add(helicrab);

            Bench.Answer<FM_Helicrab>(f => Click(f, "bt_Ok"));
            Bench.ClosingMessageBoxes(() =>
            {
                using (var form = new FM_Helicrab(helicrab))
                    Assert.Equal(DialogResult.OK, form.ShowDialog());
            });
            helicrab.CreerDocumentDxf();
            Draw(new NoemiHelicrab(CommandData(bench), doc), helicrab, new XYZ(0, 0, 0), 0);

            BuiltAssembly(bench);
        }

        /// <summary>The middle and the size (in metres) of the built structure's feet (its bases or jacks), in plan.</summary>
        private static (XYZ Centre, XYZ Size) Feet(Bench bench, string foot = "25srf")
        {
            var feet = bench.All<FamilyInstance>().Where(i => i.Name == foot).Select(i => ((LocationPoint)i.Location).Point).ToList();
            Assert.NotEmpty(feet);
            var min = new XYZ(feet.Min(p => p.X), feet.Min(p => p.Y), 0);
            var max = new XYZ(feet.Max(p => p.X), feet.Max(p => p.Y), 0);
            return ((min + max) / 2, ConvertUtils.ConvertFromInternalUnits(max - min));
        }

        /// <summary>Volume2Command's rectangle from its two picks (the user coordinate system being the project's).</summary>
        private static Rec Rectangle2p(XYZ p1, XYZ p2) =>
            new LocationRec2p().calculerRec(new Noemi.Utilitaires.DAO.Point(p1.X, p1.Y), new Noemi.Utilitaires.DAO.Point(p2.X, p2.Y));

        [Fact]
        public void Volume2BuildsTheValidatedVolume()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var p1 = new XYZ(10, 20, 0);
            Rec rec = Rectangle2p(p1, p1 + new XYZ(ConvertUtils.ConvertToInternalUnits(6), ConvertUtils.ConvertToInternalUnits(3), 0));

            Bench.Answer<FM_Volume>(f => Click(f, "bt_Valider"));
            Bench.ClosingMessageBoxes(() => new NoemiVolume(CommandData(bench), doc).ModalDialogVolume(rec, p1));

            AssemblyInstance assembly = BuiltAssembly(bench);
            Assert.StartsWith("NOEMI - TEC ", assembly.AssemblyTypeName);
            // The editor built the volume to the picked 6 m by 3 m, and it stands in the rectangle.
            var feet = Feet(bench);
            Assert.True(feet.Size.IsAlmostEqualTo(new XYZ(6, 3, 0)));
            Assert.True(feet.Centre.IsAlmostEqualTo(p1 + new XYZ(ConvertUtils.ConvertToInternalUnits(3), ConvertUtils.ConvertToInternalUnits(1.5), 0)));
        }

        [Fact]
        public void Volume3RefusesARectangleOver80m()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            int start = bench.Output.GetStringBuilder().Length;
            // Volume3Command's three picks: the diagonal of a 90 m by 5 m rectangle, then a point along its long side.
            double m = ConvertUtils.ConvertToInternalUnits(1);
            Rec rec = new Location3p().calculerRec(new Noemi.Utilitaires.DAO.Point(0, 0), new Noemi.Utilitaires.DAO.Point(90 * m, 5 * m), new Noemi.Utilitaires.DAO.Point(90 * m, 0));

            // Should the editor open all the same, it is closed, so that the test fails rather than waits.
            using (var timer = new Timer { Interval = 50, Enabled = true })
            {
                timer.Tick += (s, e) => System.Windows.Forms.Application.OpenForms.OfType<FM_Volume>().FirstOrDefault()?.Close();
                new NoemiVolume(CommandData(bench), doc).ModalDialogVolume(rec, new XYZ(0, 0, 0));
            }

            Assert.Contains("[TaskDialog] ERREUR: Distance trop importante", bench.Output.ToString().Substring(start));
            Assert.Empty(bench.All<AssemblyInstance>());
            Assert.Empty(bench.All<FamilyInstance>());
        }

        [Fact]
        public void AccesAlu4pBuildsTheValidatedStairAtThePoint()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var point = new XYZ(10, 20, 0);
            // AccesAlu4pCommand's rectangle: both corners at the picked point.
            Rec rec = Rectangle2p(point, point);

            Bench.Answer<FM_Volume>(f => Click(f, "bt_Valider"));
            Bench.ClosingMessageBoxes(() => new NoemiVolume(CommandData(bench), doc).ModalDialogVolume(rec, point, om_Structure.typeStructure.escalier_chantier4p_alu));

            BuiltAssembly(bench);
            Assert.Contains(bench.All<FamilyInstance>(), i => i.Name.StartsWith("ESCALU650-"));
            // No size is picked: the stair is the editor's 2.5 m by 1.5 m one, centred on the point.
            var feet = Feet(bench);
            Assert.True(feet.Size.IsAlmostEqualTo(new XYZ(2.5, 1.5, 0)));
            Assert.True(feet.Centre.IsAlmostEqualTo(point));
        }

        [Fact]
        public void CalculCEP2BuildsTheCalculatedPlatform()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var p1 = new XYZ(10, 20, 0);
            Rec rec = Rectangle2p(p1, p1 + new XYZ(ConvertUtils.ConvertToInternalUnits(9), ConvertUtils.ConvertToInternalUnits(5), 0));

            Bench.Answer<FM_CalculVolume>(f => Click(f, "bt_Valider"));
            Bench.ClosingMessageBoxes(() => new NoemiCalcul(CommandData(bench), doc).ModalDialogCEP(rec, p1));

            AssemblyInstance assembly = BuiltAssembly(bench);
            Assert.StartsWith("NOEMI - CEP ", assembly.AssemblyTypeName);
            Assert.Contains(bench.All<FamilyInstance>(), i => i.Name == "POUTRELLE_GENERIQUE");
            // The platform's 9 m run along X, as picked.
            var feet = Feet(bench, "TOEC-VP");
            Assert.True(feet.Size.X > feet.Size.Y);
        }

        [Fact]
        public void CalculCEP3TurnsThePlatformToThePickedRectangle()
        {
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            double m = ConvertUtils.ConvertToInternalUnits(1);
            // CalculCEP3Command's three picks: the diagonal of a 9 m by 5 m rectangle, then a point along its 9 m side, here along Y.
            var p1 = new XYZ(10, 20, 0);
            Rec rec = new Location3p().calculerRec(new Noemi.Utilitaires.DAO.Point(p1.X, p1.Y), new Noemi.Utilitaires.DAO.Point(p1.X - 5 * m, p1.Y + 9 * m), new Noemi.Utilitaires.DAO.Point(p1.X, p1.Y + 9 * m));

            Bench.Answer<FM_CalculVolume>(f => Click(f, "bt_Valider"));
            Bench.ClosingMessageBoxes(() => new NoemiCalcul(CommandData(bench), doc).ModalDialogCEP(rec, p1));

            BuiltAssembly(bench);
            // A quarter turn: the 9 m run along Y, and the platform stands in the picked rectangle.
            var feet = Feet(bench, "TOEC-VP");
            Assert.True(feet.Size.Y > feet.Size.X);
            Assert.True(feet.Centre.X < p1.X && feet.Centre.Y > p1.Y);
        }
    }
}
