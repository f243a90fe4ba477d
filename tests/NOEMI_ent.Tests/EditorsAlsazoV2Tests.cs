using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Alsazo v2: FM_Tableau.openCrabv2 builds an AlsazoControleur over the om_AlsazoV2 that
    /// bt_nouveau_Click makes and shows FM_Alsazo, which hosts the WPF editor: neither loads under
    /// Mono (the controller holds the WPF window). On OK openCrabv2 draws the structure
    /// (CreerDocumentDxf): that part, the wind calculation of the load page (om_CalculVent) and
    /// the WinForms wind dialogs run here.
    /// </summary>
    public class EditorsAlsazoV2Tests
    {
        [Fact]
        public void Alsazo_v2_structure_neuve_tracee_comme_openCrabv2_la_trace()
        {
            using (FM_Tableau t = Tableau())
            {
                var s = new om_AlsazoV2(1, Catalogue(t), t.MaListe.MonDecompte);
                s.CreerDocumentDxf();
                // Default structure: 5 bays of 2.50 m, 0.70 m wide, deck at 6.30 m.
                Assert.Equal(12.5f, s.LongueurStructure, 3);
                Assert.Equal(0.7f, s.LargeurStructure, 3);
                Assert.Equal(6.3f, s.HauteurPlancher, 3);
                var plan = Inserts(PlanDxf(t, s));
                // 6 post lines of 2 posts: 12 bases; 2.50 m ledgers and decks on each level.
                Assert.Equal(12, plan["SC_Embase"]);
                Assert.Equal(42, plan["lc250"]);
                Assert.Equal(15, plan["pl250"]);
                Assert.Equal(15, plan["GCMDS250"]);
                Assert.Equal(3, plan["pantb25060e"]);
                // The title block's surface: 12.50 m long by 7.30 m high, as the v1 shows it.
                Assert.Equal("91,25 m²", s.ecrireDxf.cartouche.ch_Surface);
            }
        }

        [Fact]
        public void Alsazo_v2_calcul_du_vent_suit_region_terrain_et_couverture()
        {
            using (FM_Tableau t = Tableau())
            {
                var s = new om_AlsazoV2(1, Catalogue(t), t.MaListe.MonDecompte);
                om_CalculVent v = s.calculVent;
                // Defaults of the load page: region 2, season 1.0, terrain II, site over a year,
                // closed building, scaffold not covered.
                v.toutCalculer();
                Assert.Equal(24f, v.vitesseReference);
                Assert.Equal(0.19f, v.kr, 5);
                Assert.Equal(0.19 * System.Math.Log(v.hauteur / 0.05), v.coefRugosite, 4);
                // The longest pair of neighbouring bays: 2 x 2.50 m; uncovered: 4 times that.
                Assert.Equal(5f, v.longueurMax);
                Assert.Equal(20f, v.surfaceInfluence);
                Assert.Equal(v.chargeSurface * 20f, s.effortAncrage, 3);
                float pression = v.pressionDynamiquePointe;

                // Region 4 and terrain IV (rough): base speed 28, z0 1 m, and under zmin (15 m) the
                // roughness is taken at zmin.
                v.paramDescente.regionVent = "4";
                v.paramDescente.catTerrain = "IV";
                v.toutCalculer();
                Assert.Equal(28f, v.vitesseReference);
                Assert.Equal(0.19 * System.Math.Pow(20, 0.07) * System.Math.Log(15), v.coefRugosite, 3);

                // A covered scaffold only counts 2 times the length.
                v.paramDescente.couverture = "bache";
                v.toutCalculer();
                Assert.Equal(10f, v.surfaceInfluence);
                Assert.NotEqual(pression, v.pressionDynamiquePointe);
            }
        }

        [Fact]
        public void fenetres_du_vent_montrent_leur_carte()
        {
            Init("EE");
            // The load page opens them modeless (button_InfoVent/CoefSaison/CatTerrain_Click).
            foreach (Form f in new Form[] { new FM_InfoVent(), new FM_Carte_Saison(), new FM_Categorie_Terrain() })
            {
                using (var m = new Modales())
                {
                    f.Show();
                    Application.DoEvents();
                    Assert.NotNull(Champ<PictureBox>(f, "pictureBox1").Image);
                    Assert.Empty(m.Textes);
                    f.Close();
                }
            }
        }
    }
}
