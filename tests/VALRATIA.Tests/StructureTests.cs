using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.Circulaire;
using Noemi.Presentation.Helicrab;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires.DAO;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// R3, R7, R8: behind the licence check (refused here, so the tests start after it), the
    /// picked rectangle goes to the main program's editor and what it validates is built as one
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
    }
}
