/*
 * Drives the Talsavik editors through Modales, which takes one handler per modal window in the
 * order they open, as m.Fenetres records. The first test picks from the height and face tables and
 * checks the warning, the module count, the parts and the PDF plan. The second sets two Hexa kits
 * and checks their counts and deck height. The third derives a typed height from
 * getTabHauteurMinMax and checks that the module count chosen is the first whose range reaches it.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Talsavik MDS / Mini (MI edition): FM_ChoixMateriel -> FM_Tableau.openElib -> Talsavik with
    /// its pick tables TableauHauteur and TableauFace -> om_Talsavik_MDS; Talsavik Hexa
    /// (FM_TalsavikHexa, om_TalsavikHexa); their PDF plan (PlanPDF).
    /// </summary>
    public class EditorsTalsavikTests
    {
        [Fact]
        public void Talsavik_MDS_choisi_dans_les_tableaux_compte_ses_modules_et_sort_son_plan_PDF()
        {
            using (FM_Tableau t = Tableau(statMI: true))
            {
                Modales m = null;
                using (m = new Modales(f =>
                {
                    // Opens the height table, which the second handler answers; the face table is
                    // answered by the third.
                    Clic(f, "bt_TabHauteur_Click");
                    Clic(f, "bt_Ok_Click");
                }, h =>
                {
                    var g = Champ<DataGridView>(h, "dgv_Hauteurs");
                    // Picking row 2 of the height grid leads to the 3 module levels asserted after
                    // the edit.
                    g.CurrentCell = g.Rows[2].Cells[0];
                    Clic(h, "bt_Ok_Click");
                }, fa =>
                {
                    var g = Champ<DataGridView>(fa, "dgv_Faces");
                    // Takes the first face row whose first cell is not an empty string, skipping
                    // blank rows.
                    g.CurrentCell = g.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells[0].Value != "").Cells[0];
                    Clic(fa, "bt_Ok_Click");
                }))
                {
                    Ouvrir(t, "openElib", new om_Talsavik_MDS(1, Catalogue(t), t.MaListe.MonDecompte));
                    m.Verifier();
                }
                // The two pick tables were opened by the form; 3 modules without a collar warn.
                Assert.Equal(new[] { "Talsavik", "TableauHauteur", "TableauFace" }, m.Fenetres.ToArray());
                Assert.Contains(m.Textes, x => x.Contains("Amarrages obligatoires"));
                var s = Assert.IsType<om_Talsavik_MDS>(t.MaListe.MesStructures[1]);
                Assert.Equal(3, s.nbNiveauModule);
                Assert.Equal("013045-0=1 013119-3=1 013252-2=3", string.Join(" ", Pieces(s).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                // Only a structure reporting a PDF plan is expected to produce one below.
                Assert.True(s.AUnPlanPDF);
                Assert.StartsWith("%PDF", PlanPdf(t, s));
            }
        }

        [Fact]
        public void Talsavik_Hexa_deux_kits_avertit_des_amarrages_et_compte_ses_kits()
        {
            using (FM_Tableau t = Tableau(statMI: true))
            {
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<RadioButton>(f, "rb_2kit").Checked = true;
                    Clic(f, "bt_Ok_Click");
                }))
                {
                    Ouvrir(t, "openElibHexa", new om_TalsavikHexa(1, Catalogue(t), t.MaListe.MonDecompte));
                    m.Verifier();
                }
                Assert.Contains(m.Textes, x => x.Contains("deux niveaux d'amarrages"));
                var s = Assert.IsType<om_TalsavikHexa>(t.MaListe.MesStructures[1]);
                Assert.Equal(2, s.nbKit);
                // Two kits give 20 module levels; the deck height is compared to three decimals to
                // absorb float rounding.
                Assert.Equal(20, s.nbNiveauModule);
                Assert.Equal(7.9f, s.HauteurPlancher, 3);
                Assert.Equal("015099-5=2 015108-4=24 015120-9=2", string.Join(" ", Pieces(s).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                Assert.StartsWith("%PDF", PlanPdf(t, s));
            }
        }
    
        [Fact]
        public void Talsavik_MDS_hauteur_saisie_donne_le_premier_nombre_de_modules_qui_l_atteint()
        {
            using (FM_Tableau t = Tableau(statMI: true))
            {
                // Built before the edit so its height table can pick the test height; the same
                // object is then opened and checked.
                var s = new om_Talsavik_MDS(1, Catalogue(t), t.MaListe.MonDecompte);
                // Each entry is a (min, max) height pair, indexed from 0; tab[2] is the third row.
                var tab = s.getTabHauteurMinMax();
                // A height in the third row's range and not in the second's.
                decimal h = tab[1].Item2 + 0.01m;
                // Guards the assumption that h, just past row 2's maximum, falls inside row 3's
                // range, so a catalogue change fails here and not later.
                Assert.True(tab[2].Item1 <= h && h <= tab[2].Item2);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Clic(f, "bt_RentrerHauteurClick");
                    // Index 2 is the third entry, the first module count whose range reaches h,
                    // matching the nbNiveauModule of 3 checked after the edit.
                    Assert.Equal(2, Champ<ComboBox>(f, "cbb_NbModule").SelectedIndex);
                    Clic(f, "bt_Ok_Click");
                }, d =>
                {
                    // The height dialog gets h directly and is closed by setting DialogResult to
                    // OK.
                    Champ<NumericUpDown>(d, "num_Hauteur").Value = h;
                    d.DialogResult = DialogResult.OK;
                }))
                {
                    Ouvrir(t, "openElib", s);
                    m.Verifier();
                }
                Assert.Equal(3, s.nbNiveauModule);
                Assert.Equal(3, Pieces(s)["013252-2"]);
            }
        }
    }
}
