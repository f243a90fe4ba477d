using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Presentation.Transport;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Packing and transport: after the first structure FM_Tableau.msgNewColisage asks
    /// (FM_DemandeColisage) and files an om_Colisage; its plan button shows FM_Transport, its "+"
    /// button FM_InfoColisage.
    /// </summary>
    public class EditorsColisageTests
    {
        [Fact]
        public void Colisage_demande_apres_la_premiere_structure_compte_les_bacs_et_le_transport()
        {
            using (FM_Tableau t = Tableau(colonneEnPlus: false))
            {
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.circulaire), f =>
                {
                    Champ<TextBox>(f, "textBoxHauteur").Text = "6";
                    Champ<TextBox>(f, "textBoxDiametre").Text = "10";
                    Clic(f, "bt_Ok_Click");
                }, d => Champ<Button>(d, "buttonOui").PerformClick()))
                {
                    Bouton(t, 0).PerformClick();
                    m.Verifier();
                }
                Assert.Equal(new[] { "FM_ChoixMateriel", "FM_Circulaire", "FM_DemandeColisage" }, m.Fenetres.ToArray());
                var colis = Assert.IsType<om_Colisage>(t.MaListe.MesStructures[1]);

                // The shipped rules (base_colisage.xml): a crate (011165-8) of 10 parts 270009-4, 30 %
                // over a full crate before another one. 4 parts 270009-4 in the circular scaffold:
                // 0.4 crate, rounded up to 1.
                Assert.Equal(4, Pieces(t.MaListe.MesStructures[0])["270009-4"]);
                Assert.Equal("011165-8=1", string.Join(" ", Pieces(colis).Select(p => p.Key + "=" + p.Value)));

                Button plan = Champ<Panel>(t, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Plan3D") && (int)b.Tag == 1);
                Appel(t, "bt_Plan3D_Click", plan, System.EventArgs.Empty);
                var transport = Champ<FM_Transport>(t, "fmTransport");
                Assert.True(transport.Visible);
                // One crate: 0.25 m spacing + 2 x 0.12 m margins + 1.67 m, rounded up.
                Assert.Equal("3 ml", Champ<Label>(transport, "lb_ValMl").Text);
                transport.Dispose();

                using (m = new Modales(i => i.Close()))
                {
                    Bouton(t, 1).PerformClick();
                    m.Verifier();
                }
                Assert.Equal(new[] { "FM_InfoColisage" }, m.Fenetres.ToArray());
                Assert.Empty(m.Textes);
            }
        }
    
        [Theory]
        // parts 270009-4, by the shipped rule (10 a crate, 30 % over a full crate, at most 1 crate spread):
        [InlineData(35, 1, 3)]  // 3.5 crates: the half crate spreads over the 3 full ones
        [InlineData(15, 1, 2)]  // 1.5 crates: too much for 1 crate, 2
        [InlineData(4, 1, 1)]   // under a crate: 1
        [InlineData(15, 2, 3)]  // two identical structures: 3.0 crates
        public void Colisage_repartit_les_pieces_en_bacs(int nbPieces, int nbStructures, int bacs)
        {
            Init("EE");
            {
                var catalogue = new CollectionPiece();
                var decompte = new CollectionPiece();
                var s = new om_Structure(0, catalogue, decompte);
                s.addPieceCompteurs("270009-4", "Pièce", nbPieces, 0);
                s.NbStructures = nbStructures;
                var colis = new om_Colisage(1, catalogue, decompte);
                colis.decompteColisage(new List<om_Structure> { s, colis });
                Assert.Equal(bacs, Pieces(colis)["011165-8"]);
            }
        }
    }
}
