using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Noemi;
using Noemi.Metier.Calcul;
using Noemi.Presentation;
using Noemi.Presentation.Calcul;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The user beams of the CEP calculation (FM_PoutrelleUtilisateur, FM_PoutrelleParam and the
    /// user library user_BibPoutrelle.xml), opened from FM_CalculVolume's beam button as a user of the
    /// group has it (the registered mail of the group: ToolBox.isSOLTADEXDomain).
    /// </summary>
    public class EditorsPoutrellesTests
    {
        private const string Cle = @"Software\NOEMI";

        /// <summary>Types into a TextBoxNum of a parameters control and lets its timer read it.</summary>
        private static void Saisir(object uc, string champ, string minuteur, string texte)
        {
            Champ<TextBox>(uc, champ).Text = texte;
            Clic(uc, minuteur);
        }

        /// <summary>The beam "UTIL 24" typed in FM_PoutrelleParam: its figures, then two lengths.</summary>
        private static void PoutrelleUtilisateur(FM_PoutrelleParam f)
        {
            var uc = Champ<object>(f, "uC_Poutrelle_Param1");
            foreach (var v in new[] { ("Nom", "UTIL 24"), ("Mrd", "1000"), ("Vrd", "2600"), ("Rrd", "5200"), ("E", "10000"), ("I", "8000"), ("Hauteur", "24"), ("Largeur", "8"), ("Poids", "6") })
                Champ<TextBox>(uc, "textBoxVal" + v.Item1).Text = v.Item2;
            // No length yet: refused.
            Clic(f, "bt_Valider_Click");
            Assert.Equal(DialogResult.None, f.DialogResult);
            var longueur = Champ<NumericUpDown>(f, "numericUpDownDimension");
            var nom = Champ<TextBox>(f, "textBoxNom");
            var reference = Champ<TextBox>(f, "textBoxReference");
            // A length with no name: refused; a reference the library holds: refused.
            longueur.Value = 2.9m;
            Clic(f, "bt_Ajouter_Click");
            nom.Text = "UTIL 24 2.90m";
            reference.Text = "NCGENERIQUE290";
            Clic(f, "bt_Ajouter_Click");
            Assert.Empty(Champ<DataGridView>(f, "dataGridViewDimensions").Rows);
            reference.Text = "NCUTIL290";
            Clic(f, "bt_Ajouter_Click");
            longueur.Value = 3.9m;
            nom.Text = "UTIL 24 3.90m";
            reference.Text = "NCUTIL390";
            Clic(f, "bt_Ajouter_Click");
            Assert.Equal(2, Champ<DataGridView>(f, "dataGridViewDimensions").Rows.Count);
            // An empty weight: shown, and the form stays open until it is typed.
            Champ<TextBox>(uc, "textBoxValPoids").Text = "";
            Clic(f, "bt_Valider_Click");
            Assert.Equal(DialogResult.None, f.DialogResult);
            Champ<TextBox>(uc, "textBoxValPoids").Text = "6";
            Clic(f, "bt_Valider_Click");
            Assert.Equal(DialogResult.OK, f.DialogResult);
        }

        /// <summary>The same beam as a library entry, with its lengths 2.90 and 3.90 m.</summary>
        private static TypePoutrelle Util24(string nom = "UTIL 24")
        {
            var t = new TypePoutrelle { Id = nom, Nom = nom, Mrd = 1000, Vrd = 2600, Rrd = 5200, E = 10000, I = 80000000, Hauteur = 24, Largeur = 8, Poids = 6 };
            t.Dimension = new[] { "2.9", "3.9" }.Select(l => new DimensionPoutrelle(nom + " " + l + "m", l.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator),
                "NC" + nom.Replace(" ", "") + l.Replace(".", "") + "0", (6 * double.Parse(l, System.Globalization.CultureInfo.InvariantCulture)).ToString())).ToList();
            return t;
        }

        [Fact]
        public void CEP_poutrelle_utilisateur_creee_enregistree_puis_proposee_et_calculee()
        {
            using (var e = new EditeursJeu("EE", "CALCUL"))
            using (new Registre(Cle + @"\mail"))
            {
                S_WinReg.Instance.setNoemiReg("mail", "jean.test@group.example");
                string fichier = Path.Combine(Constante.noemiAppDataPath, BibPoutrelle.nomBibPoutrelleUser);
                if (File.Exists(fichier)) File.Delete(fichier);
                (double, bool) avant = default, apres = default;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF CEP"));
                e.Quand<FM_CalculVolume>(f =>
                {
                    var p = Champ<object>(f, "uC_CEP_Param1");
                    Saisir(p, "textBoxLongueur", "timerLongueur_Tick", "6");
                    Saisir(p, "textBoxLargeur", "timerLargeur_Tick", "4,5");
                    Saisir(p, "textBoxHauteurDalle", "timerHauteur_Tick", "3");
                    Saisir(p, "textEpDalle", "timerEpDalle_Tick", "20");
                    var cep = Champ<CEP>(f, "cep");
                    avant = (cep.PP_Max.PrcMax, cep.GlobalVerif);
                    Assert.True(Champ<Button>(p, "buttonPoutrelleUtilisateur").Visible);
                    Clic(p, "buttonPoutrelleUtilisateur_Click");
                    // The new beam is offered for both beam rows; the primary one takes it.
                    var primaires = Champ<ComboBox>(p, "comboBoxPPrimaires");
                    Assert.Contains("UTIL 24", Champ<ComboBox>(p, "comboBoxPSecondaires").Items.Cast<TypePoutrelle>().Select(t => t.Nom));
                    primaires.SelectedItem = primaires.Items.Cast<TypePoutrelle>().Single(t => t.Nom == "UTIL 24");
                    apres = (cep.PP_Max.PrcMax, cep.GlobalVerif);
                    Clic(f, "bt_Valider_Click");
                });
                e.Quand<FM_PoutrelleUtilisateur>(f =>
                {
                    Clic(f, "bt_AjouterPiece_Click");
                    Assert.Equal("UTIL 24", Champ<DataGridView>(f, "dgv_Pieces").Rows.Cast<DataGridViewRow>().Single().Cells[1].Value);
                    Champ<Button>(f, "bt_Quitter").PerformClick();
                });
                e.Quand<FM_PoutrelleParam>(PoutrelleUtilisateur);
                e.SansColisage();
                e.Colonne(0);

                Assert.Equal(new[] { "Dimension poutrelle manquante: Ajouter dimension poutrelle", ": Text box nom vide", ": Référence dimension existante", ": Input string was not in a correct format." }, e.Boites);
                var s = Assert.IsType<Noemi.Metier.om_TaldaNorCalcul>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Equal("UTIL 24", s.cep.typePoutrellePrimaire.Nom);
                // The library's beam (placeholder strengths, Vrd 1100 daN) fails in shear at 101 %;
                // the user's (Vrd 2600 daN) holds the same 1111 daN at 43 %, and the whole check holds.
                Assert.Equal((1.01, false), (Math.Round(avant.Item1, 3), avant.Item2));
                Assert.Equal((0.427, true), (Math.Round(apres.Item1, 3), apres.Item2));
                Assert.Equal(new[] { "NCGENERIQUE290=16", "NCGENERIQUE390=16", "NCUTIL290=10" }, Pieces(s).Select(x => x.Key + "=" + x.Value).OrderBy(x => x));

                // Stored in the user library, and offered by the next calculation.
                BibPoutrelle bib = BibPoutrelle.lireBibPoutrelle(fichier);
                TypePoutrelle u = bib.listPoutrelle.Single();
                Assert.Equal(new[] { "UTIL 24", "1000", "80000000", "NCUTIL290=17.4", "NCUTIL390=23.4" },
                    new[] { u.Id, u.Mrd.ToString(), u.I.ToString() }.Concat(u.Dimension.Select(d => d.Reference + "=" + d.Poids.ToString(System.Globalization.CultureInfo.InvariantCulture))));
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF CEP"));
                e.Quand<FM_CalculVolume>(f =>
                {
                    var p = Champ<object>(f, "uC_CEP_Param1");
                    Assert.Contains("UTIL 24", Champ<ComboBox>(p, "comboBoxPPrimaires").Items.Cast<TypePoutrelle>().Select(t => t.Nom));
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Colonne(1);
            }
        }

        [Fact]
        public void CEP_poutrelles_utilisateur_modifiee_annulee_puis_validee_et_supprimee()
        {
            using (var e = new EditeursJeu("EE", "CALCUL"))
            using (new Registre(Cle + @"\mail"))
            {
                S_WinReg.Instance.setNoemiReg("mail", "jean.test@group.example");
                string fichier = Path.Combine(Constante.noemiAppDataPath, BibPoutrelle.nomBibPoutrelleUser);
                var bib = new BibPoutrelle();
                bib.listPoutrelle.AddRange(new[] { Util24(), Util24("UTIL 30") });
                BibPoutrelle.ecrireBibPoutrelle(fichier, bib);
                e.Reponse = DialogResult.Yes;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF CEP"));
                e.Quand<FM_CalculVolume>(f =>
                {
                    var p = Champ<object>(f, "uC_CEP_Param1");
                    var primaires = Champ<ComboBox>(p, "comboBoxPPrimaires");
                    Assert.Contains("UTIL 30", primaires.Items.Cast<TypePoutrelle>().Select(t => t.Nom));
                    Clic(p, "buttonPoutrelleUtilisateur_Click");
                    Assert.Equal(new[] { "UTIL 24" }, primaires.Items.Cast<TypePoutrelle>().Select(t => t.Nom).Where(n => n.StartsWith("UTIL")));
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Quand<FM_PoutrelleUtilisateur>(f =>
                {
                    var g = Champ<DataGridView>(f, "dgv_Pieces");
                    // A double click edits the first beam: cancelled, then validated.
                    Appel(f, "dgv_Pieces_CellDoubleClick", g, new DataGridViewCellEventArgs(1, 0));
                    g.Rows[0].Selected = true;
                    Clic(f, "bt_Modif_Click");
                    // The second one is deleted (confirmed).
                    g.ClearSelection();
                    g.Rows[1].Selected = true;
                    Clic(f, "bt_Suppr_Click");
                    Champ<Button>(f, "bt_Quitter").PerformClick();
                });
                // Cancelled: a length deleted and a strength typed, then both dropped; then validated.
                int fois = 0;
                e.Toujours<FM_PoutrelleParam>(f =>
                {
                    Champ<TextBox>(Champ<object>(f, "uC_Poutrelle_Param1"), "textBoxValVrd").Text = "900";
                    if (fois++ == 0)
                    {
                        Clic(f, "bt_Suppr_Click");
                        Assert.Single(Champ<DataGridView>(f, "dataGridViewDimensions").Rows);
                        Clic(f, "bt_Annuler_Click");
                    }
                    else
                    {
                        Assert.Equal(2, Champ<DataGridView>(f, "dataGridViewDimensions").Rows.Count);
                        Clic(f, "bt_Valider_Click");
                    }
                });
                e.Colonne(0);

                TypePoutrelle u = BibPoutrelle.lireBibPoutrelle(fichier).listPoutrelle.Single();
                Assert.Equal(new[] { "UTIL 24", "900", "2.9", "3.9" }, new[] { u.Nom, u.Vrd.ToString() }.Concat(u.Dimension.Select(d => d.Dimension.ToString(System.Globalization.CultureInfo.InvariantCulture))));
                Assert.Equal(new[] { "Suppression: Supprimer dimension", "Suppression: Supprimer piece" }, e.Boites);
                Assert.Equal(2, fois);
            }
        }

        /// <summary>
        /// The rule the verdicts rest on: a beam on three supports (two spans of 1.50 m under
        /// 1300 daN/m) takes the support moment qL²/8 = 366 daN.m, the shear 5/8 qL = 1219 daN and
        /// the middle reaction 5/4 qL = 2438 daN; it holds only where each stays within the beam
        /// type's strengths. Its stock length is the first of the type's lengths reaching the
        /// whole length plus 0.20 m.
        /// </summary>
        [Fact]
        public void Poutrelle_trois_appuis_verifiee_contre_les_resistances_de_son_type()
        {
            TypePoutrelle util = Util24();
            var p = new Poutrelle3App(1300, util, new DistanceDAppuis(new[] { 1.5, 1.5 }), 300, 0);
            p.calculer();
            Assert.Equal(new[] { 366d, 1219, 2438 }, new[] { p.Med, p.Ved, p.Red });
            Assert.True(p.Verif);
            Assert.Equal(0.469, Math.Round(p.PrcMax, 3));
            Assert.Equal("NCUTIL24390", p.DPoutrelle.Reference);
            Assert.Equal(23.4, p.poids(), 6);

            // The same beam with the shear strength of the library's placeholder (1100 daN) fails.
            util.Vrd = 1100;
            Assert.False(p.VerifVrd);
            Assert.False(p.Verif);
            Assert.Equal(1.108, Math.Round(p.PrcMax, 3));
        }

        /// <summary>
        /// Spans of 3, 1 and 1 m under 1000 daN/m would lift the second inner support: the beam
        /// rests on the other three, its right end taking 562.5 daN (1208.3 at the left); the mirror
        /// beam, lifting the first inner support, likewise.
        /// </summary>
        [Fact]
        public void Poutrelle_quatre_appuis_dont_un_appui_interieur_se_souleve()
        {
            var p = new Poutrelle4App(1000, Util24(), new DistanceDAppuis(new[] { 3, 1.0, 1 }), 300, 0);
            var m = new Poutrelle4App(1000, Util24(), new DistanceDAppuis(new[] { 1, 1.0, 3 }), 300, 0);
            p.calculer();
            m.calculer();
            Assert.Equal(new[] { 1208.3, 562.5, 562.5, 1208.3 }, new[] { p.RedLeft, p.RedRight, m.RedLeft, m.RedRight }.Select(r => Math.Round(r, 1)));
        }
    }
}
