/*
 * Drives the circular scaffold editor end to end from a parts table. Each test clicks a column
 * button of an FM_Tableau and lets a Modales script answer the material choice, then the
 * FM_Circulaire dialog. It then checks the om_Circulaire filed in column 1, its parts count and
 * the blocks of its DXF plan. The scripts type into text boxes and press Ok by handler name, so a
 * refused input shows up as a recorded message text followed by a second Ok on the same open
 * dialog. The second test also reopens the column and cancels, to check that the structure stays
 * in place unchanged.
 */
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>Circular scaffold: FM_ChoixMateriel "CIRCULAIRE" -> FM_Tableau.openCirculaire -> FM_Circulaire -> om_Circulaire.</summary>
    public class EditorsCirculaireTests
    {
        [Fact]
        public void Circulaire_refuse_un_diametre_trop_petit_puis_compte_et_trace_une_tour_de_10m_de_diametre()
        {
            using (FM_Tableau t = Tableau())
            {
                // Declared before the using so that the dialog script can read its own recorded
                // texts, since a variable cannot be used inside its own initializer.
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.circulaire), f =>
                {
                    Champ<TextBox>(f, "textBoxDiametre").Text = "5";
                    Clic(f, "bt_Ok_Click");
                    // Under the 7.10 m minimum diameter.
                    Assert.Equal(new[] { "Erreur diametre: Diametre supérieur" }, m.Textes.ToArray());
                    Champ<TextBox>(f, "textBoxHauteur").Text = "6";
                    Champ<TextBox>(f, "textBoxDiametre").Text = "10";
                    Clic(f, "bt_Ok_Click");
                }))
                {
                    // Clicking column 1 opens the material choice and then the circular dialog,
                    // which the scripts answer in order.
                    Bouton(t, 1).PerformClick();
                    m.Verifier();
                }
                var s = Assert.IsType<om_Circulaire>(t.MaListe.MesStructures[1]);
                // Only the first, refused Ok raised a message; the 10 m attempt was accepted
                // without one.
                Assert.Single(m.Textes);
                Assert.Equal(6f, s.HauteurPlancher);
                Assert.Equal(10.0, s.diametreImplentation);
                // Bay length and accesses chosen by the configuration table for 10 m.
                Assert.Equal(1.5, s.longueurMaille);
                Assert.Equal(2, s.nbAcces);
                // The parts count holds a single reference: four of 270009-4.
                Assert.Equal("270009-4=4", string.Join(" ", Pieces(s).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                string dxf = PlanDxf(t, s);
                var plan = Inserts(dxf);
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                // Posts of 6 m made of 2.00, 1.00 and 0.50 m uprights: the jack extension shown as
                // "35,78 cm" is read back as 35.78 cm, so the outer posts start on a 0.50 m upright.
                Assert.False(plan.ContainsKey("25m300"));
                Assert.Equal(120, plan["25m200"]);
                Assert.Equal(24, plan["25m100"]);
                Assert.Equal(48, plan.First(p => p.Key.StartsWith("SC_Embase_")).Value);
                Assert.Equal(56, plan["TORT4049"]);
                Assert.Equal(69, plan["pl150"]);
            }
        }

        [Fact]
        public void Circulaire_ne_garde_pas_un_diametre_trop_petit_et_lit_facade_et_angle_aux_deux_separateurs()
        {
            using (FM_Tableau t = Tableau())
            {
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.circulaire), f =>
                {
                    Champ<TextBox>(f, "textBoxHauteur").Text = "6";
                    Champ<TextBox>(f, "textBoxDiametre").Text = "10";
                    Champ<TextBox>(f, "textBoxDistancePlancherFacade").Text = "40";
                    // The diameter is set back to 5 after a facade distance was typed, so the
                    // refusal must still hold with other fields filled in.
                    Champ<TextBox>(f, "textBoxDiametre").Text = "5";
                    Clic(f, "bt_Ok_Click");
                    // The facade prompt must not save a 5 m diameter.
                    Assert.Equal(new[] { "Erreur diametre: Diametre supérieur" }, m.Textes.ToArray());
                    Champ<TextBox>(f, "textBoxDiametre").Text = "10";
                    Champ<TextBox>(f, "textBoxDistancePlancherFacade").Text = "5.5";
                    Champ<TextBox>(f, "textBoxAngleRotation").Text = "90,5";
                    Clic(f, "bt_Ok_Click");
                }))
                {
                    Bouton(t, 1).PerformClick();
                    m.Verifier();
                }
                var s = Assert.IsType<om_Circulaire>(t.MaListe.MesStructures[1]);
                Assert.Equal(10.0, s.diametreImplentation);
                Assert.Equal(90.5, s.angleRotation);
                // The facade distance, typed with a point, and the angle, typed with a comma, are
                // both read. The distance is stored as a converted figure and compared to five
                // decimals.
                Assert.Equal(0.07915f, s.distancePlancherFacade, 5);

                // Reopened, then cancelled: the column keeps its tower, in its own column of the parts grid.
                var pieces = Pieces(s);
                // Only the editor is scripted for the reopening, and it is cancelled; no material
                // choice step is answered.
                using (var annule = new Modales(f => f.DialogResult = DialogResult.Cancel))
                {
                    Bouton(t, 1).PerformClick();
                    annule.Verifier();
                }
                var r = Assert.IsType<om_Circulaire>(t.MaListe.MesStructures[1]);
                Assert.Equal(10.0, r.diametreImplentation);
                Assert.Equal(pieces, Pieces(r));
                Assert.Equal(1, r.indexStruct);
            }
        }
    }
}
