/*
 * Runs the TaldaNor tower editor from the material chooser through EditeursJeu, with one handler
 * registered per form type by Quand before Colonne(0) opens the column. The first test checks that
 * the low height is refused with one message and that the jacks window closes. It then counts the
 * blocks in the DXF plan and the Revit export, once more after the plan is rebuilt. The second
 * test toggles decking at several heights and checks that the bsDecHaut values come out whole each
 * time.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.Tec;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>TaldaNor tower volume (free drawing), opened from FM_ChoixMateriel.</summary>
    public class EditorsTaldaNorTests
    {
        [Fact]
        public void TaldaNor_tour_4_pieds()
        {
            using (var e = new EditeursJeu())
            {
                // Captured inside the handler so that, after the form has closed, the test can
                // check this window was disposed.
                FM_Verins verins = null;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF"));
                e.Quand<FM_TaldaNor>(f =>
                {
                    Clic(f, "panelImgAuto4p_Click");
                    var uc = Champ<UC_Hauteur>(f, "uC_HauteurFF");
                    Champ<TextBox>(uc, "tb_HauteurFF").Text = "0,3";
                    // The typed height is taken in by calling the timer's handler directly after
                    // each edit, rather than waiting for the timer.
                    Clic(f, "timerHauteur_Tick");
                    // Validating at 0,3 m must leave the form open; the single message box it
                    // raises is checked in e.Boites once the column ends.
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Champ<TextBox>(uc, "tb_HauteurFF").Text = "5";
                    Clic(f, "timerHauteur_Tick");
                    Clic(Champ<UC_InfoHauteur>(f, "uC_InfoHauteur"), "buttonVerins_Click");
                    // Single also asserts that exactly one jacks window is open at this point.
                    verins = Application.OpenForms.OfType<FM_Verins>().Single();
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_TaldaNor>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Exceptions);
                string dxf = e.Dxf(s);
                var blocs = Inserts(dxf);
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                // The 0.30 m height was refused once, with the form's own range message.
                Assert.Contains("La hauteur fond de fourche doit être supérieure", Assert.Single(e.Boites));
                // Validating closed the jacks window it had opened.
                Assert.True(verins.IsDisposed);
                // One 1.50 x 1.50 tower: 4 base jacks, 4 fork heads, and its frames, in both plans.
                Assert.Equal(4, blocs.Count(b => b.StartsWith("TOEC_Embase")));
                Assert.Equal(4, blocs.Count(b => b.StartsWith("TOEC_Fourche")));
                // The Revit export names the jacks and fork heads with other blocks, TOEC-VP and
                // TOEC-VT2E, four of each as in the DXF, while the frames keep the TOEC-C150 name
                // and the same count in both.
                var revit = RevitBlocs(e.Entr(s));
                Assert.Equal(4, revit.Count(b => b == "TOEC-VP"));
                Assert.Equal(4, revit.Count(b => b == "TOEC-VT2E"));
                Assert.True(blocs.Count(b => b == "TOEC-C150") > 0);
                Assert.Equal(blocs.Count(b => b == "TOEC-C150"), revit.Count(b => b == "TOEC-C150"));
                // The plan made again on the same tower, as the list does for a loaded structure,
                // holds no doubled levels.
                s.CreerDocumentDxf();
                // The counts come from a fresh Dxf call, so a second CreerDocumentDxf that
                // appended levels would show 8 instead of 4.
                blocs = Inserts(e.Dxf(s));
                Assert.Equal(4, blocs.Count(b => b.StartsWith("TOEC_Embase")));
                Assert.Equal(4, blocs.Count(b => b.StartsWith("TOEC_Fourche")));
            }
        }

        [Fact]
        public void TaldaNor_platelage_ne_double_ni_ne_perd_les_hauteurs_decoffrees()
        {
            using (var e = new EditeursJeu())
            {
                // Filled inside the handler and compared only after Colonne(0) returns.
                int[] apresDouble = null, apresPerte = null;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF"));
                e.Quand<FM_TaldaNor>(f =>
                {
                    var platelage = Champ<CheckBox>(f, "cb_Platelage");
                    var decHaut = Champ<ComboBox>(f, "cbb_DecHautLiaison");
                    var bs = Champ<BindingSource>(f, "bsDecHaut");
                    // Reads the bsDecHaut values at the moment it is called, so each snapshot
                    // holds the list after one check and uncheck sequence.
                    Func<int[]> valeurs = () => bs.Cast<KeyValuePair<string, int>>().Select(p => p.Value).ToArray();
                    // Decking checked at 3 m, then unchecked at 2 m.
                    platelage.Checked = false;
                    decHaut.SelectedValue = 3;
                    platelage.Checked = true;
                    decHaut.SelectedValue = 2;
                    platelage.Checked = false;
                    apresDouble = valeurs();
                    // Decking checked at 0 m, then unchecked at 5 m.
                    platelage.Checked = true;
                    decHaut.SelectedValue = 5;
                    platelage.Checked = false;
                    apresPerte = valeurs();
                    // Cancel closes the form without filing a structure; only the list contents
                    // are under test.
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Colonne(0);
                Assert.Empty(e.Exceptions);
                // The expected values are 0 through 6, once each: a doubled 3 or a lost 0 or 5
                // would change the array.
                Assert.Equal(new[] { 0, 1, 2, 3, 4, 5, 6 }, apresDouble);
                Assert.Equal(new[] { 0, 1, 2, 3, 4, 5, 6 }, apresPerte);
            }
        }
    }
}
