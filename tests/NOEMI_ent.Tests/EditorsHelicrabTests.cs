/*
 * Drives the Helicrab editor through the main window. Tableau builds the window, and a Modales
 * queue answers the material choice and then the FM_Helicrab form. Clicking column 1's "+" button
 * runs both actions while those forms are shown modally. A failure inside an action is caught by
 * Modales and only surfaces through Verifier, so each test calls it after the click.
 */
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>Helicrab: FM_ChoixMateriel "HELICRAB" -> FM_Tableau.openHelicrab -> FM_Helicrab -> om_Helicrab.</summary>
    public class EditorsHelicrabTests
    {
        [Fact]
        public void Helicrab_refuse_30m_puis_compte_et_trace_une_tour_de_10m35()
        {
            using (FM_Tableau t = Tableau())
            {
                // Declared before the using so the second action's lambda can read m.Textes; that
                // lambda only runs once the form is shown, after m has been assigned.
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.helicrab), f =>
                {
                    Champ<TextBox>(f, "textBoxHauteur").Text = "30";
                    Clic(f, "bt_Ok_Click");
                    // 30 m is outside the accepted 3 to 24 m range, so OK shows the range box and
                    // leaves the form open for the second try.
                    Assert.Contains(m.Textes, x => x.Contains("3 m et 24 m"));
                    Champ<ComboBox>(f, "cbbVerin").SelectedValue = "srv";
                    Champ<ComboBox>(f, "cbbCale").SelectedValue = "cp";
                    Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                    Clic(f, "bt_Ok_Click");
                }))
                {
                    // The click opens FM_ChoixMateriel and then FM_Helicrab modally; the queued
                    // actions answer both from the message loop before PerformClick returns.
                    Bouton(t, 1).PerformClick();
                    m.Verifier();
                    // Only the range warning of the 30 m try may have appeared; the collected box
                    // texts become the failure message otherwise.
                    Assert.True(m.Textes.Count == 1, string.Join("\n", m.Textes));
                }
                var s = Assert.IsType<om_Helicrab>(t.MaListe.MesStructures[1]);
                Assert.True(s.loaded);
                Assert.Equal(10.35f, s.HauteurPlancher, 3);
                // A new empty column follows the structure.
                Assert.Equal(3, t.MaListe.MesStructures.Count);
                // Parts of the column and blocks of its plan, from om_Helicrab's drawing.
                Assert.Equal("190049-7=6 250047-8=1 270009-4=4 NC1001=6 NC1002=6", string.Join(" ", Pieces(s).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                string dxf = PlanDxf(t, s);
                var plan = Inserts(dxf);
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                // Block counts of the 10.35 m tower's plan, as Inserts counts them in the DXF
                // ENTITIES section.
                Assert.Equal(16, plan["25m200"]);
                Assert.Equal(4, plan["25m300"]);
                Assert.Equal(5, plan["cal2020"]);
                Assert.Equal(4, plan["TORT4049"]);
            }
        }

        [Fact]
        public void Helicrab_hauteur_sans_chiffre_donne_le_message_de_plage_sans_planter()
        {
            using (FM_Tableau t = Tableau())
            {
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.helicrab), f =>
                {
                    // "5," with the 5 deleted: the warning and OK must not fail on the lone comma.
                    Champ<TextBox>(f, "textBoxHauteur").Text = ",";
                    Champ<CheckBox>(f, "checkBoxDepartFacade").Checked ^= true;
                    Clic(f, "bt_Ok_Click");
                    Assert.Contains(m.Textes, x => x.Contains("3 m et 24 m"));
                    // Cancel closes the form without a structure; the test only requires that
                    // neither click threw.
                    Clic(f, "bt_Annule_Click");
                }))
                {
                    Bouton(t, 1).PerformClick();
                    m.Verifier();
                }
            }
        }
    }
}
