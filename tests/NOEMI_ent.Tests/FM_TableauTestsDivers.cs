/*
 * Exercises miscellaneous menu actions of the main window through the TableauJeu harness. Menu
 * handlers are invoked by name, and the dialogs they open are answered by handlers queued
 * beforehand with Puis. Document opening is observed by putting a fake xdg-open script first on
 * PATH, which appends each path it receives to a list file, and Ouvert polls that file. Registry
 * keys, the local service double, the counter read before and after quitting, and a loopback
 * listener acting as proxy make each effect visible. The proxy test restores
 * WebRequest.DefaultWebProxy and stops its listener in a finally block.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Noemi;
using Noemi.Activation;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The notices and the order form (documents through the system's opener), the quit (stats and temp
    /// files), the viewer's print, the Excel import in header mode, the proxy settings.
    /// </summary>
    public class FM_TableauTestsDivers
    {
        /// <summary>
        /// With AutoInstall off, creating the first control on the test thread leaves the thread's
        /// current SynchronizationContext in place instead of replacing it with a Windows Forms
        /// one.
        /// </summary>
        public FM_TableauTestsDivers()
        {
            // The service calls below are synchronous on the forms' thread: see StartupTests' constructor.
            WindowsFormsSynchronizationContext.AutoInstall = false;
        }

        /// <summary>
        /// The system's document opener (xdg-open), first on PATH: it writes each file it is given
        /// to a list, one a line.
        /// </summary>
        private static string Ouvreur()
        {
            // The script and its list file share one folder, so each call that gets a new folder
            // also starts a new list.
            string dossier = Dir("ouvreur"), script = Path.Combine(dossier, "xdg-open"), liste = Path.Combine(dossier, "ouverts.txt");
            // Only the first argument is recorded, one line per launch, appended so successive
            // opens accumulate in order.
            File.WriteAllText(script, "#!/bin/sh\nprintf '%s\\n' \"$1\" >> '" + liste + "'\n");
            // PATH lookup needs the execute bit, and WaitForExit makes sure it is set before any
            // menu click can launch the opener.
            System.Diagnostics.Process.Start("chmod", "+x \"" + script + "\"").WaitForExit();
            // Prepending makes this script shadow any real xdg-open; the PATH change is not
            // restored here and stays for the rest of the process.
            Environment.SetEnvironmentVariable("PATH", dossier + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH"));
            return liste;
        }

        /// <summary>The n-th file the opener has been given (waits for it to be started).</summary>
        private static string Ouvert(string liste, int n)
        {
            // Polls up to 100 times at 50 ms, about 5 seconds, until the list has at least n
            // lines, because the opener runs as a separate process and writes later than the click
            // returns.
            for (int i = 0; i < 100 && (!File.Exists(liste) || File.ReadAllLines(liste).Length < n); i++) System.Threading.Thread.Sleep(50);
            string[] lignes = File.Exists(liste) ? File.ReadAllLines(liste) : new string[0];
            // Demanding exactly n lines makes an extra launch fail too, for example two files
            // opened by one click; the message lists every recorded path.
            Assert.True(lignes.Length == n, "ouverts: " + string.Join(" | ", lignes));
            return lignes[n - 1];
        }

        [Fact]
        public void NoticesEtTutorielParLOuvreurDuSysteme()
        {
            string liste = Ouvreur();
            // Maps each menu handler name to the file name it must hand to the opener; the pairs
            // are clicked in enumeration order and the nth recorded line is matched against the
            // nth pair.
            var menus = new Dictionary<string, string>
            {
                { "alsazoToolStripMenuItem_Click", "NT_Multi.pdf" },
                { "helicrabToolStripMenuItem_Click", "NT_Helicrab.pdf" },
                { "circulaireToolStripMenuItem_Click", "NT_Circulaire.pdf" },
                { "tourechafToolStripMenuItem_Click", "NT_Toec_EE.pdf" },
                { "crabetaiToolStripMenuItem_Click", "NT_Crabetai.pdf" },
                { "crabtourToolStripMenuItem_Click", "NT_Crabtour.pdf" },
                { "belrirelToolStripMenuItem_Click", "NT_Belrirel.pdf" },
                { "millsTourToolStripMenuItem_Click", "NT_MillsTour.pdf" },
                { "tourechelleToolStripMenuItem_Click", "NT_Tourechelle.pdf" },
                { "touretaiToolStripMenuItem_Click", "NT_Touretai.pdf" },
                { "millsPlatoToolStripMenuItem_Click", "NT_MillsPlato.pdf" },
                { "tiroirMillsToolStripMenuItem_Click", "NT_Tiroir.pdf" },
                { "millsCoffrageToolStripMenuItem_Click", "NT_MillsCoffrage.pdf" },
                { "talsavikMillsToolStripMenuItem_Click", "NT_TalsavikMDS.pdf" },
                { "escalierDeChantierToolStripMenuItem_Click", "NT_EscalierChantier.pdf" },
                { "escalierPublicToolStripMenuItem_Click", "NT_EscalierPublic.pdf" },
                { "pyloneEtCintreToolStripMenuItem_Click", "NT_Pylone.pdf" },
                { "tUTONOEMIBIMToolStripMenuItem_Click", "Tuto_MI.pdf" },
            };
            using (var j = new TableauJeu())
            {
                int n = 0;
                foreach (var m in menus)
                {
                    j.Clic(m.Key);
                    // The counter is cumulative over the loop, so each click must add exactly one
                    // line: with 18 entries the last check expects 18 lines.
                    string fichier = Ouvert(liste, ++n);
                    // Only the file name is compared here; the next assertion checks that the full
                    // path points to a file that exists.
                    Assert.Equal(m.Value, Path.GetFileName(fichier));
                    Assert.True(File.Exists(fichier), fichier);
                }
                Assert.Empty(j.Boites);
            }
        }

        [Fact]
        public void BonDeCommandeParLOuvreurDuSysteme()
        {
            string liste = Ouvreur();
            using (var j = new TableauJeu())
            {
                j.Clic("commandeToolStripMenuItem_Click");
                string fichier = Ouvert(liste, 1);
                // The full path is compared, so the order form must sit in the EE folder under
                // Dossier with exactly this name.
                Assert.Equal(Path.Combine(Dossier, "EE", "BON DE COMMANDE + CONTRAT DE VENTE DE LICENCE NOEMI.docx"), fichier);
                Assert.True(File.Exists(fichier));
                Assert.Empty(j.Boites);
            }
        }

        [Fact]
        public void QuitterGardeLesStatsPuisLesEnvoieEtVideLeTemp()
        {
            // The date of the last send cleared: the send that follows is the first one.
            using (new Registre(@"Software\NOEMI\TELTARIX\sLastConnection"))
            using (var service = new ServiceNoemiLocal())
            {
                // The counter is read before the harness starts so the quit can be checked as
                // adding exactly one to it.
                int ouvertures = S_WinReg.Instance.getSocieteDWordReg("S3DOPEN");
                string dxf, pdf;
                using (var j = new TableauJeu())
                {
                    dxf = Path.Combine(Constante.tempPath, "plan-quitter.dxf");
                    pdf = Path.Combine(Constante.tempPath, "liste-quitter.pdf");
                    // Two temporary files of different kinds: after quitting, the .dxf must be
                    // gone while the .pdf must remain.
                    File.WriteAllText(dxf, "0\nEOF\n");
                    File.WriteAllText(pdf, "%PDF");
                    j.Clic("menu_Quitter_Click");
                    // Quitting either disposes the window or at least hides it; both outcomes are
                    // accepted.
                    Assert.True(j.F.IsDisposed || !j.F.Visible);
                }
                Assert.False(File.Exists(dxf));
                Assert.True(File.Exists(pdf));
                // Example: if S3DOPEN held 4 before, quitting must leave 5.
                Assert.Equal(ouvertures + 1, S_WinReg.Instance.getSocieteDWordReg("S3DOPEN"));

                // The next start sends them (FM_Start.VerifWeb) and, once the server has them, starts again from 0.
                new StatEE().enregistrerWeb("QUJDRA==");
                // The trailing space after the code separates it from the following fields; the
                // recorded SOAP call must carry the same incremented count under CNB_3DOPEN.
                Assert.Contains(service.Appels, a => a.StartsWith("SOAP MajStatEE codeActivUser=QUJDRA== ") && a.Contains("CNB_3DOPEN=" + (ouvertures + 1)));
                // Once the service has received the counts, the registry counter is reset to 0.
                Assert.Equal(0, S_WinReg.Instance.getSocieteDWordReg("S3DOPEN"));
            }
        }

        [Fact]
        public void ImprimerDepuisLeVisualiseurSansImprimante()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                // The queued handler validates the FM_ImprimerTarif dialog that printing opens;
                // Single then requires exactly one viewer to be open.
                j.Puis(j.Apres<FM_ImprimerTarif>(d => Appel(d, "bt_Valider_Click", null, EventArgs.Empty))).Clic("imprimerToolStripMenuItem_Click");
                var vue = Application.OpenForms.OfType<FM_PdfViewer>().Single();
                // The print dialog offers no printer here; its OK hands the document to PrintDocument.Print.
                int imprimantes = -1;
                j.Puis(d =>
                {
                    // Returns false for any form not titled Print, and true once it has counted
                    // the printers and pressed OK.
                    if (d.Text != "Print") return false;
                    imprimantes = Tous(d).OfType<ComboBox>().Single().Items.Count;
                    Tous(d).OfType<Button>().First(b => b.Text == "OK").PerformClick();
                    return true;
                });
                Exception erreur = null;
                // Record.Exception captures what Imprimer_Click throws, so the test can inspect it
                // instead of failing there.
                j.Job(() => erreur = Record.Exception(() => Appel(vue, "Imprimer_Click", null, EventArgs.Empty)));
                // The viewer is closed before the assertions so that a failing assertion does not
                // leave it open.
                vue.Close();
                Assert.Equal(0, imprimantes);
                Assert.IsType<System.Drawing.Printing.InvalidPrinterException>(erreur);
                // The stack trace check ties the InvalidPrinterException to PrintDocument.Print
                // and not to an earlier step of the handler.
                Assert.Contains(erreur.StackTrace.Split('\n'), l => l.Contains("PrintDocument.Print"));
            }
        }

        [Fact]
        public void ImporterDepuisExcelAvecLaLigneDEnTete()
        {
            string xlsx = Path.Combine(Dir("import-excel-entete"), "pieces.xlsx");
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                var ws = wb.AddWorksheet("Commande");
                // Row 1 is the header; row 4 below has no reference, only a designation and a
                // quantity.
                ws.Cell(1, 1).Value = "Référence"; ws.Cell(1, 2).Value = "Désignation"; ws.Cell(1, 3).Value = "Quantité";
                ws.Cell(2, 1).Value = "023641-4"; ws.Cell(2, 2).Value = "Anneau"; ws.Cell(2, 3).Value = 5;
                ws.Cell(3, 1).Value = "023705-7"; ws.Cell(3, 2).Value = "GC"; ws.Cell(3, 3).Value = 3;
                ws.Cell(4, 2).Value = "suite"; ws.Cell(4, 3).Value = 2;
                wb.SaveAs(xlsx);
            }
            using (var j = new TableauJeu())
            {
                j.Puis(j.Apres<FM_ImportExcel>(f => Appel(f, "buttonImportDeExcel_Click", null, EventArgs.Empty)))
                 .Puis(Fichier(xlsx))
                 .Puis(j.Apres<FM_ImportExcel>(f =>
                 {
                     // The header option is already selected when the dialog opens; the test only
                     // sets the header row number.
                     Assert.True(Champ<RadioButton>(f, "radioButtonOui").Checked);
                     Champ<TextBox>(f, "tb_numligneheader").Text = "1";
                     // The quantity column offers "Pas de colonne" first, then the header texts of
                     // row 1 in column order.
                     Assert.Equal(new object[] { "Pas de colonne", "Référence", "Désignation", "Quantité" }, Champ<ComboBox>(f, "cb_select_column_quantite").Items.Cast<object>());
                     Champ<ComboBox>(f, "cb_selection_column_ref").SelectedItem = "Référence";
                     Champ<ComboBox>(f, "cb_select_column_designation").SelectedItem = "Désignation";
                     Champ<ComboBox>(f, "cb_select_column_quantite").SelectedItem = "Quantité";
                     Appel(f, "button_insert_line_Click", null, EventArgs.Empty);
                 }));
                j.Colonne(0, "buttonImportExcel_Click");
                var s = j.F.MaListe.MesStructures.First(x => x.NomMateriel == "IMPORT EXCEL");
                // Row 2 gives 5 for 023641-4; row 3 gives 3 for 023705-7, and row 4 adds its 2, so
                // 5 is expected for that part too.
                Assert.Equal(5, Nb(s, "023641-4"));
                // A row with no reference adds its quantity to the part above it.
                Assert.Equal(5, Nb(s, "023705-7"));
            }
        }

        [Fact]
        public void ImporterDepuisExcelAvecTitreEtEnTeteEnLigne3DepuisLaColonneB()
        {
            // The title sits in row 1, row 2 is empty, and the header and data start in column B,
            // so the column choice must follow the header texts and not their positions.
            string xlsx = Path.Combine(Dir("import-excel-titre"), "pieces.xlsx");
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                var ws = wb.AddWorksheet("Commande");
                ws.Cell(1, 1).Value = "Commande chantier";
                ws.Cell(3, 2).Value = "Référence"; ws.Cell(3, 3).Value = "Désignation"; ws.Cell(3, 4).Value = "Quantité";
                ws.Cell(4, 2).Value = "023641-4"; ws.Cell(4, 3).Value = "Anneau"; ws.Cell(4, 4).Value = 5;
                ws.Cell(5, 2).Value = "NC-EXCEL-1"; ws.Cell(5, 3).Value = "Pièce spéciale"; ws.Cell(5, 4).Value = 2;
                wb.SaveAs(xlsx);
            }
            using (var j = new TableauJeu())
            {
                j.Puis(j.Apres<FM_ImportExcel>(f => Appel(f, "buttonImportDeExcel_Click", null, EventArgs.Empty)))
                 .Puis(Fichier(xlsx))
                 .Puis(j.Apres<FM_ImportExcel>(f =>
                 {
                     Champ<TextBox>(f, "tb_numligneheader").Text = "3";
                     Champ<ComboBox>(f, "cb_selection_column_ref").SelectedItem = "Référence";
                     Champ<ComboBox>(f, "cb_select_column_designation").SelectedItem = "Désignation";
                     Champ<ComboBox>(f, "cb_select_column_quantite").SelectedItem = "Quantité";
                     Appel(f, "button_insert_line_Click", null, EventArgs.Empty);
                 }));
                j.Colonne(0, "buttonImportExcel_Click");
                var s = j.F.MaListe.MesStructures.First(x => x.NomMateriel == "IMPORT EXCEL");
                // Each count is nombreAuto plus nombreUser, and sorting the strings makes the
                // check independent of counter order.
                Assert.Equal(new[] { "023641-4=5", "NC-EXCEL-1=2" }, s.mesCompteursPiece.Select(c => c.piece.Reference + "=" + (c.nombreAuto + c.nombreUser)).OrderBy(x => x));
                // A reference absent from the catalogue is kept, with the designation taken from
                // the sheet.
                Assert.Equal("Pièce spéciale", s.mesCompteursPiece.Single(c => c.piece.Reference == "NC-EXCEL-1").piece.Designation);
            }
        }

        [Fact]
        public void ParametrerLeProxy()
        {
            // Port 0 lets the system pick a free port; it is read back from LocalEndpoint.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            // Kept so the finally block can put back the process-wide default proxy that the proxy
            // settings replace.
            IWebProxy avant = WebRequest.DefaultWebProxy;
            using (new Registre(@"Software\NOEMI\pa", @"Software\NOEMI\pu", @"Software\NOEMI\pp"))
            using (var j = new TableauJeu())
            {
                try
                {
                    j.Puis(j.Apres<FM_Parametres>(d => Appel(d, "buttonProxy_Click", null, EventArgs.Empty)))
                     .Puis(j.Apres<FM_ParamProxy>(d =>
                     {
                         Champ<CheckBox>(d, "cb_UseProxy").Checked = true;
                         Champ<TextBox>(d, "tb_Adresse").Text = "127.0.0.1";
                         Champ<NumericUpDown>(d, "nup_Port").Value = port;
                         // Login is turned off, so the proxy is used without credentials.
                         Champ<CheckBox>(d, "cb_Login").Checked = false;
                         Appel(d, "BT_Valider_Click", null, EventArgs.Empty);
                     }))
                     .Puis(j.Apres<FM_Parametres>(d => d.Close()))
                     .Clic("parametresNOEMIToolStripMenuItem_Click");
                    // Address and port are stored together under pa as "address:port".
                    Assert.Equal("127.0.0.1:" + port, S_WinReg.Instance.getNoemiReg("pa"));
                    Assert.True(S_NoemiProxy.Instance.isProxy);

                    // The web service's client, made as the program makes it, sends through the proxy
                    // (the proxy here answers nothing: only its request line is kept).
                    string demande = null;
                    // Accepts a single connection and keeps only its first line, the HTTP request
                    // line; it never answers.
                    var proxy = System.Threading.Tasks.Task.Run(() =>
                    {
                        using (var c = listener.AcceptTcpClient())
                            demande = new StreamReader(c.GetStream()).ReadLine();
                    });
                    // BasicHttpBinding uses the default web proxy unless told otherwise, so the
                    // request reaches the listener only if the saved settings took effect; the
                    // .test name is reserved and resolves nowhere.
                    var client = new Noemi.ServiceReferenceNoemi.ServiceNoemiClient(new System.ServiceModel.BasicHttpBinding(), new System.ServiceModel.EndpointAddress("http://service-noemi.test/ServiceNoemi.svc"));
                    // The call is expected to fail because the listener sends no response.
                    Assert.ThrowsAny<Exception>(() => client.TestConnexion());
                    // Waits up to 10 seconds for the listener to have read the request line.
                    Assert.True(proxy.Wait(10000));
                    // A request sent through a proxy names the absolute URI in its request line,
                    // which shows it went through the proxy.
                    Assert.StartsWith("POST http://service-noemi.test/ServiceNoemi.svc", demande);
                }
                finally
                {
                    WebRequest.DefaultWebProxy = avant;
                    listener.Stop();
                }
            }
        }
    }
}
