using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Docnet.Core;
using Docnet.Core.Models;
using Microsoft.Win32;
using Noemi;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The install/uninstall of the CAD and BIM plug-ins and the Revit and SketchUp exports (and the
    /// PDF plan) with the hosts present, as the code finds them: AutoCAD's profiles in the registry,
    /// Revit's and SketchUp's program folders (the code's "C:\Program Files\..." paths, which Mono
    /// takes relative to the current folder: the test's own), their user folders under the
    /// isolated application data.
    /// </summary>
    public class FM_TableauTestsPlugins
    {
        private const string Profil = @"Software\Autodesk\AutoCAD\R24.1\ACAD-5101:40C\Profiles\<<Unnamed Profile>>\General";

        [System.Runtime.InteropServices.DllImport("libdl.so.2")]
        private static extern IntPtr dlopen(string fichier, int mode);

        [System.Runtime.InteropServices.DllImport("libc")]
        private static extern int rmdir(string dossier);

        static FM_TableauTestsPlugins()
        {
            // The kernel32 stand-in (Revit.ini), built beside the assemblies the runner shadow-copies.
            dlopen(Path.Combine(TableauJeu.Dossier, "libkernel32.so"), 2 | 0x100);
        }

        /// <summary>Runs a test in a machine folder holding the hosts' program folders named.</summary>
        private static void Machine(string nom, Action test, params string[] programmes)
        {
            string avant = Environment.CurrentDirectory;
            Environment.CurrentDirectory = Dir(nom);
            try
            {
                foreach (string p in programmes) Directory.CreateDirectory(p);
                test();
            }
            finally
            {
                // Mono keeps such a name whole when it makes the folder, not when it deletes it.
                foreach (string p in programmes) rmdir(Path.Combine(Environment.CurrentDirectory, p));
                Environment.CurrentDirectory = avant;
            }
        }

        private static string Chemin(string windows) => windows.Replace('\\', '/');

        [Fact]
        public void InstallerPuisDesinstallerLesPluginsDesHotesPresents()
        {
            Machine("plugins", () =>
            {
                using (new Registre(Profil + @"\ACAD"))
                using (var j = new TableauJeu())
                {
                    Registry.CurrentUser.CreateSubKey(Profil).SetValue("ACAD", @"C:\acad\support;");
                    var rvt = new VersionRVT();
                    string ini = Chemin(rvt.getPathFileIni("2023"));
                    Directory.CreateDirectory(Path.GetDirectoryName(ini));
                    File.WriteAllText(ini, "[DirectoriesFRA]\r\nDefaultTemplate=Construction=C:\\gabarit.rte\r\n");
                    // The update feed's target list downloaded at start: nothing to update.
                    ServeurTarget.Ini_Maj.ecrireIni(Chemin(Constante.communAppDataPath + "ini_maj.xml"), new ServeurTarget.Ini_Maj());
                    string addin2022 = Chemin(rvt.getPathFileInstallPlugin("2022") + @"\NoemiVALRATIA.addin");
                    string addin2023 = Chemin(rvt.getPathFileInstallPlugin("2023") + @"\NoemiVALRATIA.addin");
                    string skp = Chemin(new VersionSKP().getPathFileInstallPlugin("2024"));
                    j.Licence("VOLUME");

                    // Install: AutoCAD's profile chosen in Parametrage; of the two Revit versions,
                    // the one FM_ChoixVersion offers checked.
                    Plugins(j, "BT_install_Click", "BT_installRVT_Click", "BT_installSKP_Click");
                    string acad = (string)Registry.CurrentUser.OpenSubKey(Profil).GetValue("ACAD");
                    Assert.Equal(@"C:\acad\support;" + Constante.noemiPath + @"\ACAD_NOEMI;" + Constante.noemiPath + @"\ACAD_NOEMI\Bibliothèque BE-TELTARIX\Symboles 3D;", acad);
                    Assert.Equal(Constante.noemiPath + @"\", S_WinReg.Instance.getSocieteReg("Path"));
                    Assert.False(File.Exists(addin2022));
                    Assert.Contains("VALRATIA.dll", File.ReadAllText(addin2023));
                    Assert.Contains(@"DefaultTemplate=TELTARIX GABARIT DE PLAN=C:\ProgramData\NOEMI\Revit\2022\BIB-TELTARIX\TELTARIX GABARIT DE PLAN.rte, Construction=C:\gabarit.rte", File.ReadAllText(ini));
                    Assert.True(File.Exists(skp));
                    Assert.Contains("Sketchup path;" + Constante.appDataPath + @"\SketchUp\SketchUp 2024\SketchUp;", File.ReadAllText(Chemin(Constante.noemiAppDataPath + @"\config.csv")));
                    Assert.Contains(j.Boites, b => b.Contains("Installation terminée, veuillez redémarrer Revit."));
                    Assert.Contains(j.Boites, b => b.Contains("Installation terminée, veuillez redémarrer Sketchup."));

                    // Installing again adds nothing twice.
                    Plugins(j, "BT_installRVT_Click");
                    Assert.Single(System.Text.RegularExpressions.Regex.Matches(File.ReadAllText(ini), "TELTARIX GABARIT DE PLAN="));

                    j.Boites.Clear();
                    Plugins(j, "BT_uninstall_Click", "BT_uninstallRVT_Click", "BT_uninstallSKP_Click");
                    Assert.Equal(@"C:\acad\support;", Registry.CurrentUser.OpenSubKey(Profil).GetValue("ACAD"));
                    Assert.Null(S_WinReg.Instance.getSocieteReg("Path"));
                    Assert.False(File.Exists(addin2023));
                    Assert.False(File.Exists(skp));
                    Assert.Contains(j.Boites, b => b.Contains("Désinstallation terminée, veuillez redémarrer Revit."));
                    File.Delete(Chemin(Constante.communAppDataPath + "ini_maj.xml"));
                }
            }, @"C:\Program Files\Autodesk\Revit 2022", @"C:\Program Files\Autodesk\Revit 2023", @"C:\Program Files\SketchUp\SketchUp 2024");
        }

        [Fact]
        public void ExportsRevitEtSketchUpEtPlanPDFDesColonnes()
        {
            Machine("exports-revit-sketchup", () =>
            {
                using (var j = new TableauJeu())
                {
                    // The plug-ins as their install leaves them: what the exports check for.
                    Directory.CreateDirectory(Chemin(new VersionRVT().getPathFileInstallPlugin("2023")));
                    string skp = Chemin(new VersionSKP().getPathFileInstallPlugin("2024"));
                    Directory.CreateDirectory(Path.GetDirectoryName(skp));
                    File.WriteAllText(skp, "");
                    Champ<TextBox>(j.F, "tb_client").Text = "Client Plans";
                    Champ<TextBox>(j.F, "tb_Chantier").Text = "Chantier Plans";

                    // Two columns: a Tourechaf tower of 4.50 m (DXF, Revit and PDF plans), a
                    // Helicrab tower of 10.35 m (DXF, SketchUp and Revit plans).
                    j.Puis(j.Apres<TEC_TourEchaf>(f => { Appel(f, "bt_RentrerHauteurClick", null, EventArgs.Empty); Appel(f, "bt_Ok_Click", null, EventArgs.Empty); }))
                     .Puis(Dans<TEC_HauteurTourechaf>(h => { Champ<TextBox>(h, "tb_Hauteur").Text = "4.5"; Appel(h, "bt_Ok_Click", null, EventArgs.Empty); }))
                     .Puis(Dans<FM_DemandeColisage>(f => f.DialogResult = DialogResult.No))
                     .Job(() => Editors.Ouvrir(j.F, "openTec", new om_Tourechaf(0, Editors.Catalogue(j.F), j.F.MaListe.MonDecompte)));
                    j.Puis(j.Apres<Noemi.Presentation.Helicrab.FM_Helicrab>(f =>
                    {
                        Champ<ComboBox>(f, "cbbVerin").SelectedValue = "srv";
                        Champ<ComboBox>(f, "cbbCale").SelectedValue = "cp";
                        Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                        Appel(f, "bt_Ok_Click", null, EventArgs.Empty);
                    })).Job(() => Editors.Ouvrir(j.F, "openHelicrab", new om_Helicrab(1, Editors.Catalogue(j.F), j.F.MaListe.MonDecompte)));
                    var tour = Assert.IsType<om_Tourechaf>(j.F.MaListe.MesStructures[0]);
                    Assert.IsType<om_Helicrab>(j.F.MaListe.MesStructures[1]);

                    string temp = Chemin(Constante.tempPath) + "/";
                    string entr = temp + "PlanNoemiRevit" + Constante.societe_extension_exportRevit;
                    string ents = temp + "PlanNoemiSketchUp" + Constante.societe_extension_exportSkp;
                    foreach (string f in new[] { entr, ents }) if (File.Exists(f)) File.Delete(f);

                    Plan(j, 1, PlanType.Rvt);
                    var blocs = EditeursJeu.RevitBlocs(File.ReadAllText(entr));
                    // The Helicrab's 16 uprights of 2 m, as in its DXF plan.
                    Assert.Equal(16, blocs.Count(b => b == "25m200"));
                    Assert.Equal(4, blocs.Count(b => b == "TORT4049"));
                    Assert.Contains(j.Boites, b => b.Contains(new System.Resources.ResourceManager("Noemi.MesTraductions", typeof(FM_Tableau).Assembly).GetString("import_revit")));

                    Plan(j, 1, PlanType.Skp);
                    Assert.Contains("25m200", File.ReadAllText(ents));

                    string pdf = temp + tour.NomStructure + ".pdf";
                    Plan(j, 0, PlanType.Realiste);
                    var vue = Application.OpenForms.OfType<FM_PdfViewer>().Single();
                    Assert.Equal(1, Champ<PdfiumViewer.PdfDocument>(vue, "pdfDoc").PageCount);
                    vue.Close();
                    using (var doc = DocLib.Instance.GetDocReader(File.ReadAllBytes(pdf), new PageDimensions(1)))
                    using (var page = doc.GetPageReader(0))
                    {
                        Assert.Equal(1, doc.GetPageCount());
                        Assert.Contains("Client Plans", page.GetText());
                        Assert.Contains("Chantier Plans", page.GetText());
                    }
                }
            }, @"C:\Program Files\Autodesk\Revit 2023", @"C:\Program Files\SketchUp\SketchUp 2024");
        }

        /// <summary>The plan button of a column, the plan type chosen in FM_ChoixPlan.</summary>
        private static void Plan(TableauJeu j, int index, PlanType type)
        {
            j.Puis(j.Apres<FM_ChoixPlan>(f => Appel(Tous(f).OfType<UC_Plan>().First(u => u.TypePlan == type), "OnClickPlan")))
             .Job(() => Appel(j.F, "bt_Plan3D_Click", Champ<Panel>(j.F, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Plan3D") && (int)b.Tag == index), EventArgs.Empty));
        }

        /// <summary>
        /// The plug-ins' settings from the menu, their buttons clicked in turn; Parametrage and
        /// FM_ChoixVersion accepted as they open.
        /// </summary>
        private static void Plugins(TableauJeu j, params string[] boutons)
        {
            j.Puis(j.Apres<FM_ParamPluginCAD>(f =>
            {
                foreach (string b in boutons) Appel(f, b, null, EventArgs.Empty);
                f.Close();
            }));
            foreach (string b in boutons)
            {
                if (b.EndsWith("RVT_Click")) j.Puis(Dans<FM_ChoixVersion>(c => Appel(c, "bt_Ok_Click", null, EventArgs.Empty)));
                else if (!b.EndsWith("SKP_Click")) j.Puis(Dans<Parametrage>(p => Appel(p, "bt_Ok_Click", null, EventArgs.Empty)));
            }
            j.Clic("installerACADToolStripMenuItem_Click");
        }
    }
}
