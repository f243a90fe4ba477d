using System.Collections.Generic;
using System.Linq;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Alsazo v2, the rules of om_AlsazoV2 and of its load and wind calculation that the
    /// column's count, its plan and the load page rest on. The editor's controller
    /// (AlsazoControleur) does not load under Mono: its field fenetre is of the WPF type Alsazo
    /// (PresentationFramework is missing), so no member of it can run, and once its load has
    /// failed om_AlsazoV2 (field controleur) fails too in that process. These tests therefore run
    /// the Metier calls the controller and the pages make, never the controller itself.
    /// </summary>
    public class EditorsAlsazoV2ReglesTests
    {
        private static om_AlsazoV2 Alsazo(FM_Tableau t) => new om_AlsazoV2(1, Catalogue(t), t.MaListe.MonDecompte);

        private static Dictionary<string, int> Plan(FM_Tableau t, om_AlsazoV2 s)
        {
            s.CreerDocumentDxf();
            return Inserts(PlanDxf(t, s));
        }

        private static int Nb(Dictionary<string, int> plan, string bloc) => plan.TryGetValue(bloc, out int n) ? n : 0;

        private static int Amarrages(Dictionary<string, int> plan) => Nb(plan, "amcourt4b") + Nb(plan, "amlong4b70");

        private static void Couverture(om_AlsazoV2 s, string idp)
        {
            // As the load page's cover buttons (and PageAmarrages) set them together.
            s.calculVent.paramDescente.couverture = idp == "nonBache" ? "nonRecouvert" : idp;
            s.structure.optionAmarrage.typeBache = s.structure.optionAmarrage.listeTypeBache.First(b => b.idp == idp);
        }

        [Fact]
        public void amarrages_selon_la_couverture_et_la_protection_couvreur()
        {
            using (FM_Tableau t = Tableau())
            {
                // Uncovered: the cadence counts 2 per level up to 8, staggered from bay to bay,
                // and the exposed ends get their own ties: 8 ties on the 5 bays (levels 1 to 3;
                // the departure level never has one).
                Assert.Equal(8, Amarrages(Plan(t, Alsazo(t))));

                // Covered (tarpaulin): the step drops to 4, two more ties.
                var bache = Alsazo(t);
                Couverture(bache, "bache");
                Assert.Equal(10, Amarrages(Plan(t, bache)));

                // No cover type chosen ("aucun"): no tie at all.
                var aucun = Alsazo(t);
                Couverture(aucun, "aucun");
                Assert.Equal(0, Amarrages(Plan(t, aucun)));

                // Roofer protection: the raised top level is always tied, even uncovered.
                var couvreur = Alsazo(t);
                couvreur.idProtecCouvreur = 1;
                Assert.Equal(10, Amarrages(Plan(t, couvreur)));
            }
        }

        [Fact]
        public void protection_couvreur_rehausse_le_dernier_niveau_et_ses_montants()
        {
            using (FM_Tableau t = Tableau())
            {
                var defaut = Plan(t, Alsazo(t));
                // The 8 posts built with a 3 m tube.
                int hauts = Nb(defaut, "25m300");
                Assert.Equal(8, hauts);

                // 1.50 m protection: top levels of 1.50 m instead of 1 m, and a 0.50 m tube added
                // to each of those posts.
                var p1 = Alsazo(t);
                p1.idProtecCouvreur = 1;
                var plan1 = Plan(t, p1);
                Assert.All(p1.structure.rows[1].mailles, m => Assert.Equal(1.5f, m.niveaux.Last().hauteur));
                Assert.Equal(7.5f, p1.structure.getHauteurStructureFacade(), 3);
                Assert.Equal(7.8f, p1.hauteurCouvreur, 3);
                Assert.Equal(hauts, Nb(plan1, "25m50"));

                // 2 m protection: their 2 m tube becomes a 3 m one.
                var p2 = Alsazo(t);
                p2.idProtecCouvreur = 2;
                var plan2 = Plan(t, p2);
                Assert.Equal(8f, p2.structure.getHauteurStructureFacade(), 3);
                Assert.Equal(2 * hauts, Nb(plan2, "25m300"));
                Assert.Equal(Nb(defaut, "25m200") - hauts, Nb(plan2, "25m200"));
                Assert.Equal(0, Nb(plan2, "25m50"));
            }
        }

        [Fact]
        public void diagonales_automatiques_en_palee_ou_en_zigzag()
        {
            using (FM_Tableau t = Tableau())
            {
                // Palee every 3 bays (bays 1 and 4 of 5), outer face, on the 3 upper levels.
                Assert.Equal(6, Nb(Plan(t, Alsazo(t)), "d250200"));

                // Every bay braced.
                var chaque = Alsazo(t);
                chaque.paleEcartMaille = 1;
                Assert.Equal(15, Nb(Plan(t, chaque), "d250200"));

                // Inner face too: twice the palee.
                var interieur = Alsazo(t);
                interieur.structure.isDiagInt = true;
                Assert.Equal(12, Nb(Plan(t, interieur), "d250200"));

                // Zigzag: one diagonal per bay, going up then down the levels.
                var zigzag = Alsazo(t);
                zigzag.isPalee = false;
                Assert.Equal(5, Nb(Plan(t, zigzag), "d250200"));
                Assert.Equal(new[] { 0, 1, 2, 2, 1 },
                    zigzag.structure.rows[1].mailles.Select(m => m.niveaux.ToList().FindIndex(n => n.isDiagoExt)).ToArray());
            }
        }

        [Fact]
        public void nombre_de_niveaux_selon_la_hauteur_et_le_passage_pieton()
        {
            using (FM_Tableau t = Tableau())
            {
                var s = Alsazo(t);
                // Levels of 2 m above the lowest deck (0.28 m here); a rest of 0.50 m or less adds
                // none, yet a structure always has one.
                float bas = s.configurationPoteau.hauteurPlancherBas;
                int Niveaux(float hauteur, bool passage)
                {
                    s.HauteurPlancher = hauteur;
                    s.structure.isPassagePieton = passage;
                    return s.getNbNiveau();
                }
                Assert.Equal(3, Niveaux(6.3f, false));
                Assert.Equal(4, Niveaux(8.3f, false));
                Assert.Equal(1, Niveaux(bas + 2.4f, false));
                Assert.Equal(2, Niveaux(bas + 2.6f, false));
                Assert.Equal(1, Niveaux(bas + 0.3f, false));
                // A pedestrian passage takes 3 m as one level.
                Assert.Equal(1, Niveaux(bas + 2.6f, true));
                Assert.Equal(2, Niveaux(bas + 4.6f, true));
            }
        }

        [Fact]
        public void descente_de_charges_du_plancher_le_plus_grand_aux_poteaux()
        {
            using (FM_Tableau t = Tableau())
            {
                // What the load page runs on each refresh (PageDescenteDeCharges.refreshFenetre ->
                // AlsazoControleur.tracerStructure -> calculDescenteDeCharge), up to the
                // controller's own search of the most loaded elements: default service load
                // index 3, 200 daN/m2.
                var s = Alsazo(t);
                Assert.Equal(3, s.calculVent.paramDescente.chargeExploit);
                s.CreerDocumentDxf();
                foreach (StructureRow r in s.structure.rows)
                    foreach (MailleVolume m in r.mailles)
                        foreach (INiveau n in m.niveaux)
                        {
                            n.listePetitsPoteauxArriereDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                            n.listePetitsPoteauxArriereGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                            n.listePetitsPoteauxAvantDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                            n.listePetitsPoteauxAvantGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                            n.moiseD = new PoidsDetails();
                            n.moiseG = new PoidsDetails();
                            n.moiseExt = new PoidsDetails();
                            n.moiseInt = new PoidsDetails();
                        }
                // Levels 1 to 3 all have their 5 decks: the tie keeps the top level.
                Assert.Equal(3, s.findIndexGrandeSurfaceStructure());
                s.calculerDescentePlanchers(200);
                s.calculerDescenteMoise();
                s.calculerDescentePoteaux();
                s.calculerSecondPassage();

                List<MailleVolume> mailles = s.structure.rows[1].mailles.ToList();
                // The largest level takes the full load on its 2.50 x 0.70 decks, the one below
                // it half, the others none (no self weight: the catalogue here gives none).
                Assert.All(mailles, m => Assert.Equal(350f, m.niveaux[3].plancher.calculDescenteDeCharge.calculTotal));
                Assert.All(mailles, m => Assert.Equal(175f, m.niveaux[2].plancher.calculDescenteDeCharge.calculTotal));
                Assert.All(mailles, m => Assert.Equal(0f, m.niveaux[1].plancher.calculDescenteDeCharge.calculTotal));

                // The decks rest on the 0.70 m transoms: one between two bays takes half of each
                // deck, one at an end half of its deck.
                INiveau bout = mailles[0].niveaux[3], milieu = mailles[2].niveaux[3];
                Assert.Equal(175f, bout.moiseG.calculTotal);
                Assert.Equal(350f, bout.moiseD.calculTotal);
                Assert.Equal(350f, milieu.moiseG.calculTotal);
                Assert.Equal(0f, milieu.moiseExt.calculTotal);
                // Each transom goes half to each of its two posts; the posts between two bays are
                // shared and add both transoms' shares.
                Assert.Equal(87.5f, bout.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal().calculTotal);
                Assert.Equal(350f, bout.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal().calculTotal);
                Assert.Same(bout.listePetitsPoteauxAvantDroit, mailles[1].niveaux[3].listePetitsPoteauxAvantGauche);
            }
        }

        [Fact]
        public void vent_selon_ouvrage_filet_saison_et_duree_du_chantier()
        {
            using (FM_Tableau t = Tableau())
            {
                var s = Alsazo(t);
                om_CalculVent v = s.calculVent;
                v.toutCalculer();
                // Closed building, uncovered: shape factor 0.25 x force 1.3, a quarter of the
                // scaffold face taken.
                Assert.Equal(0.325f, v.ct, 4);
                Assert.Equal(v.pressionDynamiquePointe * 0.325f * 0.25f, v.chargeSurface, 3);
                float q = v.pressionDynamiquePointe;

                // Building 30 % and 50 % open.
                v.paramDescente.ouvrage = "ouvert30";
                v.toutCalculer();
                Assert.Equal(0.65f, v.ct, 4);
                v.paramDescente.ouvrage = "ouvert50";
                v.toutCalculer();
                Assert.Equal(0.871f, v.ct, 4);
                v.paramDescente.ouvrage = "ferme";

                // 50 % porous net: force 0.7 on the uncovered three quarters, 1.3 on the rest.
                Couverture(s, "filet50");
                v.toutCalculer();
                Assert.Equal(0.85f, v.cfc, 4);
                Assert.Equal(0.2125f, v.ct, 4);

                // Tarpaulin: the whole face at 1.3.
                Couverture(s, "bache");
                v.toutCalculer();
                Assert.Equal(1.3f, v.ct, 4);
                Assert.Equal(q * 1.3f, v.chargeSurface, 2);
                Assert.Equal(v.chargeSurface * v.surfaceInfluence, s.effortAncrage, 2);

                // Season 0.8 and a site of 3 days or less (probability 0.82): the mean speed, and
                // the peak pressure with its square.
                v.paramDescente.coefSaison = "08";
                v.paramDescente.dureeChantier = "1";
                v.toutCalculer();
                Assert.Equal(19.2f, v.vitesseReference, 3);
                Assert.Equal(0.82f, v.coefProba);
                Assert.Equal(q * 0.8f * 0.8f * 0.82f * 0.82f, v.pressionDynamiquePointe, 2);
            }
        }

        [Fact]
        public void vent_pris_a_la_hauteur_de_la_structure_copiee()
        {
            using (FM_Tableau t = Tableau())
            {
                // A structure copied (cancel, paste) or read back from a file gets a new wind
                // calculation: it must take the structure's own height (8 m with 2 m roofer
                // protection), not the 7 m of the default it was built from.
                var s = Alsazo(t);
                s.idProtecCouvreur = 2;
                s.setProtectionCouvreur();
                var copie = (om_AlsazoV2)s.copier();
                om_CalculVent v = copie.calculVent;
                v.toutCalculer();
                Assert.Equal(8f, v.hauteur, 3);
                Assert.Equal(0.19 * System.Math.Log(8 / 0.05), v.coefRugosite, 4);
            }
        }

        [Fact]
        public void annuler_rend_la_copie_prise_a_l_ouverture()
        {
            using (FM_Tableau t = Tableau())
            {
                // openCrabv2 copies the structure before the editor changes it, and on cancel puts
                // the copy back in the list and draws it again.
                var s = Alsazo(t);
                var copie = (om_AlsazoV2)s.copier();
                s.idProtecCouvreur = 2;
                Couverture(s, "bache");
                var modifie = Plan(t, s);
                var rendu = Plan(t, copie);
                Assert.Equal(12, Amarrages(modifie));
                Assert.Equal(16, Nb(modifie, "25m300"));
                Assert.Equal(8, Amarrages(rendu));
                Assert.Equal(8, Nb(rendu, "25m300"));
                Assert.Equal(7f, copie.structure.getHauteurStructureFacade(), 3);
                // The start deck of the access bay is the copy's own: the access toggled on the
                // edited one does not come back with the copy.
                var depart = (IMultidirectionnel)s.structure.rows[1].mailles[1].niveaux[0];
                depart.setAcces();
                Assert.True(depart.isAcces);
                Assert.False(copie.structure.rows[1].mailles[1].niveaux[0].isAcces);
            }
        }
    }
}
