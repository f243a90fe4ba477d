/*
 * These tests drive the old alsazo editor from the main window: an om_Alsazo is opened through
 * FM_Tableau's openCrab, and each modal dialog it opens is answered by the handlers given to
 * Modales, in the order the dialogs appear. Once the editor closes, the structure that replaced
 * column 1 is checked field by field. Its DXF plan is then counted block by block through Inserts.
 * Each test builds its own main window and disposes it. The first test also saves the list and
 * reopens it in a second window, to check that the plan survives the round trip.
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
    /// Alsazo v1, old files: FM_Tableau.openCrab (the alsazo branch of bt_nouveau_Click, and the
    /// reopening of a filed one) -> ENT_Automatique and its ENT_* dialogs -> om_Alsazo.
    /// </summary>
    public class EditorsAlsazoV1Tests
    {
        /// <summary>
        /// Three validations of the same form: an empty height is refused, 6 m is refused for these
        /// bays, and 5.9 m is accepted and closes the form.
        /// </summary>
        [Fact]
        public void Alsazo_v1_hauteur_vide_refusee_puis_trop_haute_pour_la_base_refusee_puis_5_mailles_classees()
        {
            using (FM_Tableau t = Tableau())
            {
                // Declared before the using so that its texts can still be read after the block
                // has disposed it.
                Modales m = null;
                using (m = new Modales(f =>
                {
                    // The empty height makes the first click refuse with the floor-height message,
                    // so the form stays open for the entries that follow.
                    Champ<TextBox>(f, "tb_Hauteur").Text = "";
                    Clic(f, "bt_Valider_Click");
                    Champ<TextBox>(f, "tb_Hauteur").Text = "6";
                    // Three bays of 2.50 m and two of 2.00 m, with one access in a 2.50 m bay.
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Champ<NumericUpDown>(f, "num_Ac250").Value = 1;
                    Clic(f, "bt_Valider_Click");
                    // After 6 is refused with the SR-exit error, 5.9 is typed and this third click
                    // ends the form.
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5.9";
                    Clic(f, "bt_Valider_Click");
                }))
                {
                    // A fresh structure for column 1, built on the window's full parts collection
                    // and its count.
                    var s0 = new om_Alsazo(1, Champ<CollectionPiece>(t, "Piece_collec_All"), t.MaListe.MonDecompte);
                    // The editor is reached through openCrab directly, with the button of column
                    // 1, its index and the new structure.
                    Appel(t, "openCrab", Bouton(t, 1), 1, s0);
                    m.Verifier();
                }
                // Only the first line of each message is compared, in the order the messages were
                // shown.
                Assert.Equal(new[] { "Info: Hauteur plancher mini", "Erreur: Sortie SR impossible" }, m.Textes.Select(x => x.Split('\n')[0]).ToArray());
                // The edited structure takes index 1 of the list, the column the editor was opened
                // on.
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                Assert.True(s.loaded);
                Assert.Equal(5.9f, s.HauteurPlancher, 3);
                // 3 bays of 2.50 and 2 of 2.00, one access in a 2.50 bay.
                Assert.Equal(11.5f, s.LongueurStructure, 3);
                // Indexed by type minus one: index 6 counts type 7 (2.00 m) twice and index 7
                // counts type 8 (2.50 m) three times. NbAcces[7] is the one access in a 2.50 m
                // bay.
                Assert.Equal(new short[] { 0, 0, 0, 0, 0, 0, 2, 3, 0 }, s.NbMailles.Select(x => (short)x).ToArray());
                Assert.Equal(1, (int)s.NbAcces[7]);
                // The plan: 6 post lines of 2 posts on their bases, 3 deck levels, ledgers and
                // guard rails by bay length, flank diagonals at both ends, the access hatches.
                var plan = Inserts(PlanDxf(t, s));
                // 6 post lines × 2 posts gives 12 bases and 12 posts.
                Assert.Equal(12, plan["SC_Embase"]);
                Assert.Equal(12, plan["25df"]);
                // 3 deck levels × 3 bays of 2.50 m gives 9 decks, and × 2 bays of 2.00 m gives 6.
                Assert.Equal(9, plan["pl250"]);
                Assert.Equal(6, plan["pl200"]);
                // Six 2.50 m ledgers per 2.50 m bay, three guard rails per such bay, and six flank
                // diagonals for the two ends.
                Assert.Equal(18, plan["lc250"]);
                Assert.Equal(9, plan["GCMDS250"]);
                Assert.Equal(6, plan["d70200"]);
                // One access over 3 deck levels gives 3 hatches.
                Assert.Equal(3, plan["pantb25060e"]);
                Assert.Equal(4, plan["SC_Amarrage_court"]);
                // No set diagonal of 2.50 × 2.00 here; the next test gets one through
                // ENT_Contreventement.
                Assert.False(plan.ContainsKey("d250200"));

                // The old file: saved, then opened in a new main window; its column reopens the
                // form on the scaffold as saved.
                string fichier = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "editeur-alsazo.ent");
                // Saved as a file, then read by a second window.
                t.sauve(fichier);
                using (FM_Tableau t2 = Tableau(colonneEnPlus: false))
                {
                    t2.chargerListe(fichier);
                    using (m = new Modales(f =>
                    {
                        // The reopened form shows the saved bay and access counts.
                        Assert.Equal(3, Champ<NumericUpDown>(f, "num_M250").Value);
                        Assert.Equal(1, Champ<NumericUpDown>(f, "num_Ac250").Value);
                        Clic(f, "bt_Valider_Click");
                    }))
                    {
                        // This time the column's button is clicked as a user would, rather than
                        // calling openCrab.
                        Bouton(t2, 1).PerformClick();
                        m.Verifier();
                    }
                    // No message this time, since the saved 5.9 m height passes the checks at
                    // once.
                    Assert.Empty(m.Textes);
                    var s2 = Assert.IsType<om_Alsazo>(t2.MaListe.MesStructures[1]);
                    Assert.Equal(11.5f, s2.LongueurStructure, 3);
                    // The reloaded structure draws exactly the same block counts as before saving.
                    Assert.Equal(plan, Inserts(PlanDxf(t2, s2)));
                }
                System.IO.File.Delete(fichier);
            }
        }
    
        /// <summary>
        /// The three buttons open ENT_MailleMaille, ENT_Contreventement and ENT_CompoMontant in
        /// turn. Each is answered by the next handler, as the window list asserts.
        /// </summary>
        [Fact]
        public void Alsazo_v1_ordre_des_mailles_contreventement_et_montants_par_ses_dialogues()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Champ<NumericUpDown>(f, "num_Ac250").Value = 1;
                    // No more accesses than bays of that length.
                    Assert.Equal(3, Champ<NumericUpDown>(f, "num_Ac250").Maximum);
                    // With no 2.00 m bay, its access box is disabled; the count is then put back
                    // to 2.
                    Champ<NumericUpDown>(f, "num_M200").Value = 0;
                    Assert.False(Champ<NumericUpDown>(f, "num_Ac200").Enabled);
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Clic(f, "bt_Definir_Click");
                    Clic(f, "bt_Contreventement_Click");
                    Clic(f, "bt_AffichCompoMont_Click");
                    Clic(f, "bt_Valider_Click");
                }, mm => Clic(mm, "BT_valider_Click"), c =>
                {
                    Clic(c, "pb_Ensemble_Click");
                    Clic(c, "bt_fermer_Click");
                }, compo => compo.Close()))
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                // The dialogs are listed in the order they opened, matching the order of the
                // handlers.
                Assert.Equal(new[] { "ENT_Automatique", "ENT_MailleMaille", "ENT_Contreventement", "ENT_CompoMontant" }, m.Fenetres.ToArray());
                Assert.Empty(m.Textes);
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                // Default order: by length, shortest first (2.00 m is type 7, 2.50 m type 8); the
                // one access of 2.50 m on its first bay.
                Assert.True(s.isOrdreMaille);
                // Shortest first: two type-7 bays, then three type-8 bays. The access flag lands
                // on index 2, the first 2.50 m bay.
                Assert.Equal(new[] { 7, 7, 8, 8, 8 }, s.OrdreMailles.Take(5).ToArray());
                Assert.Equal(new[] { false, false, true, false, false }, s.OrdreAcces.Take(5).ToArray());
                Assert.False(s.MonContrevt.palee);
                // Bracing by set (ENT_Contreventement) rather than on the marked bays.
                var plan = Inserts(PlanDxf(t, s));
                // Bracing set in ENT_Contreventement's whole-structure choice puts one diagonal of
                // each bay length in the plan.
                Assert.Equal(1, plan["d250200"]);
                Assert.Equal(1, plan["d200200"]);
            }
        }
    
        /// <summary>
        /// One pedestrian clearance is added in the form, and its dialog keeps the placement and
        /// height it proposes.
        /// </summary>
        [Fact]
        public void Alsazo_v1_degagement_pieton_place_deux_mailles_et_retire_leurs_pieds_du_milieu()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Assert.True(Champ<Button>(f, "BT_Degagement").Enabled);
                    // The counter label shows 1 after one click.
                    Clic(f, "bt_AjoutDegagem_Click");
                    Assert.Equal("1", Champ<Label>(f, "lb_NbDegagement").Text);
                    Clic(f, "bt_Valider_Click");
                }, d =>
                {
                    // The two 2.00 m bays, placed as bays 2 - 3, cleared up to 3.90 m.
                    Assert.Equal("2 - 3", Champ<ComboBox>(d, "cbb_Emplacement").Text);
                    Assert.Equal("3,9", Champ<ComboBox>(d, "cbb_Hauteur").Text);
                    Clic(d, "BT_ValiderD_Click");
                }))
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                Assert.True(s.isDegagement);
                // The two 2.00 m bays are moved to positions 2 and 3 between the 2.50 m ones, with
                // -1 after the five bays.
                Assert.Equal(new[] { 8, 7, 7, 8, 8, -1 }, s.OrdreMailles);
                // The cleared flags sit on the same positions as the moved bays.
                Assert.Equal(new[] { false, true, true, false, false, false }, s.degagementMaille);
                // The proposed 3,9 m clearance is stored in millimetres, as 3900.
                Assert.Equal(3900f, s.hauteurDegagement[0]);
                // The post line between the two cleared bays stands on the clearance beams: two
                // bases fewer than the 12 of 6 post lines.
                Assert.Equal(10, Inserts(PlanDxf(t, s))["SC_Embase"]);
            }
        }

        [Fact]
        public void Alsazo_v1_stabilisateur_interieur_lisse_chaque_maille_a_sa_longueur()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Champ<CheckBox>(f, "cb_StabInt").Checked = true;
                    Champ<ComboBox>(f, "cbb_LargeurStabInterieur").SelectedIndex = 3;
                    Clic(f, "bt_Valider_Click");
                }) { Reponse = DialogResult.Yes })
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                Assert.True(s.stabInterieur.active);
                // Bays 2.00, 2.00, 2.50, 2.50, 2.50: beside the 12 ledgers of 2.00 m and 18 of
                // 2.50 m of the structure, each stabiliser adds one ledger of its own bay's length.
                var plan = Inserts(PlanDxf(t, s));
                // 12 + 2 for the two 2.00 m bays gives 14, and 18 + 3 for the three 2.50 m bays
                // gives 21.
                Assert.Equal(14, plan["lc200"]);
                Assert.Equal(21, plan["lc250"]);
            }
        }

        /// <summary>
        /// A 3.00 m bay is added after the 2.50 m and 2.00 m bays, a clearance is added, and then
        /// the 3.00 m bay is removed.
        /// </summary>
        [Fact]
        public void Alsazo_v1_degagement_puis_une_maille_de_moins_retire_cette_maille_de_l_ordre()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Champ<NumericUpDown>(f, "num_M300").Value = 1;
                    Clic(f, "bt_AjoutDegagem_Click");
                    // The 3.00 m bay, last in the order, taken off again.
                    var m300 = Champ<NumericUpDown>(f, "num_M300");
                    // The entry handler runs first, as focusing the box would, before the value
                    // drops to 0.
                    Appel(f, "numFocusChanged_Enter", m300, System.EventArgs.Empty);
                    m300.Value = 0;
                    Clic(f, "bt_Valider_Click");
                }, d => Clic(d, "BT_ValiderD_Click")))
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                // The order matches the clearance case without the 3.00 m bay: it has no place
                // left in the order.
                Assert.Equal(new[] { 8, 7, 7, 8, 8, -1 }, s.OrdreMailles);
            }
        }

        /// <summary>
        /// A guard rail and roofer protection are chosen, with three 30 cm brackets on the left.
        /// </summary>
        [Fact]
        public void Alsazo_v1_protection_couvreur_sans_console_interieure_garde_ses_blocs_malgre_les_consoles_de_30_a_gauche()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Champ<ComboBox>(f, "cbb_GardeCorps").SelectedIndex = 1;
                    Champ<ComboBox>(f, "cbb_ProtecCouvreur").SelectedIndex = 1;
                    Champ<CheckBox>(f, "cb_Consoles").Checked = true;
                    Champ<NumericUpDown>(f, "num_Console30G").Value = 3;
                    Clic(f, "bt_Valider_Click");
                }))
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                // The first three left brackets are 30 cm each.
                Assert.Equal(new[] { 30f, 30f, 30f }, s.ConsoleG_cm.Take(3).ToArray());
                // Roofer blocks (Bloc_Couvreur, unnamed): 6 along the inner face, whatever the left
                // bottom bracket, 6 along the outer face, 2 at the right; none at the 30 cm left.
                Assert.Equal(14, Inserts(PlanDxf(t, s))[""]);
            }
        }

        /// <summary>
        /// The clearance here uses a 5.00 m beam at a 5,4 m passage. The bay order is then defined,
        /// and the stored height must still hold afterwards.
        /// </summary>
        [Fact]
        public void Alsazo_v1_degagement_poutre_garde_sa_hauteur_apres_l_ordre_des_mailles()
        {
            using (FM_Tableau t = Tableau())
            {
                var s0 = new om_Alsazo(1, Catalogue(t), t.MaListe.MonDecompte);
                Modales m = null;
                using (m = new Modales(f =>
                {
                    Champ<TextBox>(f, "tb_Hauteur").Text = "5,9";
                    Champ<NumericUpDown>(f, "num_M250").Value = 3;
                    Champ<NumericUpDown>(f, "num_M200").Value = 2;
                    Clic(f, "bt_AjoutDegagem_Click");
                    Clic(f, "bt_Definir_Click");
                    Clic(f, "bt_Valider_Click");
                }, d =>
                {
                    // A 5.00 m beam over two 2.50 m bays, passage at the highest offered, 5.40 m.
                    Champ<CheckBox>(d, "cb_Poutre500").Checked = true;
                    // The height is picked by its exact text in the list, not by its index.
                    Champ<ComboBox>(d, "cbb_Hauteur").SelectedIndex = Champ<ComboBox>(d, "cbb_Hauteur").FindStringExact("5,4");
                    Clic(d, "BT_ValiderD_Click");
                }, mm => Clic(mm, "BT_valider_Click")))
                {
                    Ouvrir(t, "openCrab", s0);
                    m.Verifier();
                }
                var s = Assert.IsType<om_Alsazo>(t.MaListe.MesStructures[1]);
                Assert.True(s.isDegagement);
                // Stored as the clearance dialog stores it: the beam 0.5 m above the passage.
                Assert.Equal(5900f, s.hauteurDegagement[0], 1);
            }
        }
    }
}
