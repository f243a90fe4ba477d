/*
 * Drives the old tourechaf editor through openTec, with handlers for the tower form, its height
 * dialog and, when needed, the height choice. In the first test, a typed height sets the frame
 * levels, and the deck height and plan blocks are checked. The tower is then saved, reloaded in a
 * new window and reopened with the same level and plan. In the second test, a height reachable by
 * two level counts opens TEC_ChoixHauteur, and cancelling leaves the column without a tourechaf.
 */
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Tourechaf, old files: FM_Tableau.openTec (the tourechaf branch of bt_nouveau_Click, and
    /// the reopening of a filed one) -> TEC_TourEchaf with TEC_HauteurTourechaf -> om_Tourechaf.
    /// </summary>
    public class EditorsTourechafTests
    {
        [Fact]
        public void Tourechaf_hauteur_saisie_donne_les_niveaux_de_cadres_puis_la_tour_est_comptee_et_tracee()
        {
            using (FM_Tableau t = Tableau())
            {
                // Declared before the using because the height dialog's handler reads m.Textes
                // while that dialog is still open.
                Modales m = null;
                using (m = new Modales(f =>
                {
                    // The height dialog (next action) picks the frame levels.
                    Clic(f, "bt_RentrerHauteurClick");
                    // Index 3 is what the height typed in the dialog leads to; the same index is
                    // expected again when the saved tower is reopened.
                    Assert.Equal(3, Champ<ComboBox>(f, "cbb_NiveauCadre").SelectedIndex);
                    Clic(f, "bt_Ok_Click");
                }, h =>
                {
                    // 50 is outside the allowed range, so OK refuses it and the message names the
                    // range 1,82 m - 11,46 m.
                    Champ<TextBox>(h, "tb_Hauteur").Text = "50";
                    Clic(h, "bt_Ok_Click");
                    Assert.Contains(m.Textes, x => x.Contains("1,82 m - 11,46 m"));
                    Champ<TextBox>(h, "tb_Hauteur").Text = "4.5";
                    Clic(h, "bt_Ok_Click");
                }))
                {
                    var s0 = new om_Tourechaf(1, Champ<CollectionPiece>(t, "Piece_collec_All"), t.MaListe.MonDecompte);
                    // Appel passes openTec the column 1 button, the column index and the new
                    // structure.
                    Appel(t, "openTec", Bouton(t, 1), 1, s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Tourechaf>(t.MaListe.MesStructures[1]);
                // 4 frame levels of fork 3: the deck at its highest, 5.46 m.
                Assert.Equal(5.46f, s.HauteurPlancher, 3);
                string dxf = PlanDxf(t, s);
                var plan = Inserts(dxf);
                // The counts are kept in plan so the reloaded tower's plan can be compared to them
                // as a whole.
                Assert.Equal(15, plan["TOEC-C150"]);
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                Assert.Equal(4, plan["VerrinPied"]);
                Assert.Equal(4, plan["TOEC-PT150070"]);

                // The old file: saved, then opened in a new main window; its column reopens the
                // form on the tower as saved.
                string fichier = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "editeur-tourechaf.ent");
                // Saved to a temporary file that the second window loads.
                t.sauve(fichier);
                using (FM_Tableau t2 = Tableau(colonneEnPlus: false))
                {
                    t2.chargerListe(fichier);
                    Assert.IsType<om_Tourechaf>(t2.MaListe.MesStructures[1]);
                    // m is reused for the reopening; the first instance was disposed at the end of
                    // its using block.
                    using (m = new Modales(f =>
                    {
                        Assert.Equal(3, Champ<ComboBox>(f, "cbb_NiveauCadre").SelectedIndex);
                        Clic(f, "bt_Ok_Click");
                    }))
                    {
                        // Clicking the column's button reopens the form on the loaded tower
                        // without asking for a height again.
                        Bouton(t2, 1).PerformClick();
                        m.Verifier();
                    }
                    var s2 = Assert.IsType<om_Tourechaf>(t2.MaListe.MesStructures[1]);
                    // An identical block count after reloading shows that saving kept every level
                    // of the tower.
                    Assert.Equal(plan, Inserts(PlanDxf(t2, s2)));
                }
                System.IO.File.Delete(fichier);
            }
        }
    
        [Fact]
        public void hauteur_atteinte_par_deux_nombres_de_niveaux_fait_choisir_TEC_ChoixHauteur()
        {
            using (FM_Tableau t = Tableau())
            {
                // 4.40 m with fork 3: 3 levels (3.37-4.46 m) or 4 levels (4.37-5.46 m).
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Clic(f, "bt_RentrerHauteurClick");
                    Assert.Equal(3, Champ<ComboBox>(f, "cbb_NiveauCadre").SelectedIndex);
                    Clic(f, "bt_Annule_Click");
                }, h =>
                {
                    // 4,4 lies in both ranges, 3.37-4.46 and 4.37-5.46, so after OK a third window
                    // asks which level count to use.
                    Champ<TextBox>(h, "tb_Hauteur").Text = "4,4";
                    Clic(h, "bt_Ok_Click");
                }, c => Clic(c, "lbl_Type2_Click")))
                {
                    Ouvrir(t, "openTec", new om_Tourechaf(1, Catalogue(t), t.MaListe.MonDecompte));
                    m.Verifier();
                }
                Assert.Equal(new[] { "TEC_TourEchaf", "TEC_HauteurTourechaf", "TEC_ChoixHauteur" }, m.Fenetres.ToArray());
                // Cancelled: the column keeps its empty structure.
                Assert.IsNotType<om_Tourechaf>(t.MaListe.MesStructures[1]);
            }
        }
    }
}
