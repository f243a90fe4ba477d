/*
 * Exercises the operation column, whose part counts are computed from other columns, through an
 * EditeursJeu fixture. Two volume columns are filled first, and then a queued action answers
 * FM_CalculStructure each time column 2 is opened. The test chains a difference, a cancel, a
 * positive-only filter, a maximum and the deletion of an operand. After each step it checks the
 * column's comment and its part counts on the same om_CalculStructure object.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Presentation.CalculStructure;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>Operation on structures: a column computed from other columns.</summary>
    public class EditorsOperationTests
    {
        [Fact]
        public void Operation_A_moins_B_puis_max()
        {
            using (var e = new EditeursJeu())
            {
                e.Volume(0, 7.5m, 5m);
                e.Volume(1, 2.5m, 2.5m);
                // Part counts of both operands, taken before the operation so that later steps can
                // be compared with them: A has 11 and 2, B has 3 and 3.
                var a = Pieces(e.Tableau.MaListe.MesStructures[0]);
                var b = Pieces(e.Tableau.MaListe.MesStructures[1]);

                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "OPERATION"));
                e.Quand<FM_CalculStructure>(f =>
                {
                    // A column that is not in the list is refused.
                    Champ<TextBox>(f, "tb_Operation").Text = "A-Z";
                    Clic(f, "bt_Valider_Click");
                    // A refused operation leaves DialogResult at None, so the form stays open for
                    // the corrected text.
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Champ<TextBox>(f, "tb_Operation").Text = "A-B";
                    Clic(f, "bt_Valider_Click");
                });
                e.Colonne(2);

                var c = Assert.IsType<om_CalculStructure>(e.Tableau.MaListe.MesStructures[2]);
                Assert.Single(e.Boites);
                Assert.Equal("A-B", c.Commentaire);
                Assert.Equal(new[] { "023699-2=11", "023705-7=2" }, a.Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
                Assert.Equal(new[] { "023699-2=3", "023705-7=3" }, b.Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
                // A-B is taken part by part and may go negative: 11 - 3 = 8 and 2 - 3 = -1.
                Assert.Equal(new[] { "023699-2=8", "023705-7=-1" }, Pieces(c).Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
                // The operands leave the list's total.
                Assert.False(e.Tableau.MaListe.MesStructures[0].isOnTotalStruct);

                // Reopened, then cancelled: the column keeps A-B, on the parts as the grid reads them.
                e.Quand<FM_CalculStructure>(f => Clic(f, "bt_Annuler_Click"));
                e.Colonne(2);
                c = Assert.IsType<om_CalculStructure>(e.Tableau.MaListe.MesStructures[2]);
                Assert.Equal("A-B", c.Commentaire);
                // Checked on the list's count records for column 2 rather than on the structure,
                // which shows that the cancel left the grid's figures at 8 and -1.
                Assert.Equal(new[] { "023699-2=8", "023705-7=-1" }, e.Tableau.MaListe.MonDecompte
                    .SelectMany(p => p.mesCompteurs).Where(k => k.structure.indexStruct == 2 && k.nombre != 0)
                    .Select(k => k.piece.Reference + "=" + k.nombre).OrderBy(x => x));

                // Reopened: the same difference keeping only what is positive.
                e.Quand<FM_CalculStructure>(f =>
                {
                    Assert.Equal("A-B", Champ<TextBox>(f, "tb_Operation").Text);
                    Champ<ComboBox>(f, "cbb_Filtrage").SelectedIndex = 1;
                    Clic(f, "bt_Valider_Click");
                });
                e.Colonne(2);
                // Filter index 1 drops the negative part, leaving only the 8, and adds the
                // filter's label to the comment.
                Assert.Equal(new[] { "023699-2=8" }, Pieces(c).Select(p => p.Key + "=" + p.Value));
                Assert.Equal("A-B (Unique +)", c.Commentaire);

                // Reopened again: the maximum of A and B, part by part.
                e.Quand<FM_CalculStructure>(f =>
                {
                    Champ<RadioButton>(f, "rb_Max").Checked = true;
                    Champ<TextBox>(f, "tb_Operation").Text = "A,B";
                    Champ<ComboBox>(f, "cbb_Filtrage").SelectedIndex = 0;
                    Clic(f, "bt_Valider_Click");
                });
                e.Colonne(2);
                // Max keeps the larger count of each part: max(11, 3) = 11 and max(2, 3) = 3.
                Assert.Equal(new[] { "023699-2=11", "023705-7=3" }, Pieces(c).Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
                Assert.Equal("Max(A,B)", c.Commentaire);

                // Column B deleted: the operation kept beside the maximum drops it too, so the
                // operation chosen again is A alone (the column itself is now B).
                e.Reponse = DialogResult.Yes;
                Appel(e.Tableau, "bt_Suppr_Click", Champ<Panel>(e.Tableau, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Suppr") && (int)b.Tag == 1), EventArgs.Empty);
                e.Reponse = DialogResult.OK;
                // Deleting column 1 moves the operation column from index 2 to index 1, and it is
                // still the same object.
                Assert.Same(c, e.Tableau.MaListe.MesStructures[1]);
                e.Quand<FM_CalculStructure>(f =>
                {
                    Champ<RadioButton>(f, "rb_Operation").Checked = true;
                    Assert.Equal("A", Champ<TextBox>(f, "tb_Operation").Text);
                    Clic(f, "bt_Valider_Click");
                });
                e.Colonne(1);
                Assert.Equal("A", c.Commentaire);
                // With B gone the operation is A alone, so the counts equal A's: 11 and 2.
                Assert.Equal(new[] { "023699-2=11", "023705-7=2" }, Pieces(c).Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
            }
        }
    }
}
