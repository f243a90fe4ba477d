using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using Noemi;
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Presentation;
using Noemi.Presentation.Calcul;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The calculation notes (.docx). The note writers (NoteCalculCEP, NoteCalculPRE,
    /// NoteCalculCLA, NoteCalculAlsazo) hold the WPF beam drawing (FM_DessinPoutrelle) or the WPF
    /// Alsazo controller in their fields, so Mono cannot load them, nor the buttons that make them:
    /// their bookmark values are followed through the code. What runs here is the part that fills
    /// the template: GNoteCalculDocx on the template at the path the writer builds
    /// (Constante.CheminBase + PATH_NdC_*), given bookmarks under the writer's names from the
    /// structure its editor made.
    /// </summary>
    public class NoteCalculTests
    {
        private static readonly System.Resources.ResourceManager Textes = MesTraductions.ResourceManager;

        /// <summary>
        /// Writes the note from its template as the writer has GNoteCalculDocx write it, then reads
        /// each bookmark's paragraph back: its text and the colour of its value.
        /// </summary>
        private static Dictionary<string, string[]> Note(string cleModele, string fichier, Action<GNoteCalculDocx> signets)
        {
            var g = new GNoteCalculDocx();
            signets(g);
            g.creationNoteCalcul(Constante.CheminBase + Textes.GetString(cleModele), fichier);
            using (var doc = WordprocessingDocument.Open(fichier, false))
                return doc.MainDocumentPart.Document.Descendants<BookmarkStart>().ToDictionary(b => b.Name.Value,
                    b => new[] { b.Parent.InnerText, b.Parent.Descendants<Color>().LastOrDefault()?.Val?.Value });
        }

        /// <summary>A verdict as NoteCalculBase.ecrireSignetVerif writes it.</summary>
        private static void Verdict(GNoteCalculDocx g, string signet, bool ok)
        {
            g.AddSignetVerif(signet, ok ? NoteCalculBase.STR_VERIF_OK : NoteCalculBase.STR_VERIF_KO, ok);
        }

        /// <summary>A slab of 6 x 4.50 m, 20 cm thick, at 3 m, typed in a CEP or PRE parameters control.</summary>
        private static void Dalle(object p)
        {
            foreach (var c in new[] { new[] { "textBoxLongueur", "timerLongueur_Tick", "6" }, new[] { "textBoxLargeur", "timerLargeur_Tick", "4,5" },
                new[] { "textBoxHauteurDalle", "timerHauteur_Tick", "3" }, new[] { "textEpDalle", "timerEpDalle_Tick", "20" } })
            {
                Champ<TextBox>(p, c[0]).Text = c[2];
                Clic(p, c[1]);
            }
        }

        [Fact]
        public void note_CEP_porte_la_dalle_et_ses_verdicts()
        {
            using (var e = new EditeursJeu("EE", "CALCUL"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF CEP"));
                e.Quand<FM_CalculVolume>(f => { Dalle(Champ<object>(f, "uC_CEP_Param1")); Clic(f, "bt_Valider_Click"); });
                e.SansColisage();
                e.Colonne(0);
                var l = e.Tableau.MaListe;
                CEP cep = Assert.IsType<om_TaldaNorCalcul>(l.MesStructures[0]).cep;
                var note = Note("PATH_NdC_CEP", Path.Combine(e.Dossier, "NC.docx"), g =>
                {
                    g.AddSignet("NumNC1", "NC" + l.ref_plan);
                    g.AddSignet("Longueur", cep.StrWidth);
                    g.AddSignet("Largeur", cep.StrHeight);
                    g.AddSignet("Epaisseur", cep.charge.StrEpaisseurDalle);
                    g.AddSignet("TypePP1", cep.typePoutrellePrimaire.Nom);
                    g.AddSignet("MedPP", cep.PP_Max.StrMed);
                    Verdict(g, "VerifMedPP", cep.PP_Max.VerifMrd);
                    Verdict(g, "VerifPed", cep.tourMax.VerifRrd);
                    Verdict(g, "VerifGlobal", cep.GlobalVerif);
                });
                Assert.Equal(new[] { cep.StrWidth, null }, note["Longueur"]);
                Assert.Equal(cep.StrHeight, note["Largeur"][0]);
                Assert.StartsWith("4", cep.StrHeight);
                Assert.Equal(cep.charge.StrEpaisseurDalle, note["Epaisseur"][0]);
                Assert.Equal(cep.PP_Max.StrMed, note["MedPP"][0]);
                // Each verdict in green when it holds, red when not.
                foreach (var v in new[] { Tuple.Create("VerifMedPP", cep.PP_Max.VerifMrd), Tuple.Create("VerifPed", cep.tourMax.VerifRrd), Tuple.Create("VerifGlobal", cep.GlobalVerif) })
                    Assert.Equal(v.Item2 ? new[] { "< 100 % : OK", "008000" } : new[] { "> 100 % : X", "FF0000" }, note[v.Item1]);
                // The template holds every bookmark the writer fills, the beam pictures' too (empty here).
                Assert.Equal("", note["DessinPoutrellePrimaire"][0]);
                Assert.Equal(96, note.Count);
            }
        }

        [Fact]
        public void note_PRE_dit_quelle_piece_ne_tient_pas()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecPRE));
                e.Quand<FM_CalculPRE>(f => { Dalle(Champ<object>(f, "uC_PRE_Param1")); Clic(f, "bt_Valider_Click"); });
                e.SansColisage();
                e.Colonne(0);
                PRE pre = Assert.IsType<om_TaldaNorPRE>(e.Tableau.MaListe.MesStructures[0]).pre;
                // A 60 cm slab overloads the primary beams: the note's conclusion names them, in red.
                pre.charge.EpaisseurDalle = 60;
                pre.calculer();
                Assert.False(pre.PP_Max.Verif);
                var note = Note("PATH_NdC_PRE", Path.Combine(e.Dossier, "NC.docx"), g =>
                {
                    g.AddSignet("Epaisseur", pre.charge.StrEpaisseurDalle);
                    g.AddSignet("PrCGlobal", pre.GlobalStrPrcMax);
                    Verdict(g, "VerifGlobal", pre.GlobalVerif);
                    g.AddSignetVerif("Conclusion", string.Format(Textes.GetString("SF_ConclusionNdC_KO"), Textes.GetString("ConclusionNdC_PP")), false);
                });
                Assert.Equal(pre.charge.StrEpaisseurDalle, note["Epaisseur"][0]);
                Assert.Equal(pre.GlobalStrPrcMax, note["PrCGlobal"][0]);
                Assert.Equal(new[] { "> 100 % : X", "FF0000" }, note["VerifGlobal"]);
                Assert.Equal(new[] { "La structure n'est pas vérifiée : Conclusion nd c PP", "FF0000" }, note["Conclusion"]);
                Assert.Equal(57, note.Count);
            }
        }

        [Fact]
        public void note_CLA_remplit_les_poutres_presentes()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecCLA));
                e.Quand<FM_CalculCLA>(EditorsCalculTests.DeuxPoutresA4m);
                e.SansColisage();
                e.Colonne(0);
                CLA cla = Assert.IsType<om_TaldaNorCLA>(e.Tableau.MaListe.MesStructures[0]).cla;
                // Beams A and C: the writer fills the bookmarks of the beams present only.
                Assert.Null(cla.listPoutrelle[1]);
                var note = Note("PATH_NdC_CLA", Path.Combine(e.Dossier, "NC.docx"), g =>
                {
                    g.AddSignet("HauteurSousPoutres", cla.hauteurAC.StrHauteurPoutres);
                    foreach (var p in new[] { Tuple.Create("A", cla.listPoutrelle[0]), Tuple.Create("C", cla.listPoutrelle[2]) })
                    {
                        g.AddSignet("MedP" + p.Item1, p.Item2.StrMed);
                        Verdict(g, "VerifMedP" + p.Item1, p.Item2.VerifMrd);
                    }
                    Verdict(g, "VerifPed", cla.tourMax.VerifRrd);
                });
                Assert.Equal(cla.hauteurAC.StrHauteurPoutres, note["HauteurSousPoutres"][0]);
                Assert.Equal(cla.listPoutrelle[2].StrMed, note["MedPC"][0]);
                Assert.Equal(cla.listPoutrelle[0].VerifMrd ? "008000" : "FF0000", note["VerifMedPA"][1]);
                Assert.Equal("", note["MedPB"][0]);
                Assert.Equal(new[] { "< 100 % : OK", "008000" }, note["VerifPed"]);
                // The beams' tables go under TableauxPoutres with the template's heading style Titre2.
                using (var doc = WordprocessingDocument.Open(Path.Combine(e.Dossier, "NC.docx"), false))
                    Assert.Contains(doc.MainDocumentPart.StyleDefinitionsPart.Styles.Elements<Style>(), s => s.StyleId == "Titre2");
                Assert.True(note.ContainsKey("TableauxPoutres"));
                Assert.Equal(108, note.Count);
            }
        }

        /// <summary>
        /// A picture taller than wide (the top view of the Alsazo note, 600 x 800 px) is drawn
        /// at the note's full height, its width in proportion: 3 126 000 x 4 168 000 EMU.
        /// </summary>
        [Fact]
        public void note_image_plus_haute_que_large_garde_ses_proportions()
        {
            string fichier = Path.Combine(Path.GetTempPath(), "NC-image-" + Guid.NewGuid().ToString("N") + ".docx");
            Constante.initConstante(Editors.Dossier, "EE");
            var g = new GNoteCalculDocx();
            g.AddSignetBitmap("VueDuDessus", new ImageParam { Name = "VueDuDessus", bitmap = new System.Drawing.Bitmap(600, 800), Width = 600, Height = 800 });
            using (new Modales())
                g.creationNoteCalcul(Constante.CheminBase + Textes.GetString("PATH_NdC_Alsazo"), fichier);
            using (var doc = WordprocessingDocument.Open(fichier, false))
            {
                var taille = doc.MainDocumentPart.Document.Descendants<DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent>().Single();
                Assert.Equal(new long[] { 3126000, 4168000 }, new[] { taille.Cx.Value, taille.Cy.Value });
            }
            File.Delete(fichier);
        }

        [Fact]
        public void note_Alsazo_porte_le_vent_et_les_elements_specifiques()
        {
            string fichier = Path.Combine(Path.GetTempPath(), "NC-alsazo-" + Guid.NewGuid().ToString("N") + ".docx");
            using (FM_Tableau t = Editors.Tableau())
            using (new Modales())
            {
                var s = new om_AlsazoV2(1, Editors.Catalogue(t), t.MaListe.MonDecompte);
                om_CalculVent v = s.calculVent;
                v.toutCalculer();
                // The default structure has neither console nor crossing: no specific element.
                Assert.False(s.containConsoleAll() || s.containFranchissement());
                var note = Note("PATH_NdC_Alsazo", fichier, g =>
                {
                    g.AddSignet("longueurTotale", s.structure.getLongueurStructure().ToString());
                    g.AddSignet("kr", Math.Round(v.kr, 2).ToString());
                    g.AddSignet("SurfanceInfluenceMax", Math.Round(v.surfaceInfluence, 2).ToString());
                    g.AddSignetListeTab("verifElementSpecifique", new List<Table>());
                });
                Assert.Equal("12,5", note["longueurTotale"][0]);
                Assert.Equal("0,19", note["kr"][0]);
                Assert.Equal("20", note["SurfanceInfluenceMax"][0]);
                Assert.Equal(Textes.GetString("AucunElemSpecifique"), note["verifElementSpecifique"][0]);
                Assert.Equal(101, note.Count);
                File.Delete(fichier);
            }
        }
    }
}
