using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Presentation;
using Noemi.Presentation.Calcul;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>The slab shoring calculations (CEP, PRE, CLA), opened from FM_ChoixMateriel behind the calculation licence.</summary>
    public class EditorsCalculTests
    {
        /// <summary>Types into a TextBoxNum of a parameters control and lets its timer read it.</summary>
        private static void Saisir(object uc, string champ, string minuteur, string texte)
        {
            Champ<TextBox>(uc, champ).Text = texte;
            Clic(uc, minuteur);
        }

        /// <summary>
        /// The swap button reads the new length with its range: a width of 0 swapped into it keeps the
        /// form refused. The 6 x 4,50 m slab is typed back afterwards.
        /// </summary>
        private static void LargeurNulleInverseeRefusee(object p)
        {
            Saisir(p, "textBoxLargeur", "timerLargeur_Tick", "0");
            Clic(p, "buttonReverseDim_Click");
            Clic(p, "timerLargeur_Tick");
            Assert.False(Champ<bool>(p, "isValid"));
            Saisir(p, "textBoxLongueur", "timerLongueur_Tick", "6");
            Saisir(p, "textBoxLargeur", "timerLargeur_Tick", "4,5");
        }

        /// <summary>
        /// The calculation libraries of the program folder (the repository's hold placeholder strengths);
        /// the calculations pick the second beam of the primary library, the first of the secondary
        /// one. The test gives its own, so that its verdicts rest on known figures: a
        /// timber beam H20 (Mrd 500 daN.m, Vrd 1100 daN, Rrd 2200 daN, E 10000 MPa, I 4610 cm4,
        /// 5.2 daN/m), a beam HT24 (Mrd 1000 daN.m, Vrd 1300 daN, Rrd 2600 daN, I 8000 cm4, 6 daN/m),
        /// then the generic one; the tower at 3000 daN.
        /// </summary>
        private static void Bibliotheques()
        {
            string calcul = Path.Combine(Noemi.Constante.CheminBase, "Calcul");
            BibPoutrelle bib = BibPoutrelle.lireBibPoutrelle(Path.Combine(calcul, "BibPoutrelle.xml"));
            TypePoutrelle h20 = bib.listPoutrelle[0].copier();
            h20.Id = "H20"; h20.Nom = "H20 TEST"; h20.Mrd = 500; h20.Vrd = 1100; h20.Rrd = 2200; h20.E = 10000; h20.I = 46100000; h20.Largeur = 8; h20.Poids = 5.2; h20.Hauteur = 20;
            TypePoutrelle ht24 = h20.copier();
            ht24.Id = "HT24"; ht24.Nom = "HT24 TEST"; ht24.Mrd = 1000; ht24.Vrd = 1300; ht24.Rrd = 2600; ht24.I = 80000000; ht24.Poids = 6; ht24.Hauteur = 24;
            bib.listPoutrelle.InsertRange(0, new[] { h20, ht24 });
            foreach (string nom in new[] { "BibPoutrelle.xml", "BibPoutrelle_prim.xml", "BibPoutrelle_sec.xml", "BibPoutrelle_CLA.xml" })
                BibPoutrelle.ecrireBibPoutrelle(Path.Combine(calcul, nom), bib);
            BibTour tours = BibTour.lireBibTour(Path.Combine(calcul, "BibTour.xml"));
            tours.listTour[0].ChargeMax = 3000; tours.listTour[0].Poids = 50;
            BibTour.ecrireBibTour(Path.Combine(calcul, "BibTour.xml"), tours);
        }

        /// <summary>Beams A and C, 3.00 m long and 0.50 m high, at 4 m; then Valider.</summary>
        internal static void DeuxPoutresA4m(FM_CalculCLA f)
        {
            var g = Champ<DataGridView>(f, "dgv_Poutres");
            foreach (int i in new[] { 0, 2 })
            {
                g.Rows[i].Cells[2].Value = 300d;
                g.Rows[i].Cells[4].Value = 50d;
            }
            Champ<TextBox>(f, "tb_AltPoutres").Text = "4";
            Clic(f, "bt_Valider_Click");
        }

        [Fact]
        public void CEP_dalle_6x4_50_a_3m()
        {
            using (var e = new EditeursJeu("EE", "CALCUL"))
            {
                Bibliotheques();
                string prix = Path.Combine(e.Dossier, "prix.xlsx");
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF CEP"));
                e.Quand<FM_CalculVolume>(f =>
                {
                    // A new calculation opens with the slab height and thickness emptied (read when
                    // their timers tick): it cannot be validated as it is.
                    var p = Champ<object>(f, "uC_CEP_Param1");
                    Clic(p, "timerHauteur_Tick");
                    Clic(p, "timerEpDalle_Tick");
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Saisir(p, "textBoxLongueur", "timerLongueur_Tick", "6");
                    Saisir(p, "textBoxLargeur", "timerLargeur_Tick", "4,5");
                    Saisir(p, "textBoxHauteurDalle", "timerHauteur_Tick", "3");
                    Saisir(p, "textEpDalle", "timerEpDalle_Tick", "20");
                    LargeurNulleInverseeRefusee(p);
                    Clic(p, "pb_infoBeton_Click");
                    f.uC_Prix_Param1.showFMPrix();
                    Clic(Champ<object>(f, "uC_Prix1"), "buttonExport_Click");
                    Clic(f, "bt_Valider_Click");
                });
                // The concrete dialog refuses a text, then takes 2400 kg/m3.
                e.Quand<FM_Beton>(f =>
                {
                    Champ<TextBox>(f, "textMasseVolBeton").Text = "beton";
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Champ<TextBox>(f, "textMasseVolBeton").Text = "2400";
                    Clic(f, "bt_Valider_Click");
                });
                // The price dialog: the material rental ratio set to 1.5.
                e.Quand<FM_Prix>(f =>
                {
                    f.prix.ratLocMat = 1.5;
                    Clic(f, "BT_Valider_Click");
                });
                e.Fichier(prix);
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_TaldaNorCalcul>(e.Tableau.MaListe.MesStructures[0]);
                var cep = s.cep;
                var blocs = Inserts(e.Dxf(s));
                // The empty parameters were refused once (the export then opens its file, which
                // has no viewer here).
                Assert.Equal("Attention: Paramètre incorrect", e.Boites[0]);
                Assert.Equal(2400, s.cep.charge.MasseVolBeton);
                Assert.Equal(1.5, s.prix.ratLocMat);
                // The verdicts: most loaded primary beam (HT24) at 85 %, secondary (H20) at 23 %,
                // tower at 68 %: all hold.
                Assert.Equal("HT24 TEST", cep.typePoutrellePrimaire.Nom);
                Assert.Equal(0.848, Math.Round(cep.PP_Max.PrcMax, 3));
                Assert.Equal(0.234, Math.Round(cep.PS_Max.PrcMax, 3));
                Assert.Equal(0.676, Math.Round(cep.tourMax.PrcRrd, 3));
                Assert.True(cep.GlobalVerif);
                // The column counts the beams by length; the plan holds 20 tower legs and the
                // Revit plan the 34 beams.
                Assert.Equal(new[] { "NCGENERIQUE180=5", "NCGENERIQUE290=17", "NCGENERIQUE390=12" }, Pieces(s).Select(x => x.Key + "=" + x.Value).OrderBy(x => x));
                Assert.Equal(20, blocs.Count(b => b.StartsWith("TOEC_Embase")));
                Assert.Equal(34, RevitBlocs(e.Entr(s)).Count(b => b == "POUTRELLE_GENERIQUE"));
                // The price export: beams counted by kind.
                using (var classeur = new ClosedXML.Excel.XLWorkbook(prix))
                {
                    var feuille = classeur.Worksheet(1);
                    Assert.Equal("24", feuille.Cell("D24").GetString());
                    Assert.Equal("10", feuille.Cell("D25").GetString());
                }

                // The rule the verdicts rest on: the same shoring under a 60 cm slab overloads its
                // primary beams, and the whole check fails.
                cep.charge.EpaisseurDalle = 60;
                cep.calculer();
                Assert.True(cep.PP_Max.PrcMax > 1);
                Assert.False(cep.PP_Max.Verif);
                Assert.False(cep.GlobalVerif);
            }
        }

        [Fact]
        public void PRE_predalles_6x4_50_a_3m()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                Bibliotheques();
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecPRE));
                e.Quand<FM_CalculPRE>(f =>
                {
                    var p = Champ<object>(f, "uC_PRE_Param1");
                    Clic(p, "timerHauteur_Tick");
                    Clic(p, "timerEpDalle_Tick");
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Saisir(p, "textBoxLongueur", "timerLongueur_Tick", "6");
                    Saisir(p, "textBoxLargeur", "timerLargeur_Tick", "4,5");
                    Saisir(p, "textBoxHauteurDalle", "timerHauteur_Tick", "3");
                    Saisir(p, "textEpDalle", "timerEpDalle_Tick", "20");
                    LargeurNulleInverseeRefusee(p);
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_TaldaNorPRE>(e.Tableau.MaListe.MesStructures[0]);
                var pre = s.pre;
                var blocs = Inserts(e.Dxf(s));
                Assert.Equal(new[] { "Attention: Paramètre incorrect" }, e.Boites);
                // On precast slabs only primary beams (HT24): 78 % at worst, towers at 63 %.
                Assert.Equal(0.785, Math.Round(pre.PP_Max.PrcMax, 3));
                Assert.Equal(0.625, Math.Round(pre.tourMax.PrcRrd, 3));
                Assert.True(pre.GlobalVerif);
                Assert.Equal(new[] { "NCGENERIQUE180=5", "NCGENERIQUE290=5" }, Pieces(s).Select(x => x.Key + "=" + x.Value).OrderBy(x => x));
                Assert.Equal(20, blocs.Count(b => b == "TOEC-base"));
                var revit = RevitBlocs(e.Entr(s));
                Assert.Equal(20, revit.Count(b => b == "TOEC-BASE"));
                Assert.Equal(10, revit.Count(b => b == "POUTRELLE_GENERIQUE"));

                // A 60 cm slab overloads the same beams.
                pre.charge.EpaisseurDalle = 60;
                pre.calculer();
                Assert.False(pre.PP_Max.Verif);
                Assert.False(pre.GlobalVerif);

                // The copy that the list makes (copy and paste, or the one put back when an edit is
                // cancelled) is checked as its source is: with its admissible deflection (L/500 here)
                // and its concrete density (2000 kg/m3), not the defaults L/300 and 2500.
                pre.flAdmUser = 500;
                pre.charge.MasseVolBeton = 2000;
                pre.calculer();
                PRE copie = Assert.IsType<om_TaldaNorPRE>(s.copier()).pre;
                copie.calculer();
                Assert.Equal(new[] { pre.PP_Max.FLA, pre.charge.q, pre.PP_Max.PrcMax }, new[] { copie.PP_Max.FLA, copie.charge.q, copie.PP_Max.PrcMax });
            }
        }

        /// <summary>A PRE or CEP loaded with no rows opens on an empty plan: a resize or a wall toggle redraws it.</summary>
        [Theory]
        [InlineData("MILLS", om_Structure.typeStructure.volumeTecPRE, "uC_PRE_Param1")]
        [InlineData("EE", om_Structure.typeStructure.volumeTecCalcul, "uC_CEP_Param1")]
        public void Calcul_sans_rangees_se_redessine(string societe, om_Structure.typeStructure type, string param)
        {
            using (var e = new EditeursJeu(societe, "CALCUL"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, type));
                e.Quand<Form>(f =>
                {
                    var p = Champ<object>(f, param);
                    Saisir(p, "textBoxHauteurDalle", "timerHauteur_Tick", "3");
                    Saisir(p, "textEpDalle", "timerEpDalle_Tick", "20");
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);
                ((om_TaldaNor)e.Tableau.MaListe.MesStructures[0]).structure.rows.Clear();
                e.Quand<Form>(f => { Clic(f, "timerResize_Tick"); Clic(f, "pictureBoxMurHaut_Click"); f.Close(); });
                e.Colonne(0);
                Assert.Empty(e.Exceptions);
            }
        }

        [Fact]
        public void CLA_deux_poutres_a_4m()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                Bibliotheques();
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecCLA));
                e.Quand<FM_CalculCLA>(f =>
                {
                    // A new calculation opens with the beams' lengths and heights to enter.
                    Clic(f, "bt_Valider_Click");
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    DeuxPoutresA4m(f);
                });
                e.SansColisage();
                e.Colonne(0);

                var s = Assert.IsType<om_TaldaNorCLA>(e.Tableau.MaListe.MesStructures[0]);
                var cla = s.cla;
                var blocs = Inserts(e.Dxf(s));
                Assert.Equal(new[] { "Attention: Paramètre incorrect" }, e.Boites);
                // Beams A and C (3.00 x 0.40 x 0.50 m: 1500 daN each) on a joist H20 over the
                // 0.80 m bay: 34 %; the towers at 16 %; forks at 3.80 m under the beams at 4 m.
                Assert.Equal(1500, cla.poutres[0].Poids);
                Assert.Equal(0.341, Math.Round(cla.PoutrelleMax.PrcMax, 3));
                Assert.Equal(0.1625, Math.Round(cla.tourMax.PrcRrd, 4));
                Assert.True(cla.GlobalVerif);
                Assert.Equal(3.8, Math.Round(cla.hauteurBD.HauteurFF, 2));
                Assert.Equal(new[] { "NCGENERIQUE130=2" }, Pieces(s).Select(x => x.Key + "=" + x.Value));
                Assert.Equal(8, blocs.Count(b => b.StartsWith("TOEC_Embase")));
                var revit = RevitBlocs(e.Entr(s));
                Assert.Equal(8, revit.Count(b => b == "TOEC-VP"));
                Assert.Equal(2, revit.Count(b => b == "POUTRELLE_GENERIQUE"));

                // A beam four times as high overloads its joist.
                cla.poutres[0].Hauteur = 200;
                cla.calculer();
                Assert.False(cla.PoutrelleMax.Verif);
                Assert.False(cla.GlobalVerif);
            }
        }

        [Fact]
        public void CLA_rouverte_puis_annulee_reste_dans_sa_colonne()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                Bibliotheques();
                foreach (int colonne in new[] { 0, 1 })
                {
                    e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecCLA));
                    e.Quand<FM_CalculCLA>(DeuxPoutresA4m);
                    if (colonne == 0) e.SansColisage();
                    e.Colonne(colonne);
                }
                var pieces = Pieces(e.Tableau.MaListe.MesStructures[1]);

                // Reopened, then cancelled: the column keeps its calculation, in its own column of the parts grid.
                e.Quand<FM_CalculCLA>(f => f.DialogResult = DialogResult.Cancel);
                e.Colonne(1);
                var s = Assert.IsType<om_TaldaNorCLA>(e.Tableau.MaListe.MesStructures[1]);
                Assert.Equal(pieces, Pieces(s));
                Assert.NotEmpty(pieces);
                Assert.Equal(1, s.indexStruct);
            }
        }
    }
}
