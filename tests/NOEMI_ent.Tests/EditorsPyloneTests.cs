/*
 * Drives the pylon editor through a handler for its modal window. A height of 1 disables OK and
 * shows the error label, and a height of 2 is accepted. The test then reads back the filed
 * structure's configuration, height, part counts and PDF plan.
 */
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>Pylone (MI edition): FM_Tableau.openPylone -> FM_Pylone -> om_Pylone, its PDF plan.</summary>
    public class EditorsPyloneTests
    {
        [Fact]
        public void Pylone_hauteur_hors_bandes_bloque_OK_puis_pylone_S_0_1_compte_et_plan_PDF()
        {
            using (FM_Tableau t = Tableau(statMI: true))
            {
                // m is declared outside the using so that its Textes can still be checked after
                // the block has disposed it.
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tbHauteur").Text = "1";
                    Assert.False(Champ<Button>(f, "bt_Ok").Enabled);
                    Assert.True(Champ<Label>(f, "labelErreur").Visible);
                    Champ<TextBox>(f, "tbHauteur").Text = "2";
                    Assert.True(Champ<Button>(f, "bt_Ok").Enabled);
                    Clic(f, "bt_Ok_Click");
                }))
                {
                    Ouvrir(t, "openPylone", new om_Pylone(1, Catalogue(t), t.MaListe.MonDecompte));
                    m.Verifier();
                }
                var s = Assert.IsType<om_Pylone>(t.MaListe.MesStructures[1]);
                Assert.Equal("S 0+1", s.configurationComplete);
                // No message text was recorded during the whole edit, including the refused
                // height.
                Assert.Empty(m.Textes);
                Assert.Equal(2f, s.hauteur);
                // Parts are sorted by reference before joining, so the expected string does not
                // depend on the dictionary's order.
                Assert.Equal("011102-1=1 011103-9=1 011105-4=2 011170-8=4 250203-7=8 250503-0=4", string.Join(" ", Pieces(s).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                Assert.StartsWith("%PDF", PlanPdf(t, s));
            }
        }
    }
}
