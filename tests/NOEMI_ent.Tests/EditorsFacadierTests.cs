/*
 * Builds Facadier structures through their automatic generators and checks what is filed in the
 * parts table. Generer opens column 1, picks the Facadier, triggers the simple or complex
 * generator through its menu handler and validates, while the caller's script fills the generator
 * dialog. Each test first sends an inconsistent height or width, expects exactly one message text,
 * then sends a valid set. The resulting om_Facadier is checked for its levels, widths and heights
 * and for the block counts of its DXF plan. The last test also reopens and cancels the column,
 * then reopens it once more.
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
    /// Facadier: FM_ChoixMateriel "FACADIER" -> FM_Tableau.openFacadier -> FM_Facadier, its
    /// automatic generation (FM_Facadier_auto_simple / _complexe, om_CalculFacadierAuto) -> om_Facadier.
    /// </summary>
    public class EditorsFacadierTests
    {
        /// <summary>
        /// Returns the structure filed in column 1 and hands back the Modales through boites, so
        /// the caller can read the message texts after the dialogs have closed. The auto script
        /// fills the generator dialog that the menu handler opens.
        /// </summary>
        private static om_Facadier Generer(FM_Tableau t, string menu, System.Action<Form> auto, out Modales boites)
        {
            Modales m = null;
            using (m = new Modales(Modales.Choix(om_Structure.typeStructure.facadier), f =>
            {
                Clic(f, menu);
                Clic(f, "bt_Valider_Click");
            }, auto))
            {
                Bouton(t, 1).PerformClick();
                m.Verifier();
            }
            boites = m;
            return Assert.IsType<om_Facadier>(t.MaListe.MesStructures[1]);
        }

        [Fact]
        public void Facadier_auto_simple_refuse_un_pignon_plus_haut_que_le_mur_puis_monte_un_mur_de_10m()
        {
            using (FM_Tableau t = Tableau())
            {
                Modales m = null;
                var s = Generer(t, "gen_facadier_auto_simple_Click", a =>
                {
                    Champ<NumericUpDown>(a, "num_HauteurBase").Value = 8;
                    // A base height of 8 m above a total of 6 m is the refused case; the same
                    // dialog then takes the valid values.
                    Champ<NumericUpDown>(a, "num_HauteurTotale").Value = 6;
                    Clic(a, "bt_GenererFacadier_Click");
                    Champ<NumericUpDown>(a, "num_HauteurBase").Value = 4;
                    Champ<NumericUpDown>(a, "num_HauteurTotale").Value = 6.2m;
                    Champ<NumericUpDown>(a, "num_LargeurMur").Value = 10;
                    // The bay width is given as the combo text "2,5m" and is read back as 2.5 m.
                    Champ<ComboBox>(a, "cb_LargeurMaille").Text = "2,5m";
                    Clic(a, "bt_GenererFacadier_Click");
                }, out m);
                Assert.Equal(new[] { ": La hauteur totale de la structure ne peut pas être inférieure à la hauteur du sol jusqu'au pignon" }, m.Textes.ToArray());
                Assert.True(s.facadierSimple);
                Assert.Equal(3, s.nbEtages);
                Assert.Equal(10f, s.largeurBase);
                Assert.Equal(2.5, s.largeurMaille, 3);
                Assert.Equal(6.2f, s.hauteurTotale, 3);
                // 4 bays of 2.50 m, 5 post lines of 2 posts.
                string dxf = PlanDxf(t, s);
                var plan = Inserts(dxf);
                Assert.Equal(10, plan["aucun"]);
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                Assert.Equal(15, plan["45MDS250"]);
                Assert.Equal(11, plan["PLF250"]);
                Assert.Equal(1, plan["45CT80"]);
            }
        }

        [Fact]
        public void Facadier_auto_complexe_monte_un_pignon_dissymetrique()
        {
            using (FM_Tableau t = Tableau())
            {
                Modales m = null;
                var s = Generer(t, "gen_facadier_auto_complexe_Click", a =>
                {
                    Champ<NumericUpDown>(a, "num_LargeurBase").Value = 10;
                    // A left gable side of 12 m on a 10 m wall is refused; 3 m is then accepted.
                    Champ<NumericUpDown>(a, "num_CoteGauche").Value = 12;
                    Clic(a, "bt_GenererFacadier_Click_1");
                    Champ<NumericUpDown>(a, "num_CoteGauche").Value = 3;
                    Champ<NumericUpDown>(a, "num_HauteurGauche").Value = 4;
                    // The left and right heights differ, 4 m against 3 m, which makes the gable
                    // dissymmetrical under a 7 m total.
                    Champ<NumericUpDown>(a, "num_HauteurDroite").Value = 3;
                    Champ<NumericUpDown>(a, "num_HauteurTotale").Value = 7;
                    Clic(a, "bt_GenererFacadier_Click_1");
                }, out m);
                Assert.Equal(new[] { ": la longueur du côté gauche du pignon ne peut pas être supérieure à la longueur totale du mur" }, m.Textes.ToArray());
                Assert.False(s.facadierSimple);
                // Unlike the simple generator, the complex one leaves facadierSimple false.
                Assert.Equal(4, s.nbEtages);
                Assert.Equal(3f, s.largeurCoteGauche);
                Assert.Equal(7f, s.hauteurTotale, 3);
                // The gable's levels: more uprights and decks than the plain wall.
                var plan = Inserts(PlanDxf(t, s));
                Assert.Equal(20, plan["45MDS250"]);
                Assert.Equal(16, plan["PLF250"]);
                Assert.Equal(13, plan["45CC80"]);
            }
        }

        [Fact]
        public void Facadier_auto_simple_couvre_le_mur_quand_il_reste_plus_de_2m50()
        {
            using (FM_Tableau t = Tableau())
            {
                var s = Generer(t, "gen_facadier_auto_simple_Click", a =>
                {
                    Champ<NumericUpDown>(a, "num_HauteurBase").Value = 4;
                    Champ<NumericUpDown>(a, "num_HauteurTotale").Value = 6.2m;
                    Champ<NumericUpDown>(a, "num_LargeurMur").Value = 11.8m;
                    Champ<ComboBox>(a, "cb_LargeurMaille").Text = "3,0m";
                    Clic(a, "bt_GenererFacadier_Click");
                }, out Modales m);
                // 11.80 m with 3 m bays leaves 2.80 m: the fourth bay is a full one, so the four
                // bays (12 m) cover the wall with 0.10 m to spare on each side.
                Assert.Equal(new[] { 300, 300, 300, 300 }, s.structure.mailles.Select(x => x.cmLongeurMaille).ToArray());
                // ecartMurFacadier is that margin: (12 − 11.80) / 2 = 0.10 m.
                Assert.Equal(0.1f, s.ecartMurFacadier, 3);

                // Reopened, then cancelled: the column keeps its Facadier, in its own column of the parts grid.
                var pieces = Pieces(s);
                // The cancelled reopening must leave the same parts, the same structure type and
                // the index 1 it had.
                using (var annule = new Modales(f => f.DialogResult = DialogResult.Cancel))
                {
                    Bouton(t, 1).PerformClick();
                    annule.Verifier();
                }
                var r = Assert.IsType<om_Facadier>(t.MaListe.MesStructures[1]);
                Assert.Equal(pieces, Pieces(r));
                Assert.Equal(1, r.indexStruct);
                // The restored Facadier opens again in its editor, with no error box.
                var encore = new Modales(f => f.DialogResult = DialogResult.Cancel);
                using (encore) Bouton(t, 1).PerformClick();
                Assert.Equal(new[] { "FM_Facadier" }, encore.Fenetres.Concat(encore.Textes).ToArray());
            }
        }
    }
}
