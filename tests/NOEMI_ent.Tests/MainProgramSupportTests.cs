/*
 * Checks the lower layers the jobs use, each test on its own. A DXF plan is written, read back
 * pair by pair, and its sections, blocks and inserts are checked. Other tests load the parts
 * catalogue and count a part, run the first-start date check against the registry, and load a CAD
 * count file into a shown FM_Tableau. The constructor sets the "EE" paths and starts a 100 ms
 * WinForms timer that records and closes with No every visible modal form. Each test then asserts
 * on boites, so an unexpected dialog fails it; Dispose stops the timer.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Noemi;
using Noemi.Activation;
using Noemi.DXF;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// What the main program's jobs rest on (classes and data files that were missing):
    /// the DXF writer's blocks in a plan, the parts database, the activation without its keys,
    /// the CAD count read through XmlFilterStreamReader. Modal windows are answered "No" and kept.
    /// </summary>
    public class MainProgramSupportTests : IDisposable
    {
        private static readonly string Dossier = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
        private readonly List<string> boites = new List<string>();
        /// <summary>
        /// A WinForms timer ticks on the message loop, so the handler runs only while a modal loop
        /// or Application.DoEvents pumps messages.
        /// </summary>
        private readonly Timer timer = new Timer { Interval = 100 };

        public MainProgramSupportTests()
        {
            // Paths are set before the folders the writer and reader use are created.
            Constante.initConstante(Dossier, "EE");
            Directory.CreateDirectory(Constante.noemiAppDataPath);
            Directory.CreateDirectory(Constante.tempPath);
            timer.Tick += (s, e) =>
            {
                // A snapshot is taken with ToList because closing a form changes
                // Application.OpenForms while it is being enumerated.
                foreach (Form d in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.Modal).ToList())
                {
                    // Each entry is the form's type name, its title and, when the form has a
                    // private msgbox_text field, that text. A missing field gives null, which
                    // concatenates as empty, and the type name stays first for Split(':').
                    boites.Add(d.GetType().Name + ": " + d.Text + ": " + d.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(d));
                    // Setting No and closing ends the dialog's ShowDialog with No.
                    d.DialogResult = DialogResult.No;
                    d.Close();
                }
            };
            timer.Start();
        }

        public void Dispose()
        {
            // The timer is stopped before disposal so no tick runs after the test.
            timer.Stop();
            timer.Dispose();
        }

        [Fact]
        public void LePlanDxf_BlocsDeBibliothequeEtBlocsDessinesSontInseresEnDxfValide()
        {
            // A structure with empty part collections needs only the writer, not the catalogue.
            var s = new om_Structure(0, new CollectionPiece(), new CollectionPiece());
            s.CreerDocumentDxf();
            // A part's block from bibli_dxf, and a dimension block drawn in code as the editors draw theirs.
            Assert.True(s.ecrireDxf.CopierFichier("ti100", false));
            // A block built in code from a line and a solid, added next to the library block, so
            // both kinds of definition are written.
            var cote = new Block("CotationBas_1");
            cote.AddElement(new Line("1Cotation", 0f, -0.1f, 2.5f, -0.1f));
            cote.AddElement(new Solid(0.15f, 0.04f, 0.15f, -0.04f, 0f, 0f));
            ((Blocks)typeof(Document).GetField("blocks", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(s.ecrireDxf.documentDxf)).addBlock(cote);
            s.ecrireDxf.AddEntity(new Insert("ti100", 0f, 0f, 0f));
            s.ecrireDxf.AddEntity(new Insert("CotationBas_1", 0f, 0f, 2f));
            s.InitCartouche("P1", "01/02/2026", "Client", "Chantier");
            string fichier = Path.Combine(Constante.tempPath, "support-plan.dxf");
            s.EcrireFichierDxf(fichier);

            // Read back: code/value pairs, sections closed, each block closed, each insert of a defined block.
            string[] l = File.ReadAllText(fichier).Replace("\r", "").TrimEnd('\n').Split('\n');
            // Every DXF line belongs to a code/value pair, so an odd count after dropping the
            // final newline means a line was lost or added.
            Assert.True(l.Length % 2 == 0, "lignes: " + l.Length);
            // int.Parse throws on a code that is not an integer, which fails the test.
            var paires = Enumerable.Range(0, l.Length / 2).Select(i => new { Code = int.Parse(l[2 * i].Trim()), Valeur = l[2 * i + 1].Trim() }).ToList();
            // Codes 10 to 59 hold coordinates and real values in DXF, so a decimal comma from a
            // French culture would fail this invariant parse.
            foreach (var p in paires.Where(p => p.Code >= 10 && p.Code < 60))
                Assert.True(double.TryParse(p.Valeur, NumberStyles.Float, CultureInfo.InvariantCulture, out _), p.Code + " " + p.Valeur);
            Assert.Equal("EOF", paires.Last().Valeur);
            var handles = paires.Where(p => p.Code == 5).Select(p => p.Valeur).ToList();
            // Handles (code 5) must be unique across the file.
            Assert.Equal(handles.Count, handles.Distinct().Count());
            var sections = new List<string>();
            var blocs = new List<string>();
            var inserts = new List<string>();
            string section = null, entite = null;
            bool dansBloc = false;
            // The loop stops one pair early so paires[i + 1], the section name after SECTION,
            // always exists.
            for (int i = 0; i < paires.Count - 1; i++)
            {
                var p = paires[i];
                // Code 0 starts an entity. Sections may not nest, a block must close before
                // ENDSEC, and blocks may not nest.
                if (p.Code == 0)
                {
                    entite = p.Valeur;
                    if (p.Valeur == "SECTION") { Assert.Null(section); section = paires[i + 1].Valeur; sections.Add(section); }
                    else if (p.Valeur == "ENDSEC") { Assert.False(dansBloc); section = null; }
                    else if (p.Valeur == "BLOCK") { Assert.False(dansBloc); dansBloc = true; }
                    else if (p.Valeur == "ENDBLK") { Assert.True(dansBloc); dansBloc = false; }
                    continue;
                }
                // A code 2 counts only in a BLOCK inside BLOCKS (a definition) or an INSERT inside
                // ENTITIES (a use). The SECTION's own name pair is not counted, and names are
                // upper-cased for a case-free match.
                if (p.Code == 2 && entite == "BLOCK" && section == "BLOCKS") blocs.Add(p.Valeur.ToUpper());
                if (p.Code == 2 && entite == "INSERT" && section == "ENTITIES") inserts.Add(p.Valeur.ToUpper());
            }
            Assert.Null(section);
            // Filtering the standard order by the sections found makes duplicates, unknown names
            // or a changed order fail, while a section may be left out.
            Assert.Equal(new[] { "HEADER", "CLASSES", "TABLES", "BLOCKS", "ENTITIES", "OBJECTS" }.Where(sections.Contains), sections);
            Assert.Contains("TI100", blocs);
            Assert.Contains("COTATIONBAS_1", blocs);
            Assert.Contains("TI100", inserts);
            Assert.Contains("COTATIONBAS_1", inserts);
            Assert.All(inserts, b => Assert.Contains(b, blocs));
            Assert.Empty(boites);
        }

        /// <summary>
        /// A nested library block (ti100, whose main block carries its part's code) loaded as the
        /// program loads it: one block record in the plan, and its part registered in the structure.
        /// </summary>
        [Fact]
        public void LePlanDxf_BlocImbriqueAUnSeulEnregistrementEtSaPieceEstComptee()
        {
            // Loading the catalogue lets the part code carried by the nested block be resolved
            // into a counter.
            var s = new om_Structure(0, bd_Pieces.ChargerPiecePiece(Constante.CheminBase + "\\base_piece.xml"), new CollectionPiece());
            s.CreerDocumentDxf();
            Assert.True(s.ecrireDxf.CopierFichier("ti100"));
            s.ecrireDxf.AddEntity(new Insert("ti100", 0f, 0f, 0f));
            s.InitCartouche("P1", "01/02/2026", "Client", "Chantier");
            string fichier = Path.Combine(Constante.tempPath, "support-plan-imbrique.dxf");
            s.EcrireFichierDxf(fichier);

            string[] l = File.ReadAllText(fichier).Replace("\r", "").Split('\n');
            // Counts AcDbBlockTableRecord followed by code 2 and TI100, so the nested block must
            // give exactly one record; the range ends two lines early to keep l[i + 2] in bounds.
            Assert.Equal(1, Enumerable.Range(0, l.Length - 2).Count(i => l[i] == "AcDbBlockTableRecord" && l[i + 1] == "2" && l[i + 2].ToUpper() == "TI100"));
            Assert.Contains(s.mesCompteursPiece, c => c.piece.Reference == "381311-0");
            Assert.Empty(boites);
        }

        [Fact]
        public void LaBaseDesPieces_LuParLeChargeurDuProgramme_DonneLaPieceQueCompteLeVolume()
        {
            // The catalogue FM_Tableau loads for the parts list (maj_listes_pieces, French base).
            CollectionPiece catalogue = bd_Pieces.ChargerPiecePiece(Constante.CheminBase + "\\base_piece.xml");
            int nb = catalogue.Count;
            Assert.True(nb > 100, "pièces: " + nb);
            // om_StructureVolume counts its 1.30 m assembly guard rails under this reference.
            var s = new om_Structure(0, catalogue, new CollectionPiece());
            // Adding a counter by reference must not add anything to the catalogue, as the count
            // check that follows shows.
            s.addPieceCompteurs("023699-2", "GC de montage de 1.30 m", 3);
            Assert.Equal(nb, catalogue.Count);
            Assert.Equal("GC de montage de 1.30 m", catalogue.Trouver("023699-2").Designation);
            // Exactly one counter is non-zero, and it holds the 3 added.
            Assert.Equal(3, s.mesCompteursPiece.Single(c => c.nombre != 0).nombre);
        }

        [Fact]
        public void SansLaCleDuProgramme_LaDateDuPremierDemarrageEstRefuseeAuSuivant()
        {
            S_WinReg reg = S_WinReg.Instance;
            // The stored value is put back in finally, with empty when none was stored.
            string avant = reg.getNoemiReg("dateVerif");
            try
            {
                // First start: no date stored, the date is taken as valid and stored.
                reg.setNoemiReg("dateVerif", "");
                var premier = new DateVerif();
                premier.VerifDate();
                Assert.True(premier.dateIsValid);
                Assert.False(string.IsNullOrEmpty(reg.getNoemiReg("dateVerif")));
                Assert.Empty(boites);
                // Next start: the stored date cannot be read back without the key: refused, error shown.
                var suivant = new DateVerif();
                suivant.VerifDate();
                Assert.False(suivant.dateIsValid);
                // The refusal's error box only appears once messages are pumped, so the timer can
                // record it.
                Application.DoEvents();
                Assert.Single(boites);
            }
            finally
            {
                reg.setNoemiReg("dateVerif", avant ?? "");
            }
        }

        [Fact]
        public void LeDecompteDeLaCao_AvecDesCaracteresDeControle_RemplitLaColonne()
        {
            // Version, activation, culture, decimal separator and logo are set up before the
            // window is built.
            Constante.noemiVersion = new NoemiVersion();
            var activ = new ActivationChecking();
            new Culture().initCulture(activ.isBR());
            ToolBox.initDecimalSeparator();
            new Logo().initLogo(activ.isLogo());
            var f = new FM_Tableau(activ, new StatEE(), new Update());
            try
            {
                // Showing and pumping lets the timer answer any startup dialogs; clearing
                // afterwards keeps only the dialogs from the load.
                f.Show();
                Application.DoEvents();
                boites.Clear();
                // The count the CAD add-in hands over ("dec FILE"), with characters XML 1.0 forbids.
                string dec = Path.Combine(Constante.tempPath, "support-noemi_dec.xml");
                File.WriteAllText(dec, "<?xml version=\"1.0\"?><dec><phases><phase id=\"Phase 1\"><pieces><piece><code>023699-2</code>"
                    + "<designation>GC\u0001de montage</designation><quantite>4</quantite><poids>0</poids><type>p</type></piece></pieces>"
                    + "<color>1</color></phase></phases><attributs><client>Client</client><chantier>Quai\u000Bnord</chantier><plan>P1</plan></attributs></dec>", Encoding.Default);
                f.ChargerScaffCadDec(dec);
                Application.DoEvents();
                // The packing question that follows a new column (answered "No"), and no error.
                Assert.Equal(new[] { "FM_DemandeColisage" }, boites.Select(b => b.Split(':')[0]));
                // The control character in the site name comes back as a space.
                Assert.Equal("Quai nord", f.MaListe.nom_chantier);
                om_Structure s = f.MaListe.MesStructures[0];
                Assert.Equal("Phase 1", s.Commentaire);
                Assert.Equal(4, s.mesCompteursPiece.Single(c => c.nombre != 0 && c.piece.Reference == "023699-2").nombre);
            }
            finally
            {
                ((Timer)typeof(FM_Tableau).GetField("timerBugDataSourceDgv", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(f))?.Stop();
                f.isSave = true;
                f.Dispose();
            }
        }
    }
}
