/*
 * Finds the tariff-priced piece 023699-2 in the main window's collection and checks its sale and
 * rental prices. It then puts 4 of the piece in column 0, which gives a sale total of 4 × 10 = 40
 * and a rental total of 4 × 1 = 4. Clearing both tariffs brings both totals to 0, and restoring
 * the tariff brings back 40 and 4.
 */
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>The company tariff (EE\Tarif.xml) the main window reads, and its prices cleared and restored.</summary>
    public class TarifTests
    {
        [Fact]
        public void LesPrixDuTarifSontEffacesPuisRestaures()
        {
            using (var j = new TableauJeu())
            {
                var piece = Champ<CollectionPiece>(j.F, "Piece_collec_All").Cast<om_Piece>().First(p => p.Reference == "023699-2");
                Assert.True(j.F.isTarif);
                Assert.Equal(10m, piece.PrixVenteHT);
                Assert.Equal(1m, piece.PrixLocHT);
                Assert.EndsWith("01/2026", Champ<Label>(j.F, "lbl_DatePrix").Text);
                Quantite(j.F, 0, "023699-2", 4);
                Assert.Equal(40m, j.F.MaListe.PrixVente());
                Assert.Equal(4m, j.F.MaListe.PrixLocation());
                Assert.Contains("40", Champ<Label>(j.F, "lb_Vente").Text);
                // Sale and rental prices are cleared by separate menu items, so both are clicked
                // before the totals are checked.
                j.Clic("supprTarifVenteToolStripMenuItem_Click");
                j.Clic("supprTarifLocToolStripMenuItem_Click");
                Assert.Equal(0m, j.F.MaListe.PrixVente());
                Assert.Equal(0m, j.F.MaListe.PrixLocation());
                j.Clic("restaurerTarifToolStripMenuItem_Click");
                Assert.Equal(40m, j.F.MaListe.PrixVente());
                Assert.Equal(4m, j.F.MaListe.PrixLocation());
            }
        }
    }
}
