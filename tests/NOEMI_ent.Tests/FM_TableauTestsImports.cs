/*
 * Drives the main table window through the TableauJeu fixture to check file merging, the CAD count
 * and sync imports, the release-notes viewer, the beam-length export and the Revit paths when
 * Revit is absent. Each test builds its own fixture in a using block and works on files under a
 * folder from Dir, and the two CAD tests share the Dec document as input. Dialog answers are
 * chained with Puis before the Clic or Job that opens the dialogs. The assertions then read the
 * list's columns, form fields and the message texts collected in Boites.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Noemi;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Several files opened (merged), the plug-in install, the release notes, the beam lengths in the
    /// observations, the CAD count and sync imports and the Revit export.
    /// </summary>
    public class FM_TableauTestsImports
    {
        /// <summary>
        /// Count document read by both CAD tests: client and site attributes, Phase 1 with 8 of
        /// 023641-4 and 3 of 023705-7, and Phase 2 with 5 of 023699-2. The sync test rewrites the 8
        /// to check an update, so that quantity text must stay unique in the document.
        /// </summary>
        private const string Dec = @"<?xml version=""1.0"" encoding=""utf-8""?>
<dec>
  <attributs><client>Client CAD</client><chantier>Chantier CAD</chantier><plan>P-12</plan></attributs>
  <phases>
    <phase id=""Phase 1""><pieces>
      <piece><code>023641-4</code><designation>Anneau</designation><quantite>8</quantite><poids>1.5</poids></piece>
      <piece><code>023705-7</code><designation>GC</designation><quantite>3</quantite><poids>2</poids></piece>
    </pieces></phase>
    <phase id=""Phase 2""><pieces>
      <piece><code>023699-2</code><designation>GC 1.30</designation><quantite>5</quantite><poids>2</poids></piece>
    </pieces></phase>
  </phases>
</dec>";

        [Fact]
        public void OuvrirPlusieursFichiersLesFusionne()
        {
            // Three fixtures in turn: the first two write a.ent and b.ent, and the third opens
            // both. Each file is therefore saved, and its fixture disposed, before the merge reads
            // it.
            string d = Dir("fusion");
            string a = Path.Combine(d, "a.ent"), b = Path.Combine(d, "b.ent");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.F.sauve(a);
            }
            using (var j = new TableauJeu())
            {
                // b.ent differs by holding 9 of 023705-7 in column 0, which lets its column be
                // told apart from a.ent's 7 after the merge.
                Quantite(j.F, 0, "023705-7", 9);
                j.F.sauve(b);
            }
            using (var j = new TableauJeu())
            {
                // Both paths are given to the open dialog in a single answer, as a multiple
                // selection.
                j.Puis(Fichier(a, b)).Clic("menu_ouvrir_Click");
                var l = j.F.MaListe.MesStructures;
                // The base file's columns, then the other file's filled one before the last.
                Assert.Equal(4, l.Count);
                // 12 and 7 come from a.ent's columns, and 9 comes from b.ent's column, placed
                // after them.
                Assert.Equal(12, Nb(l[0], "023641-4"));
                Assert.Equal(7, Nb(l[1], "023705-7"));
                Assert.Equal(9, Nb(l[2], "023705-7"));
                // Indexes must run from 0 to 3 in list order, so merged columns are renumbered by
                // position rather than keeping their index from their own file.
                Assert.Equal(Enumerable.Range(0, 4), l.Select(s => s.indexStruct));
            }
        }

        [Fact]
        public void ImporterUnDecompteCAD()
        {
            string f = Path.Combine(Dir("decompte-cad"), "noemi_dec.xml");
            File.WriteAllText(f, Dec);
            using (var j = new TableauJeu())
            {
                // On an empty list, the client field comes from attributs, each phase becomes a
                // column whose comment is its id, and an empty column is left last.
                j.Job(() => j.F.ChargerScaffCadDec(f));
                var l = j.F.MaListe;
                Assert.Equal("Client CAD", Champ<TextBox>(j.F, "tb_client").Text);
                Assert.Equal("Phase 1", l.MesStructures[0].Commentaire);
                Assert.Equal(8, Nb(l.MesStructures[0], "023641-4"));
                Assert.Equal(5, Nb(l.MesStructures[1], "023699-2"));
                Assert.True(l.MesStructures.Last().ListeVide);

                // With columns already there, FM_PhaseDec asks where the count goes.
                int n = l.MesStructures.Count;
                // FM_PhaseDec's buttons are matched by an int Tag equal to a column index;
                // clicking the one for n - 1, the empty last column, sends Phase 1 there.
                j.Puis(j.Apres<FM_PhaseDec>(p => Tous(p).OfType<Button>().Single(b => b.Tag is int && (int)b.Tag == n - 1).PerformClick()));
                j.Job(() => j.F.ChargerScaffCadDec(f));
                Assert.Equal("Phase 1", j.F.MaListe.MesStructures[n - 1].Commentaire);
                Assert.Equal(8, Nb(j.F.MaListe.MesStructures[n - 1], "023641-4"));
                // Column 0 still holds its 8 from the first import, so this import fills the
                // chosen column instead of overwriting the existing ones.
                Assert.Equal(8, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
            }
        }

        [Fact]
        public void SynchroniserAvecLaCAO()
        {
            string f = Path.Combine(Dir("m27s"), "noemi_sync.xml");
            File.WriteAllText(f, Dec);
            using (var j = new TableauJeu())
            {
                // Sync columns are om_Sync structures, one per phase, named after the phase ids in
                // document order.
                j.Job(() => j.F.ChargerScaffCadSync(f));
                var phases = j.F.MaListe.MesStructures.OfType<om_Sync>().ToList();
                Assert.Equal(new[] { "Phase 1", "Phase 2" }, phases.Select(p => p.NomPhase));
                Assert.Equal(8, Nb(phases[0], "023641-4"));
                // A second sync with a changed count updates the same phase column.
                File.WriteAllText(f, Dec.Replace("<quantite>8</quantite>", "<quantite>11</quantite>"));
                j.Job(() => j.F.ChargerScaffCadSync(f));
                phases = j.F.MaListe.MesStructures.OfType<om_Sync>().ToList();
                // Still two om_Sync columns after the resync, now with 11 in Phase 1: an existing
                // phase is updated in place rather than added again.
                Assert.Equal(2, phases.Count);
                Assert.Equal(11, Nb(phases[0], "023641-4"));
            }
        }

        [Fact]
        public void NotesDeVersionDansLeVisualiseur()
        {
            using (var j = new TableauJeu())
            {
                // The menu opens a PDF viewer; Single fails if none or more than one is open, and
                // the loaded document must have one page.
                j.Clic("noteDeVersionToolStripMenuItem_Click");
                var vue = Application.OpenForms.OfType<FM_PdfViewer>().Single();
                Assert.Equal(1, Champ<PdfiumViewer.PdfDocument>(vue, "pdfDoc").PageCount);
                vue.Close();
                // Closing the viewer leaves the main window shown.
                Assert.True(j.F.Visible);
            }
        }

        [Fact]
        public void LongueursDePoutrellesEnObservationsEtEnExcel()
        {
            string xlsx = Path.Combine(Dir("longueurs-poutrelles"), "poutrelles.xlsx");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                // Chained answers: export clicked in FM_Informations, the save dialog given the
                // xlsx path, then the observations button clicked and the window closed with OK.
                j.Puis(j.Apres<FM_Informations>(f => Appel(f, "buttonExport_Click", null, EventArgs.Empty)))
                 .Puis(Fichier(xlsx))
                 .Puis(j.Apres<FM_Informations>(f => { Appel(f, "buttonObservation_Click", null, EventArgs.Empty); f.DialogResult = DialogResult.OK; }))
                 .Clic("longueurPoutrelles_Click");
                // Both outputs are checked: the observations text and a cell of the first
                // worksheet containing M20.
                Assert.Contains("Longueur des poutrelles", Champ<TextBox>(j.F, "tb_Observations").Text);
                using (var wb = new ClosedXML.Excel.XLWorkbook(xlsx))
                    Assert.Contains(wb.Worksheets.First().CellsUsed(), c => c.GetString().Contains("M20"));
            }
        }

        [Fact]
        public void SansRevitRienNEstInstalleNiExporte()
        {
            using (var j = new TableauJeu())
            {
                // With the VOLUME licence, the Revit install button of FM_ParamPluginCAD shows a
                // box saying Revit is not installed.
                j.Licence("VOLUME");
                j.Puis(j.Apres<FM_ParamPluginCAD>(f => { Appel(f, "BT_installRVT_Click", null, EventArgs.Empty); f.Close(); }))
                 .Clic("installerACADToolStripMenuItem_Click");
                Assert.Contains(j.Boites, b => b.Contains("Revit n'est pas installé"));

                j.DeuxColonnes();
                // Boxes are cleared so the later check sees only the export's messages.
                j.Boites.Clear();
                // Path where a Revit export would be written, with backslashes turned into forward
                // slashes. Any leftover file is deleted first, so the absence check reflects this
                // export only.
                string entr = (Constante.tempPath + "\\PlanNoemiRevit" + Constante.societe_extension_exportRevit).Replace('\\', '/');
                if (File.Exists(entr)) File.Delete(entr);
                j.Colonne(0, "exportPlanNOEMIRevitToolStripMenuItem_Click");
                Assert.False(File.Exists(entr));
                // The expected text is read from the application's own translation resources, so
                // the check follows the current language.
                Assert.Contains(j.Boites, b => b.Contains(new System.Resources.ResourceManager("Noemi.MesTraductions", typeof(FM_Tableau).Assembly).GetString("install_revit")));
            }
        }
    }
}
