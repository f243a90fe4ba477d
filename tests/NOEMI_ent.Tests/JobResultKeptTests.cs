using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi;
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>A Helicrab reopened from its column keeps the edit on OK, and Cancel puts the old one back.</summary>
    public class HelicrabReopenedTests
    {
        private static Action<Form> Hauteur(string hauteur, string bouton)
        {
            return f =>
            {
                Editors.Champ<TextBox>(f, "textBoxHauteur").Text = hauteur;
                Editors.Clic(f, bouton);
            };
        }

        [Fact]
        public void HelicrabRouvertGardeSaNouvelleHauteur()
        {
            using (FM_Tableau t = Editors.Tableau())
            using (var m = new Modales(Modales.Choix(om_Structure.typeStructure.helicrab), Hauteur("14.35", "bt_Ok_Click"),
                Hauteur("20.35", "bt_Ok_Click"), Hauteur("8.35", "bt_Annule_Click")))
            {
                Editors.Bouton(t, 1).PerformClick();
                var pieces14 = Editors.Pieces(t.MaListe.MesStructures[1]);
                Editors.Bouton(t, 1).PerformClick();
                m.Verifier();
                Assert.Equal(20.35f, t.MaListe.MesStructures[1].HauteurPlancher, 3);
                var pieces20 = Editors.Pieces(t.MaListe.MesStructures[1]);
                Assert.NotEqual(pieces14, pieces20);

                Editors.Bouton(t, 1).PerformClick();
                m.Verifier();
                Assert.Empty(m.Textes);
                var s = Assert.IsType<om_Helicrab>(t.MaListe.MesStructures[1]);
                Assert.Equal(20.35f, s.HauteurPlancher, 3);
                Assert.Equal(pieces20, Editors.Pieces(s));
                // Its parts stay in its own column of the parts grid.
                Assert.Equal(1, s.indexStruct);
            }
        }
    }

    /// <summary>
    /// "Forcer la mise à jour" and the AutoCAD plug-in install with no target list saved
    /// (the start could not fetch it): the list is fetched from the feed's stand-in, and the
    /// updater is started (NOEMI_MAJ2.exe is not in the repository: its "file not found").
    /// </summary>
    public class UpdateWithoutSavedListTests : IClassFixture<ServiceNoemiLocal>
    {
        private const string Profil = @"Software\Autodesk\AutoCAD\R24.1\ACAD-5101:40C\Profiles\<<Unnamed Profile>>\General";
        private readonly ServiceNoemiLocal service;

        public UpdateWithoutSavedListTests(ServiceNoemiLocal service)
        {
            this.service = service;
            // The feed as published: its target list and a NOEMI newer than this one (1.0.0).
            string publie = ServiceNoemiLocal.Racine("stubs", "ServiceNoemi", "maj2");
            foreach (string f in Directory.GetFiles(publie, "*", SearchOption.AllDirectories))
            {
                string copie = Path.Combine(service.Feed, f.Substring(publie.Length + 1));
                Directory.CreateDirectory(Path.GetDirectoryName(copie));
                File.Copy(f, copie, true);
            }
        }

        [Theory]
        [InlineData("forcerLaMiseAJourToolStripMenuItem_Click")]
        [InlineData("installerACADToolStripMenuItem_Click")]
        public void ListeDesCiblesRecupereeAvantLaMiseAJour(string menu)
        {
            using (new Registre(Profil + @"\ACAD", @"Software\NOEMI\TELTARIX\Path"))
            using (var j = new TableauJeu())
            {
                Registry.CurrentUser.CreateSubKey(Profil).SetValue("ACAD", @"C:\acad\support;");
                string liste = (Constante.communAppDataPath + "ini_maj.xml").Replace('\\', '/');
                File.Delete(liste);
                File.Delete(liste.Replace("ini_maj", "ini_local"));
                if (menu.StartsWith("installer"))
                {
                    j.Licence("VOLUME");
                    j.Puis(j.Apres<FM_ParamPluginCAD>(f => { Editors.Clic(f, "BT_install_Click"); f.Close(); }))
                     .Puis(Dans<Parametrage>(p => Editors.Clic(p, "bt_Ok_Click")));
                }
                int appels = service.Appels.Length;
                j.Clic(menu);
                Assert.Contains("GET /maj2/ini_maj.xml", service.Appels.Skip(appels));
                Assert.True(File.Exists(liste));
                Assert.Contains("<nom>NOEMI</nom>", File.ReadAllText(liste.Replace("ini_maj", "ini_local")));
                Assert.Contains(j.Boites, b => b.Contains("Update.lancerMaj()"));
            }
        }
    }
}
