/*
 * Checks the update decision against the feed served by the local ServiceNoemi. The constructor
 * writes ini_maj.xml with two targets, NOEMI and ACAD, both at server version 5.3, and points
 * Constante at a local app folder. Verifier downloads that list and builds the targets to update.
 * A target is listed when its local version is older than 5.3, and ACAD is listed only when the
 * registry gives its path and update_acad is true. verifMaj shows FM_DemandeMaj; once its checkbox
 * has been ticked, the next check stays silent.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The update check against the feed's stand-in (ServiceNoemiLocal serves the feed
    /// folder; its target list is written here through the program's own model).
    /// </summary>
    public class UpdateTests : IClassFixture<ServiceNoemiLocal>
    {
        private const string CleSociete = @"Software\NOEMI\TELTARIX";
        private readonly ServiceNoemiLocal service;
        private readonly string app = Dir("maj-app");

        public UpdateTests(ServiceNoemiLocal service)
        {
            this.service = service;
            ServeurTarget.Ini_Maj ini = new ServeurTarget.Ini_Maj();
            // NOEMI goes at index 0. ACAD goes at index 1, and its local folder is found through
            // the Path value under CleSociete.
            ini.addElementList(new ServeurTarget(false, false, "NOEMI/", "", "version.txt", null, null, "noemi", "NOEMI", "", null, "1", "0"), 0);
            ServeurTarget acad = new ServeurTarget(false, false, "ACAD/", "ACAD", "version.txt", null, null, "update_acad", "ACAD", "", null, "0", "0");
            acad.path_local_reg_cle = CleSociete;
            acad.path_local_reg_nom = "Path";
            ini.addElementList(acad, 1);
            ServeurTarget.Ini_Maj.ecrireIni(Path.Combine(service.Feed, "ini_maj.xml"), ini);
            foreach (string cible in new[] { "NOEMI", "ACAD" })
            {
                Directory.CreateDirectory(Path.Combine(service.Feed, cible));
                // Both server versions are 5.3, so a local 5.3 needs no update and 5.2 or 5.0
                // does.
                File.WriteAllText(Path.Combine(service.Feed, cible, "version.txt"), "5.3\r\n");
            }
            Constante.initConstante(app, "EE");
        }

        private Update Verifier(bool update_acad)
        {
            Update update = new Update();
            update.downloadMajFichierServeur();
            // The second argument decides whether the ACAD target is considered at all.
            update.creerListeTargets(true, update_acad, true, true, false);
            return update;
        }

        [Theory]
        [InlineData("5.2", true)]
        [InlineData("5.3", false)]
        [InlineData(null, true)]
        public void VersionLocaleCompareeAuServeur(string versionLocale, bool miseAJour)
        {
            // With null, no version file is written here.
            if (versionLocale != null) File.WriteAllText(Path.Combine(app, "version.txt"), versionLocale + "\r\n");
            // With Path cleared, ACAD is not found as installed, so only NOEMI can be listed.
            using (new Registre(CleSociete + @"\Path"))
                Assert.Equal(miseAJour ? new[] { "NOEMI" } : new string[0], Verifier(true).xmlFile.target_list.Select(t => t.nom).ToArray());
        }

        [Fact]
        public void CibleInstalleeSelonLeRegistre()
        {
            File.WriteAllText(Path.Combine(app, "version.txt"), "5.3");
            using (new Registre(CleSociete + @"\Path"))
            {
                // NOEMI is at 5.3 on both sides, and ACAD has no path, so nothing is listed.
                Assert.Empty(Verifier(true).xmlFile.target_list);

                // With the path set and a local ACAD version of 5.0, below 5.3, ACAD becomes the
                // single target, with its local folder under app.
                Registry.CurrentUser.CreateSubKey(CleSociete).SetValue("Path", app);
                Directory.CreateDirectory(Path.Combine(app, "ACAD"));
                File.WriteAllText(Path.Combine(app, "ACAD", "version.txt"), "5.0");
                LocalTarget cible = Verifier(true).xmlFile.target_list.Single();
                Assert.Equal("ACAD", cible.nom);
                Assert.Equal(Path.Combine(app, "ACAD"), cible.path_local_target);
                // The same state with update_acad false leaves ACAD out.
                Assert.Empty(Verifier(false).xmlFile.target_list);
            }
        }

        [Fact]
        public void AvisDeMiseAJourAuDemarrage()
        {
            File.WriteAllText(Path.Combine(app, "version.txt"), "5.2");
            using (new Registre(CleSociete + @"\Path", CleSociete + @"\MajDispo", CleSociete + @"\isPopUpMajBloquee"))
            {
                Constante.noemiVersion = new NoemiVersion();
                string avis = null;
                using (var r = new Repondeur().Puis(Dans<FM_DemandeMaj>(f =>
                {
                    avis = Champ<Label>(f, "label1").Text;
                    // The box is ticked before cancelling; the second check below relies on it.
                    Champ<CheckBox>(f, "checkBoxMessageMaj").Checked = true;
                    Champ<Button>(f, "bt_Annule").PerformClick();
                })))
                    new Update().verifMaj();
                Assert.Equal("Mise à jour :\n\n- NOEMI", avis);
                // The registry stores the flag as the string "True".
                Assert.Equal("True", Registry.CurrentUser.OpenSubKey(CleSociete).GetValue("MajDispo"));

                // "Do not show again until the next update": the next start asks nothing.
                Constante.noemiVersion = new NoemiVersion();
                // Appels already waits for pending lines. An unchanged count afterwards shows that
                // the second check sent nothing to the service.
                int appels = service.Appels.Length;
                using (var r = new Repondeur().Puis(Dans<FM_DemandeMaj>(f => { avis = "revu"; f.Close(); })))
                {
                    new Update().verifMaj();
                    // Lets a pending timer tick run, so a form shown by verifMaj would still be
                    // caught.
                    Application.DoEvents();
                }
                Assert.NotEqual("revu", avis);
                Assert.Equal(appels, service.Appels.Length);
            }
        }
    }
}
