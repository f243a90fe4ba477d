/*
 * Checks the list's outputs: printing to the PDF viewer, PDF and Excel exports, the workbook
 * handed to Excel, and the mail draft. Each test builds a list with DeuxColonnes, queues dialog
 * handlers with Puis, such as ValiderImpression and Fichier with a target path, then clicks a menu
 * handler. The results are read back: PDF text through Docnet, cells through ClosedXML, and calls
 * through the journals kept by Excel.Application and Outlook.Application. Whether Excel counts as
 * installed depends on the CurVer registry key, which ExcelInstalle writes and
 * SansExcelRienNestOuvert deletes.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;
using Excel = Microsoft.Office.Interop.Excel;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace NOEMI_ent.Tests
{
    /// <summary>Print, PDF and Excel exports, the NOEMI 2D workbook, the mail.</summary>
    public class FM_TableauTestsExports
    {
        /// <summary>
        /// Presses validate in the FM_ImprimerTarif dialog; it is shared by printing, PDF export
        /// and mail, which all pass through that dialog.
        /// </summary>
        private static Func<Form, bool> ValiderImpression(TableauJeu j)
        {
            return j.Apres<FM_ImprimerTarif>(d => Appel(d, "bt_Valider_Click", null, EventArgs.Empty));
        }

        /// <summary>The text of every page of a PDF (read with pdfium).</summary>
        public static string TextePdf(string chemin)
        {
            // A scale factor of 1.0 keeps pages at their own size; each page reader is disposed
            // and page texts are joined with newlines.
            using (var r = Docnet.Core.DocLib.Instance.GetDocReader(chemin, new Docnet.Core.Models.PageDimensions(1.0)))
                return string.Join("\n", Enumerable.Range(0, r.GetPageCount()).Select(i => { using (var p = r.GetPageReader(i)) return p.GetText(); }));
        }

        [Fact]
        public void ImprimerOuvreLaListeDansLeVisualiseur()
        {
            string pdf = Path.Combine(Dir("imprimer"), "vue.pdf");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Puis(ValiderImpression(j)).Clic("imprimerToolStripMenuItem_Click");
                var vue = Application.OpenForms.OfType<FM_PdfViewer>().Single();
                Assert.False(j.F.Visible);
                // Saving from the viewer writes the displayed PDF to the given path so its text
                // can be checked.
                j.Puis(Fichier(pdf)).Job(() => Appel(vue, "enregistrerSous_Click", null, EventArgs.Empty));
                vue.Close();
                Assert.True(j.F.Visible);
                string texte = TextePdf(pdf);
                Assert.Contains("023641-4", texte);
                Assert.Contains("023705-7", texte);
            }
        }

        [Fact]
        public void ExporterLaListeEnPdf()
        {
            string pdf = Path.Combine(Dir("export-pdf"), "liste.pdf");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Puis(ValiderImpression(j)).Puis(Fichier(pdf)).Clic("exporterLaListeEnPDFToolStripMenuItem_Click");
                string texte = TextePdf(pdf);
                Assert.Contains("023641-4", texte);
                Assert.Contains("GC de montage de 1.30 m", texte);
                Assert.DoesNotContain("023705-7x", texte);
            }
        }

        [Fact]
        public void ExporterLaListeEnExcel()
        {
            string xlsx = Path.Combine(Dir("export-excel"), "liste.xlsx");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Puis(Fichier(xlsx)).Clic("exporterEnExcelToolStripMenuItem_Click");
                using (var wb = new ClosedXML.Excel.XLWorkbook(xlsx))
                {
                    // Gathers the string of every used cell of the first sheet, whatever its
                    // position.
                    var cellules = wb.Worksheets.First().CellsUsed().Select(c => c.GetString()).ToList();
                    Assert.Contains("023641-4", cellules);
                    Assert.Contains("023705-7", cellules);
                    Assert.DoesNotContain("107021-8", cellules);
                }
            }
        }

        /// <summary>Excel is installed: its version where the program looks for it.</summary>
        private static void ExcelInstalle()
        {
            // CreateSubKey opens the key or creates it; the version is its default value.
            using (var k = Registry.ClassesRoot.CreateSubKey(@"Excel.Application\CurVer"))
                k.SetValue("", "Excel.Application.16");
        }

        [Fact]
        public void ExporterVersNoemi2D()
        {
            ExcelInstalle();
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                // Cleared after the list is built so only the export's calls are counted.
                Excel.Application.Journal.Clear();
                j.Puis(j.Apres<FM_ChoixExport>(d => Appel(d, "buttonCrab_Click", null, EventArgs.Empty))).Clic("exporterNOEMI2DToolStripMenuItem_Click");
                string classeur = Path.Combine(TableauJeu.Dossier, "NOEMI ENT 1.0.0.xlsm");
                Assert.Contains(Excel.Application.Journal, x => x.StartsWith("Open ") && x.EndsWith("NOEMI ENT 1.0.0.xlsm"));
                // Single requires the macro to be run exactly once; its arguments carry the list's
                // references.
                string run = Excel.Application.Journal.Single(x => x.StartsWith("Run Récup_ACAD("));
                Assert.Contains("023641-4", run);
                Assert.Contains("023705-7", run);
            }
        }

        [Fact]
        public void OuvrirNoemi2D()
        {
            ExcelInstalle();
            using (var j = new TableauJeu())
            {
                Excel.Application.Journal.Clear();
                j.Clic("noemi2dToolStripMenuItem_Click");
                Assert.Contains(Excel.Application.Journal, x => x.StartsWith("Open ") && x.EndsWith("NOEMI ENT 1.0.0.xlsm"));
                Assert.Contains("Visible=True", Excel.Application.Journal);
            }
        }

        [Fact]
        public void SansExcelRienNestOuvert()
        {
            // False lets the deletion pass silently when the key is already absent.
            Registry.ClassesRoot.DeleteSubKeyTree("Excel.Application", false);
            using (var j = new TableauJeu())
            {
                Excel.Application.Journal.Clear();
                j.Clic("noemi2dToolStripMenuItem_Click");
                Assert.Empty(Excel.Application.Journal);
                Assert.Contains(j.Boites, b => b.Contains("2007"));
            }
        }

        [Fact]
        public void EnvoyerParMail()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                Champ<TextBox>(j.F, "tb_client").Text = "Client M";
                Outlook.Application.Journal.Clear();
                j.Puis(j.Apres<FM_Mail>(d =>
                {
                    Champ<CheckBox>(d, "cb_FichierNoemi").Checked = true;
                    Champ<CheckBox>(d, "cb_Plan").Checked = true;
                    Champ<CheckBox>(d, "cb_Liste").Checked = true;
                    Appel(d, "BT_Valider_Click", null, EventArgs.Empty);
                })).Puis(ValiderImpression(j)).Clic("m_envoyerParMailToolStripMenuItem_Click");
                string brouillon = Outlook.Application.Journal.Single();
                // The draft's single entry holds its attachments after the first '|' as a
                // ';'-separated list; backslashes become slashes so the paths can be opened here.
                var fichiers = brouillon.Split('|')[1].Split(';').Select(x => x.Trim().Replace('\\', '/')).ToList();
                Assert.Contains(fichiers, x => x.EndsWith(".ent"));
                Assert.Contains(fichiers, x => x.EndsWith(".pdf"));
                // Exactly one PDF must be attached, and it must contain the list.
                Assert.Contains("023641-4", TextePdf(fichiers.Single(x => x.EndsWith(".pdf"))));
            }
        }
    }
}
