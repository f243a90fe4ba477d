using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Presentation;
using Noemi.Presentation.Volume;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>Volume (with its load calculation) and Belrirel, opened from FM_ChoixMateriel.</summary>
    public class EditorsVolumeTests
    {
        [Fact]
        public void Volume_5x2_50_a_4m_donne_ses_pieces_et_son_plan()
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Quand<FM_Volume>(f =>
                {
                    Champ<NumericUpDown>(f, "numericWidth").Value = 5;
                    Champ<NumericUpDown>(f, "numericHeight").Value = 2.5m;
                    Clic(f, "bt_start_Click");
                    // At 2.60 m, as from 2.14 m up, the outside start is 75 cm (a float a hair over
                    // 2 m is not taken down a second time).
                    Hauteur(f, "2,6");
                    Assert.Equal(3, Champ<ComboBox>(f, "cbb_DepartExt").SelectedIndex);
                    Hauteur(f, "4");
                    // The default start leaves no room for the screw jack at 4 m: refused.
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Assert.Contains(e.Boites, b => b.Contains("Sortie SR impossible"));
                    // The guard-rail info button shows its picture beside the form.
                    Clic(f, "pb_InfoGC_Click");
                    Assert.NotNull(Champ<PictureBox>(Application.OpenForms.OfType<FM_InfoMurGC>().Single(), "pictureBox1").Image);
                    // The user then picks a start shown in green, and validates.
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_Volume>(e.Tableau.MaListe.MesStructures[0]);
                Assert.True(s.loaded);
                Assert.Empty(e.Exceptions);
                Assert.Single(e.Boites);
                // Two bays of 2.50 by one of 2.50: the parts counted by reference (the catalogue here
                // names no DXF blocks), and the plan's blocks: 3 x 2 posts on their base plates.
                Assert.Equal(new[] { "023699-2=5", "023705-7=3" }, Pieces(s).Select(p => p.Key + "=" + p.Value).OrderBy(x => x));
                string dxf = e.Dxf(s);
                var blocs = Inserts(dxf);
                Assert.Equal(6, blocs.Count(b => b == "SC_Embase"));
                // Every block the plan inserts is defined in it (the library files and the template).
                Assert.Empty(MainProgramDataTests.BlocsNonDefinis(dxf));
                Assert.Equal(6, RevitBlocs(e.Entr(s)).Count(b => b == "25srf"));
            }
        }

        /// <summary>
        /// The stair towers open on their default grids (the 10 steps steel stair on 10 posts, the
        /// aluminium access on one tower) and are raised to 6 m; a wheel height asked is the lower one.
        /// </summary>
        [Theory]
        [InlineData("ESCALIER CHANTIER 10P", "escc10m100", 2, 10)]
        [InlineData("ACCES CHANTIER 4P", "ESCALU650", 2, 4)]
        public void escaliers_de_chantier_a_6m(string tuile, string volee, int nbVolees, int nbPoteaux)
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, tuile));
                e.Toujours<ENT_Hauteur_Roues>(f => Clic(f, "lb_hauteurInf_Click"));
                e.Quand<FM_Volume>(f =>
                {
                    Hauteur(f, "6");
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_Volume>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Boites);
                var blocs = Inserts(e.Dxf(s));
                Assert.Equal(nbVolees, blocs.Count(b => b.StartsWith(volee)));
                Assert.Equal(nbPoteaux, blocs.Count(b => b == "SC_Embase"));
                var revit = RevitBlocs(e.Entr(s));
                Assert.Equal(nbVolees, revit.Count(b => b.StartsWith(volee)));
                Assert.Equal(nbPoteaux, revit.Count(b => b == "25srf"));
            }
        }

        [Fact]
        public void ajouter_une_colonne_puis_une_rangee_apres_les_avoir_toutes_retirees()
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Quand<FM_Volume>(f =>
                {
                    Clic(f, "bt_start_Click");
                    var colonnes = Champ<List<InfoRangee>>(f, "widthRangeeList");
                    foreach (InfoRangee r in colonnes.ToList())
                        Appel(f, "bt_lessPanelWidth_Click", new PictureBox { Tag = r }, EventArgs.Empty);
                    Appel(f, "bt_morePanelWidth_Click", Champ<List<PictureBox>>(f, "widthPbMore")[0], EventArgs.Empty);
                    Assert.Single(colonnes);
                    Assert.All(Champ<List<List<InfoMaille>>>(f, "listInfoMaille"), l => Assert.Single(l));
                    var rangees = Champ<List<InfoRangee>>(f, "heightRangeeList");
                    foreach (InfoRangee r in rangees.ToList())
                        Appel(f, "bt_lessPanelHeight_Click", new PictureBox { Tag = r }, EventArgs.Empty);
                    Appel(f, "bt_morePanelHeight_Click", Champ<List<PictureBox>>(f, "heightPbMore")[0], EventArgs.Empty);
                    Assert.Single(rangees);
                    Assert.Equal(colonnes.Count,
                        Assert.Single(Champ<List<List<InfoMaille>>>(f, "listInfoMaille")).Count);
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Colonne(0);
            }
        }

        /// <summary>
        /// A line of stabilisers off a floor steps down one level per bay, whatever the order the
        /// bays are read in; with no stabiliser beside a floor, the count still ends.
        /// </summary>
        [Fact]
        public void stabilisateurs_en_ligne()
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Quand<FM_Volume>(f =>
                {
                    Champ<NumericUpDown>(f, "numericWidth").Value = 2.5m;
                    Champ<NumericUpDown>(f, "numericHeight").Value = 10;
                    Clic(f, "bt_start_Click");
                    // One column of four bays: three stabilisers above the floor of the last one.
                    var mailles = Champ<List<List<InfoMaille>>>(f, "listInfoMaille").Select(l => Assert.Single(l)).ToList();
                    Assert.True(mailles[3].isPlancher);
                    for (int i = 0; i < 3; i++) mailles[i].isStabilisateur = true;
                    f.nombreNiveaux = 5;
                    f.setHauteurMaillesStab(3);
                    Assert.Equal(new[] { 2, 3, 4 }, mailles.Take(3).Select(m => m.nbNiveaux));
                    mailles[3].isStabilisateur = true;
                    Assert.True(System.Threading.Tasks.Task.Run(() => f.setHauteurMaillesStab(4)).Wait(10000));
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Colonne(0);
            }
        }

        /// <summary>
        /// A volume 10 m deep (one column unless a width is given), at 6 m, given a clearance of the
        /// kind named across its second and third rows (Y) at 3.50 m unless another height is given,
        /// and, when hauteurX is given, one across its second and third columns (X); then validated.
        /// </summary>
        private static om_Volume DegagementEnY(EditeursJeu e, string genre, decimal largeur = 2.5m, decimal hauteurY = 3.5m, decimal? hauteurX = null)
        {
            e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
            e.Quand<FM_Volume>(f =>
            {
                Champ<NumericUpDown>(f, "numericWidth").Value = largeur;
                Champ<NumericUpDown>(f, "numericHeight").Value = 10;
                Clic(f, "bt_start_Click");
                Hauteur(f, "6");
                Degager(f, "heightRangeeList", "labelMailleHeight_Click", hauteurY, "deg2mailleLastToolStripMenuItem", genre);
                Assert.True(Champ<List<InfoRangee>>(f, "heightRangeeList")[2].isDegagement);
                if (hauteurX != null) Degager(f, "widthRangeeList", "labelMailleWidth_Click", hauteurX.Value, "deg2mailleLastToolStripMenuItem", genre);
                DepartVert(f);
                Clic(f, "bt_Valider_Click");
            });
            e.SansColisage();
            e.Colonne(0);
            return Assert.IsType<om_Volume>(e.Tableau.MaListe.MesStructures[0]);
        }
        /// <summary>
        /// The second row's (or column's) menu, opened by a click on its label: the pointer goes to
        /// clearance, then along the items named (with the next one, the kind), and the height is
        /// clicked.
        /// </summary>
        private static void Degager(FM_Volume f, string rangees, string clic, decimal hauteur, params string[] chemin)
        {
            Appel(f, clic, Champ<List<InfoRangee>>(f, rangees)[1].labelRangee, new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0));
            var menu = Champ<ToolStripMenuDegagement>(f, "menuDeg");
            ToolStripMenuItem item = Champ<ToolStripMenuItem>(f, "degagementToolStripMenuItem");
            foreach (string nom in chemin)
            {
                var suivant = Champ<ToolStripMenuItem>(menu, nom);
                Assert.Contains(suivant, item.DropDownItems.Cast<ToolStripItem>());
                Appel(item = suivant, "OnMouseEnter", EventArgs.Empty);
            }
            item.DropDownItems.Cast<ToolStripItem>().First(i => hauteur.Equals(i.Tag)).PerformClick();
        }
        /// <summary>
        /// The load calculation button (FM_Volume.buttonDescenteDeCharge_Click) saves a copy and opens
        /// ENT_DescenteVolume on it, whose type holds the WPF host (not loadable here): its
        /// calculDescenteDeChargeVolume is followed step by step on the copy.
        /// </summary>
        private static om_Volume Descente(FM_Volume f, om_Volume structure, int charge)
        {
            var copie = (om_Volume)structure.copier();
            f.saveAvantDescenteDeCharge(copie);
            copie.CreerDocumentDxf();
            copie.poidsPoteau = new PoidsDetails();
            copie.poidsPlancher = new PoidsDetails();
            copie.poidsMoise = new PoidsDetails();
            foreach (StructureRow ligne in copie.structure.rows)
                foreach (MailleVolume maille in ligne.mailles)
                    foreach (INiveau n in maille.niveaux)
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
            copie.calculerDescentePlanchers(charge);
            copie.calculerDescenteMoise();
            copie.calculerDescentePoteaux();
            copie.calculerSecondPassage();
            copie.trouverMoisePlusCharge();
            return copie;
        }

        [Fact]
        public void descente_de_charge_du_volume()
        {
            using (var e = new EditeursJeu())
            {
                om_Volume a300 = null, a600 = null;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Quand<FM_Volume>(f =>
                {
                    Champ<NumericUpDown>(f, "numericWidth").Value = 5;
                    Champ<NumericUpDown>(f, "numericHeight").Value = 2.5m;
                    Clic(f, "bt_start_Click");
                    Hauteur(f, "6");
                    DepartVert(f);
                    a300 = Descente(f, f.uneStructure, 300);
                    a600 = Descente(f, f.uneStructure, 600);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                // A 2.50 x 2.50 deck under 300 daN/m2 carries 1875 daN (no self weight: the parts
                // catalogue here gives none); its most loaded post takes half, its ledger a fifth.
                Assert.Equal(1875f, a300.poidsPlancher.calculTotal);
                Assert.Equal(937.5f, a300.poidsPoteau.calculTotal);
                Assert.Equal(375f, a300.poidsMoise.calculTotal);
                Assert.Equal(250f, a300.poidsMoise.getLongueurMoise());
                Assert.Equal(2 * a300.poidsPoteau.calculTotal, a600.poidsPoteau.calculTotal);
                // Verdicts as the window colours them: the 2.50 ledger (545 daN) holds 300 daN/m2,
                // not 600; the post (2444 daN) holds both.
                Assert.True(a300.poidsMoise.isChargeMoiseOK(a300.poidsMoise.calculTotal, 250));
                Assert.False(a600.poidsMoise.isChargeMoiseOK(a600.poidsMoise.calculTotal, 250));
                Assert.True(a600.poidsMoise.isChargePoteauOK(a600.poidsPoteau.calculTotal));
                Assert.True(e.Tableau.MaListe.MesStructures[0].loaded);
            }
        }

        /// <summary>
        /// MI edition: the Belrirel volume opens on its default grid, the steel stair 4p on its
        /// tower; the height is typed at 4.50 and raised by the form's up button (one of the
        /// handlers its designer wires; the stair keeps to its flights' heights), the start picked in green.
        /// </summary>
        [Theory]
        [InlineData(om_Structure.typeStructure.volumeBelrirel, 5, "pla250", "PLA250", 24, 10)]
        [InlineData(om_Structure.typeStructure.escalier_acier4p_mills, 4.3, "esc150nvol", "ESCACHAN-ESC150VOLEE", 2, 4)]
        public void Belrirel_a_5m(om_Structure.typeStructure type, double hauteur, string bloc, string blocRevit, int nb, int nbPoteaux)
        {
            using (var e = new EditeursJeu("MILLS"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, type));
                e.Toujours<ENT_Hauteur_Roues>(f => Clic(f, "lb_hauteurInf_Click"));
                e.Quand<FM_BelrirelVolume>(f =>
                {
                    Hauteur(f, "4,5");
                    Clic(f, "bt_hauteurUp_Click");
                    // The stair keeps to the heights its flights reach.
                    Assert.Equal((decimal)hauteur, Champ<decimal>(f, "hauteur"));
                    // The first column's menu, opened by a click on its label, offers its clearances.
                    Appel(f, "labelMailleWidth_Click", Champ<List<InfoRangee>>(f, "widthRangeeList")[0].labelRangee, new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0));
                    Assert.NotEmpty(Champ<ToolStripMenuItem>(f, "degagementToolStripMenuItem").DropDownItems);
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_BelrirelVolume>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Boites);
                Assert.Equal((float)hauteur, s.HauteurPlancher);
                var blocs = Inserts(e.Dxf(s));
                Assert.Equal(nb, blocs.Count(b => b.StartsWith(bloc)));
                Assert.Equal(nbPoteaux, blocs.Count(b => b == "SC_Embase"));
                var revit = RevitBlocs(e.Entr(s));
                Assert.Equal(nb, revit.Count(b => b.StartsWith(blocRevit)));
                Assert.Equal(nbPoteaux, revit.Count(b => b == "VP"));
            }
        }
        /// <summary>
        /// The MI steel stair 4p on a bay turned a quarter (1.50 long, 3.00 deep) with a deck bay on
        /// its right or its left: each level's flight lands on that deck by a side exit, kept as
        /// the exit of that side, so that it is drawn there in place of that edge's guard-rail.
        /// At 8 m the top level lands on the front edge, its side exit on the right deck too.
        /// </summary>
        [Theory]
        [InlineData(false, 6, 4)]
        [InlineData(true, 6, 3)]
        [InlineData(false, 8, 4)]
        public void escalier_acier_4p_tourne_sort_sur_le_plancher_voisin(bool aGauche, int hauteur, int plinthes300)
        {
            using (var e = new EditeursJeu("MILLS"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.escalier_acier4p_mills));
                e.Toujours<ENT_Hauteur_Roues>(f => Clic(f, "lb_hauteurInf_Click"));
                e.Quand<FM_BelrirelVolume>(f =>
                {
                    var clicDroit = new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0);
                    InfoMaille escalier = Champ<List<List<InfoMaille>>>(f, "listInfoMaille")[0][0];
                    // The stair taken off, its bay turned (column 1.50, row 3.00), a column added
                    // on one side (a deck) and the stair put back.
                    Appel(f, "panel_Click", escalier.controlMaille, clicDroit);
                    Champ<ToolStripMenuItem>(f, "escalierToolStripMenuItem").PerformClick();
                    Appel(f, "labelMailleWidth_Click", Champ<List<InfoRangee>>(f, "widthRangeeList")[0].labelRangee, clicDroit);
                    Champ<ContextMenuStrip>(f, "contextMenuStripRangee").Items.Cast<ToolStripItem>().First(i => Equals(i.Tag, 4)).PerformClick();
                    Appel(f, "labelMailleHeight_Click", Champ<List<InfoRangee>>(f, "heightRangeeList")[0].labelRangee, clicDroit);
                    Champ<ContextMenuStrip>(f, "contextMenuStripRangee").Items.Cast<ToolStripItem>().First(i => Equals(i.Tag, 7)).PerformClick();
                    Appel(f, "bt_morePanelWidth_Click", Champ<List<PictureBox>>(f, "widthPbMore")[aGauche ? 0 : 1], EventArgs.Empty);
                    Appel(f, "panel_Click", escalier.controlMaille, clicDroit);
                    Champ<ToolStripMenuItem>(f, "escalierToolStripMenuItem").PerformClick();
                    Assert.True(escalier.isEscalier);
                    Hauteur(f, hauteur.ToString());
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_BelrirelVolume>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Boites);
                var blocs = Inserts(e.Dxf(s));
                MailleVolume maille = s.structure.rows[0].mailles[aGauche ? 1 : 0];
                var niveaux = maille.niveaux.Where(n => n.GetType() == typeof(NiveauEscalier4pAcierMI)).Cast<NiveauEscalier4pAcierMI>().ToList();
                Assert.Equal(hauteur / 2 - 1, niveaux.Count);
                Assert.All(niveaux, n => Assert.Null(aGauche ? n.sortieDroite : n.sortieGauche));
                Assert.All(niveaux, n => Assert.Equal(aGauche ? maille.X1 : maille.X2, (aGauche ? n.sortieGauche : n.sortieDroite).PDepart.X));
                var haut = maille.niveaux.OfType<NiveauEscalier4pAcierMIHaut>().Single();
                Assert.All(new[] { haut.sortieGauche, haut.sortieDroite }.OfType<SortieEscalierAcierCote>(), x => Assert.Equal(aGauche ? maille.X1 : maille.X2, x.PDepart.X));
                // The 3.00 m toe boards: the deck's outer edge at each of its floors, and none on the
                // stair's edge under an exit (at 6 m the top level's own rules add one on the right).
                Assert.Equal(plinthes300, blocs.Count(b => b == "pla300"));
            }
        }
        /// <summary>
        /// The aluminium access 4p in a 1.50 x 2.50 bay between two deck bays, decks on every
        /// level: each level's flight lands on both decks, one side exit on each side, each drawn
        /// in place of that side's guard-rail. The top level's one side exit is on the left at 8 m
        /// and, landing on the front edge, on the right at 6 m.
        /// </summary>
        [Theory]
        [InlineData(8, 5)]
        [InlineData(6, 3)]
        public void acces_alu_4p_entre_deux_planchers_sort_des_deux_cotes(int hauteur, int piquets)
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Toujours<ENT_Hauteur_Roues>(f => Clic(f, "lb_hauteurInf_Click"));
                e.Quand<FM_Volume>(f =>
                {
                    // 4.00 m gives a 2.50 and a 1.50 bay; a second 1.50 added after them.
                    Champ<NumericUpDown>(f, "numericWidth").Value = 4;
                    Champ<NumericUpDown>(f, "numericHeight").Value = 2.5m;
                    Clic(f, "bt_start_Click");
                    Appel(f, "bt_morePanelWidth_Click", Champ<List<PictureBox>>(f, "widthPbMore").Last(), EventArgs.Empty);
                    Hauteur(f, hauteur.ToString());
                    Champ<ComboBox>(f, "cbb_NiveauPlancher").SelectedIndex = 0;
                    Champ<RadioButton>(f, "radioButtonIsEscalu4p").Checked = true;
                    InfoMaille escalier = Champ<List<List<InfoMaille>>>(f, "listInfoMaille")[0][1];
                    Appel(f, "panel_Click", escalier.controlMaille, new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0));
                    Champ<ToolStripMenuItem>(f, "escallierToolStripMenuItem").PerformClick();
                    Assert.True(escalier.isEscalier);
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_Volume>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Boites);
                var blocs = Inserts(e.Dxf(s));
                MailleVolume maille = s.structure.rows[0].mailles[1];
                var niveaux = maille.niveaux.Where(n => n.GetType() == typeof(NiveauEscalierAlu)).Cast<NiveauEscalierAlu>().ToList();
                Assert.Equal(hauteur / 2 - 2, niveaux.Count);
                Assert.All(niveaux, n => Assert.Equal(maille.X1, n.sortieGauche.PDepart.X));
                Assert.All(niveaux, n => Assert.Equal(maille.X2, n.sortieDroite.PDepart.X));
                var haut = maille.niveaux.OfType<NiveauEscalierAluHaut>().Single();
                Assert.Equal(hauteur == 8 ? maille.X1 : maille.X2, (hauteur == 8 ? haut.sortieGauche : haut.sortieDroite).PDepart.X);
                // The side exits of the levels below and the top one, each with its post.
                Assert.Equal(piquets, blocs.Count(b => b == "25piqm"));
            }
        }
        /// <summary>
        /// A beam clearance across two rows (Y) of a one-column volume, at 3.50 m: the short posts
        /// at the column's edge corners start just above that beam (2 m above the level) and are
        /// sized from its height (1 m), not from an X beam the bays do not have.
        /// </summary>
        [Fact]
        public void degagement_poutre_en_y_pose_les_poteaux_du_bord_sur_sa_poutre()
        {
            using (var e = new EditeursJeu())
            {
                var s = DegagementEnY(e, "degPoutreToolStripMenuItem");
                var blocs = Inserts(e.Dxf(s));
                var poutres = s.structure.rows.SelectMany(r => r.mailles).SelectMany(m => m.niveaux).OfType<NiveauPoutreCrab>().ToList();
                Assert.Equal(2, poutres.Count);
                var poteaux = poutres.SelectMany(n => n.listePetitsPoteauxAvantGauche.Concat(n.listePetitsPoteauxAvantDroit)
                    .Concat(n.listePetitsPoteauxArriereGauche).Concat(n.listePetitsPoteauxArriereDroit)).ToList();
                Assert.Equal(4, poteaux.Count);
                Assert.All(poteaux, p => Assert.Equal("25m100", p.blocPoteau));
                Assert.DoesNotContain("25m300", blocs);
                // A copy of the volume (a column's copy, the load calculation's) puts no deck on them.
                s.copier();
                Assert.All(poutres, n => Assert.False(n.isPlancher));
            }
        }
        /// <summary>
        /// Four columns, a Y beam clearance across the middle rows at 3 m and a higher X one across
        /// the middle columns at 3.50 m: at the level they share, those columns carry only the X
        /// beam, so the first column draws the Y beam on its right edge too (4 Y beams, 5 X beams).
        /// </summary>
        [Fact]
        public void degagement_poutre_en_y_contre_une_poutre_en_x_garde_ses_deux_poutres()
        {
            using (var e = new EditeursJeu())
            {
                var s = DegagementEnY(e, "degPoutreToolStripMenuItem", 10, 3, 3.5m);
                Assert.Equal(9, Inserts(e.Dxf(s)).Count(b => b == "25p500"));
            }
        }
        /// <summary>
        /// A row given a one-bay clearance, then made the first row by removing the row before it:
        /// its menu still opens, and its "none" item removes that clearance.
        /// </summary>
        [Fact]
        public void degagement_de_la_rangee_devenue_la_premiere_s_ouvre_et_s_enleve()
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "VOLUME"));
                e.Quand<FM_Volume>(f =>
                {
                    Champ<NumericUpDown>(f, "numericWidth").Value = 2.5m;
                    Champ<NumericUpDown>(f, "numericHeight").Value = 10;
                    Clic(f, "bt_start_Click");
                    Hauteur(f, "6");
                    var rangees = Champ<List<InfoRangee>>(f, "heightRangeeList");
                    InfoRangee rangee = rangees[1];
                    Degager(f, "heightRangeeList", "labelMailleHeight_Click", 3.5m, "deg1mailleToolStripMenuItem");
                    Appel(f, "bt_lessPanelHeight_Click", rangees[0].pbLess, EventArgs.Empty);
                    Assert.Same(rangee, rangees[0]);
                    Appel(f, "labelMailleHeight_Click", rangee.labelRangee, new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0));
                    Champ<ToolStripMenuItem>(f, "degagementToolStripMenuItem").DropDownItems.Cast<ToolStripItem>().Single().PerformClick();
                    Assert.False(rangee.isDegagement);
                    Champ<Button>(f, "bt_Annuler").PerformClick();
                });
                e.Colonne(0);
            }
        }

        /// <summary>
        /// MI steel stair 4p widened to 2.00 from its row's size menu: every flight, the short
        /// bottom ones included, is sent to Revit in the 2.00 stair family.
        /// </summary>
        [Fact]
        public void escalier_acier4p_de_2m_exporte_ses_volees_de_2m()
        {
            using (var e = new EditeursJeu("MILLS"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.escalier_acier4p_mills));
                e.Toujours<ENT_Hauteur_Roues>(f => Clic(f, "lb_hauteurInf_Click"));
                e.Quand<FM_BelrirelVolume>(f =>
                {
                    InfoRangee r = Champ<List<InfoRangee>>(f, "heightRangeeList").Single(x => x.cmDimension == 150);
                    Appel(f, "labelMailleHeight_Click", new Label { Tag = r }, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
                    Appel(f, "dimensionToolStripMenuItem_Click", Champ<ContextMenuStrip>(f, "contextMenuStripRangee").Items.Cast<ToolStripItem>().Single(i => Equals(i.Tag, 5)), EventArgs.Empty);
                    Hauteur(f, "4,5");
                    Clic(f, "bt_hauteurUp_Click");
                    DepartVert(f);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_BelrirelVolume>(e.Tableau.MaListe.MesStructures[0]);
                // At 4.30 the stair takes a 1.50 flight under a 2.00 one, both 2.00 wide.
                Assert.Equal(new[] { "esc200nvol150", "esc200nvol200" }, Inserts(e.Dxf(s)).Where(b => b.StartsWith("esc")).OrderBy(b => b));
                Assert.Equal(new[] { "ESCACHAN-ESC200VOLEE150", "ESCACHAN-ESC200VOLEE200" }, RevitBlocs(e.Entr(s)).Where(b => b.StartsWith("ESCACHAN")).OrderBy(b => b));
            }
        }
        /// <summary>
        /// A diagonal-brace clearance across two rows (Y) at 3.50 m: a copy of the volume (a
        /// column's copy, the load calculation's) puts no deck on its levels, keeps the access
        /// set on one, and the copy's deck is its own.
        /// </summary>
        [Fact]
        public void degagement_moise_diagonale_copie_garde_les_planchers()
        {
            using (var e = new EditeursJeu())
            {
                var s = DegagementEnY(e, "degMDToolStripMenuItem");
                var niveaux = s.structure.rows.SelectMany(r => r.mailles).SelectMany(m => m.niveaux).OfType<NiveauDegagementMoiseDiagCrab>().ToList();
                Assert.Equal(2, niveaux.Count);
                s.copier();
                Assert.All(niveaux, n => Assert.False(n.isPlancher));
                niveaux[0].setAcces();
                var copie = (om_Volume)s.copier();
                var copies = copie.structure.rows.SelectMany(r => r.mailles).SelectMany(m => m.niveaux).OfType<NiveauDegagementMoiseDiagCrab>().ToList();
                Assert.True(niveaux[0].isAcces);
                Assert.True(copies[0].isAcces);
                copies[0].plancher.isAcces = false;
                Assert.True(niveaux[0].isAcces);
            }
        }
    }
}
