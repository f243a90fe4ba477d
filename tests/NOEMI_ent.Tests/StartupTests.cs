/*
 * Drives the program's activation and startup against a ServiceNoemi process launched locally with
 * mono. The fixture waits for the service's first output line, then keeps every later line as a
 * record of the calls it received. Registre clears chosen HKCU values for one test and puts the
 * earlier ones back on Dispose, so each test starts with no stored user. Repondeur answers modal
 * dialogs from a WinForms timer, in the order its steps were queued. The tests check what the
 * program decided and what the service was asked, and the last two start a second copy of the
 * executable to see whether it hands its file to the listening first copy.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi;
using Noemi.Activation;
using Noemi.Presentation;
using Noemi.Presentation.Activ;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The licence service's stand-in (stubs/ServiceNoemi) on 127.0.0.1:8732, where the tests'
    /// App.config points the program (service and update feed), serving a feed folder of its own.
    /// </summary>
    public sealed class ServiceNoemiLocal : IDisposable
    {
        public const int Port = 8732;
        /// <summary>
        /// The feed folder passed to the service; UpdateTests writes ini_maj.xml and the version
        /// files into it, and the service's records.log goes in the folder above it.
        /// </summary>
        public readonly string Feed = Dir("feed-maj2");
        private readonly Process process;
        /// <summary>
        /// The service's output lines after the start line, added by the reader thread and read by
        /// Appels under the same lock.
        /// </summary>
        private readonly List<string> appels = new List<string>();

        public ServiceNoemiLocal()
        {
            // Runs ServiceNoemi.exe under mono with the port, the feed folder and the log path as
            // quoted arguments; standard output is redirected so this class can read the service's
            // lines.
            process = Process.Start(new ProcessStartInfo("mono", "\"" + Racine("stubs", "ServiceNoemi", "bin", "Release", "net48", "ServiceNoemi.exe") + "\" " + Port + " \"" + Feed + "\" \"" + Path.Combine(Feed, "..", "records.log") + "\"")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            });
            // Blocks until the service prints its first line. A null (the process ended) or a line
            // without the start marker kills the process and fails the fixture, so no test runs
            // against a service that is not up.
            string ligne = process.StandardOutput.ReadLine();
            if (ligne == null || !ligne.Contains("stand-in on"))
            {
                process.Kill();
                throw new InvalidOperationException("ServiceNoemi stand-in did not start: " + ligne);
            }
            // A background thread reads the rest of standard output for the life of the process;
            // because it is a background thread, it does not keep the test host running.
            new Thread(() => { string l; while ((l = process.StandardOutput.ReadLine()) != null) lock (appels) appels.Add(l); }) { IsBackground = true }.Start();
        }

        /// <summary>What the stand-in was asked, one line per call ("SOAP operation parameters", "GET path").</summary>
        public string[] Appels
        {
            // The 200 ms pause lets the reader thread record the lines for calls that were just
            // made; the copy taken under the lock can then be enumerated while the thread keeps
            // adding lines.
            get { Thread.Sleep(200); lock (appels) return appels.ToArray(); }
        }

        /// <summary>
        /// Walks up from the test binaries' folder until it finds one that holds a stubs folder,
        /// then appends the given parts to it.
        /// </summary>
        public static string Racine(params string[] chemin)
        {
            string dossier = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dossier, "stubs"))) dossier = Path.GetDirectoryName(dossier);
            return Path.Combine(new[] { dossier }.Concat(chemin).ToArray());
        }

        public void Dispose()
        {
            // Waiting for the exit makes sure the process, and so the port it holds, is gone once
            // Dispose returns.
            process.Kill();
            process.WaitForExit();
        }
    }

    /// <summary>Keeps registry values of the user (HKCU) and puts them back afterwards.</summary>
    public sealed class Registre : IDisposable
    {
        /// <summary>
        /// One entry per name, in the order given: the key, the value name and the earlier value,
        /// which is null when the value was absent.
        /// </summary>
        private readonly List<Tuple<string, string, object>> valeurs = new List<Tuple<string, string, object>>();

        /// <param name="noms">"key\name" pairs, the name after the last backslash; each is cleared.</param>
        public Registre(params string[] noms)
        {
            foreach (string n in noms)
            {
                // For example, Software\NOEMI\mail splits at the last backslash into the key
                // Software\NOEMI and the name mail.
                string cle = n.Substring(0, n.LastIndexOf('\\')), nom = n.Substring(n.LastIndexOf('\\') + 1);
                // CreateSubKey opens the key or creates it, so a key that does not exist yet does
                // not make the constructor fail.
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(cle))
                {
                    valeurs.Add(Tuple.Create(cle, nom, k.GetValue(nom)));
                    // Passing false means a value that is already absent raises no exception.
                    k.DeleteValue(nom, false);
                }
            }
        }

        public void Dispose()
        {
            foreach (var v in valeurs)
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(v.Item1))
                {
                    // A value that was absent before is deleted again, and one that was present is
                    // written back with its earlier content.
                    if (v.Item3 == null) k.DeleteValue(v.Item2, false);
                    else k.SetValue(v.Item2, v.Item3);
                }
        }
    }

    /// <summary>Answers, from a timer, the modal windows a job opens: each queued step on the first new window it accepts.</summary>
    public sealed class Repondeur : IDisposable
    {
        /// <summary>
        /// Steps are taken in order; each returns true when it has handled the form it was given.
        /// </summary>
        private readonly Queue<Func<Form, bool>> etapes = new Queue<Func<Form, bool>>();
        /// <summary>
        /// Forms that are already open when the Repondeur is created are treated as seen, so no
        /// step answers a window that existed before it.
        /// </summary>
        private readonly HashSet<Form> vues = new HashSet<Form>(Application.OpenForms.Cast<Form>());
        private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };

        public Repondeur()
        {
            timer.Tick += (s, e) =>
            {
                // On each 100 ms tick, every visible form not yet seen is offered to the head step
                // only. The first form it accepts is marked as seen and the tick ends, so at most
                // one step advances per tick, and a form it rejects is offered again on later
                // ticks. ToList takes a snapshot because a step may close forms.
                foreach (Form d in Application.OpenForms.Cast<Form>().Where(x => x.Visible && !vues.Contains(x)).ToList())
                    if (etapes.Count > 0 && etapes.Peek()(d)) { etapes.Dequeue(); vues.Add(d); return; }
            };
            timer.Start();
        }

        /// <summary>
        /// Returns this so that steps can be chained.
        /// </summary>
        public Repondeur Puis(Func<Form, bool> etape)
        {
            etapes.Enqueue(etape);
            return this;
        }

        /// <summary>
        /// Tests assert zero here to prove that every expected dialog appeared and was answered.
        /// </summary>
        public int Restantes { get { return etapes.Count; } }

        public void Dispose()
        {
            // Steps still in the queue are dropped when the timer stops.
            timer.Stop();
            timer.Dispose();
        }
    }

    /// <summary>
    /// The start's activation against the licence server's stand-in, which refuses, and a second
    /// copy that hands its file to the first.
    /// </summary>
    public class StartupTests : IClassFixture<ServiceNoemiLocal>
    {
        private const string CleNoemi = @"Software\NOEMI";
        private readonly ServiceNoemiLocal service;

        public StartupTests(ServiceNoemiLocal service)
        {
            this.service = service;
            Constante.initConstante(Dossier, "EE");
            // Mono's HttpWebRequest (MyGetResponseAsync) awaits the response without ConfigureAwait(false):
            // on this thread, blocked in the service's synchronous call, a WinForms context would never run
            // that continuation, and the call would time out. No form installs one here.
            WindowsFormsSynchronizationContext.AutoInstall = false;
        }

        [Fact]
        public void PremierDemarrage_EnregistrementRefuseParLeServeur()
        {
            // All five values are cleared so that the start looks like a first start, and they are
            // restored when the using block ends.
            using (new Registre(CleNoemi + @"\mail", CleNoemi + @"\codeActivUser", CleNoemi + @"\codelk", CleNoemi + @"\uLastConnection", CleNoemi + @"\dateVerif"))
            {
                // As FM_Start.Init on a first start: no user, the connection is tested, then the
                // registration form is filled in and sent.
                var activ = new ActivationChecking();
                activ.verifLocalUser();
                Assert.False(activ.isUser);
                Assert.True(activ.testConnexion());

                bool enregistre;
                string message = null;
                // Two steps: fill in the registration form and click Valider, then take the
                // MessageBox reporting the refusal, keep its text and cancel it.
                using (var r = new Repondeur()
                    .Puis(Dans<FM_EnregistrementUser>(f =>
                    {
                        foreach (string champ in new[] { "Nom", "Prenom", "Societe", "Fonction", "Adresse", "CP", "Ville", "Pays", "TelBur" })
                            Champ<TextBox>(f, "textBox" + champ).Text = champ + " test";
                        Champ<TextBox>(f, "textBoxMail").Text = "jean.test@example.com";
                        Champ<Button>(f, "BT_Valider").PerformClick();
                    }))
                    .Puis(d =>
                    {
                        // Any other window is rejected and left for later ticks.
                        if (!d.GetType().FullName.Contains("MessageBox")) return false;
                        message = d.Text;
                        d.DialogResult = DialogResult.Cancel;
                        d.Close();
                        return true;
                    }))
                {
                    // The call blocks here. The modal dialogs pump this thread's messages, which
                    // is what lets the Repondeur's timer tick and answer them.
                    enregistre = activ.enregistrerUserCli(new NoemiUser(), false);
                    Assert.Equal(0, r.Restantes);
                }

                Assert.False(enregistre);
                Assert.False(activ.isUser);
                Assert.NotNull(message);
                // A refused registration stores no mail in the registry.
                Assert.Null(Registry.CurrentUser.OpenSubKey(CleNoemi).GetValue("mail"));
                // Each recorded call line holds the SOAP operation followed by its parameters.
                Assert.Contains(service.Appels, a => a.StartsWith("SOAP EnregistrerUser ") && a.Contains("CMail=jean.test@example.com"));
            }
        }

        [Fact]
        public void PremierDemarrage_LesDialoguesDeLEnregistrementSurLeFilDesFenetres()
        {
            using (new Registre(CleNoemi + @"\mail", CleNoemi + @"\codeActivUser", CleNoemi + @"\codelk", CleNoemi + @"\uLastConnection", CleNoemi + @"\dateVerif", CleNoemi + @"\codeli"))
            {
                // FM_Start's background worker (Init) asks for the licence, then the registration.
                var fils = new List<string>();
                // Records the form's type, marked "(worker)" when it belongs to another thread
                // than the test's, and then posts the action to the form's own thread with
                // BeginInvoke. It returns true at once, so the step is used up without blocking
                // the timer tick.
                Func<Form, Action<Form>, bool> sur = (d, action) => { fils.Add(d.GetType().Name + (d.InvokeRequired ? " (worker)" : "")); d.BeginInvoke(new Action(() => action(d))); return true; };
                // Three steps in order: accept the licence, fill in and send the registration,
                // then cancel the MessageBox that reports the refusal.
                using (var r = new Repondeur()
                    .Puis(Dans<FM_ValidLicence>(f => { Champ<CheckBox>(f, "checkBoxLicence").Checked = true; Champ<Button>(f, "buttonOk").PerformClick(); }))
                    .Puis(d => d is FM_EnregistrementUser && sur(d, f =>
                    {
                        foreach (string champ in new[] { "Nom", "Prenom", "Fonction", "Adresse", "CP", "Ville", "Pays", "TelBur" })
                            Champ<TextBox>(f, "textBox" + champ).Text = champ + " test";
                        Champ<TextBox>(f, "textBoxSociete").Text = "Echafaudages Test SARL";
                        Champ<TextBox>(f, "textBoxMail").Text = "jean.test@example.com";
                        Champ<Button>(f, "BT_Valider").PerformClick();
                    }))
                    .Puis(d => d.GetType().FullName.Contains("MessageBox") && sur(d, f => { f.DialogResult = DialogResult.Cancel; f.Close(); })))
                using (var start = new FM_Start())
                {
                    // Application.Run's context, to which the worker hands back its end (the start closes).
                    var contexte = SynchronizationContext.Current;
                    // The WinForms context installed here is the one the worker posts its end back
                    // to, which closes and disposes the start form; the earlier context is
                    // restored afterwards.
                    SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                    start.Show();
                    // Pumps messages every 50 ms, for at most 600 rounds (about 30 s), until the
                    // start form has been disposed.
                    for (int i = 0; i < 600 && !start.IsDisposed; i++) { Application.DoEvents(); Thread.Sleep(50); }
                    SynchronizationContext.SetSynchronizationContext(contexte);
                    Assert.Equal(0, r.Restantes);
                }
                // Neither entry carries "(worker)", so both dialogs were shown on the window
                // thread, and the licence form is not recorded because its step does not go
                // through sur.
                Assert.Equal(new[] { "FM_EnregistrementUser", "MessageBoxForm" }, fils);
                Assert.Contains(service.Appels, a => a.StartsWith("SOAP EnregistrerUser ") && a.Contains("Echafaudages Test SARL"));
            }
        }

        [Fact]
        public void CodeRecuParMail_RefuseParLeServeur()
        {
            using (new Registre(CleNoemi + @"\mail", CleNoemi + @"\codeActivUser", CleNoemi + @"\codelk", CleNoemi + @"\uLastConnection", CleNoemi + @"\dateVerif"))
            {
                // The mail is what a registration leaves; the code typed in FM_MailCode is checked by
                // the server, which does not know it.
                Registry.CurrentUser.CreateSubKey(CleNoemi).SetValue("mail", "jean.test@example.com");
                var activ = new ActivationChecking();
                // The service does not know the code, so validation fails.
                Assert.False(activ.validerUserCli("123456"));
                activ.verifLocalUser();
                Assert.False(activ.isUser);
                // A refused code writes no activation code to the registry.
                Assert.Null(Registry.CurrentUser.OpenSubKey(CleNoemi).GetValue("codeActivUser"));
                Assert.Contains(service.Appels, a => a.StartsWith("SOAP ValiderUser mail=jean.test@example.com mailCode=123456"));
            }
        }

        [Fact]
        public void UtilisateurBloque_CodeInconnuDuServeurEfface()
        {
            using (new Registre(CleNoemi + @"\mail", CleNoemi + @"\codeActivUser", CleNoemi + @"\codelk", CleNoemi + @"\uLastConnection", CleNoemi + @"\dateVerif"))
            {
                // Stores an activation code and the locked flag, as a user who has been locked
                // would have them.
                Registry.CurrentUser.CreateSubKey(CleNoemi).SetValue("codeActivUser", "QUJDRA==");
                Registry.CurrentUser.CreateSubKey(CleNoemi).SetValue("codelk", "true");
                var activ = new ActivationChecking();
                activ.verifLocalUser();
                Assert.True(activ.isLocked);

                // FM_Start.Init asks the server about a locked user.
                activ.verifWebUser();
                Assert.False(activ.isLocked);
                Assert.False(activ.isUser);
                Assert.Equal("", Registry.CurrentUser.OpenSubKey(CleNoemi).GetValue("codeActivUser"));
                Assert.Contains(service.Appels, a => a == "SOAP VerifActivUser codeActivUser=QUJDRA==");
            }
        }

        /// <summary>
        /// Static so that ecouterCopies is started only once in the test process, by whichever of
        /// the two tests runs first.
        /// </summary>
        private static bool ecoute;

        [Fact]
        public void DeuxiemeCopie_TransmetSonFichierALaPremiere()
        {
            string chemin = Path.Combine(Dir("deuxieme-copie"), "liste.ent");
            using (var j = new TableauJeu())
            {
                // Puts 12 of the piece in column 0, saves the list to chemin through the file
                // step, then starts a new list. After that, the 12 can only come back through the
                // second copy.
                Quantite(j.F, 0, "023641-4", 12);
                j.Puis(Fichier(chemin)).Clic("menu_enregistrer_Click");
                j.Clic("nouvelleListeToolStripMenuItem_Click");
                Assert.Equal(0, Nb(j.F.MaListe.MesStructures[0], "023641-4"));

                // The first copy listens as Program.Main makes it do under Mono.
                if (!ecoute)
                {
                    // Reaches the private static method ecouterCopies of Noemi.Program by
                    // reflection and runs it on a background thread. The 500 ms pause gives it
                    // time to start listening before any copy is launched.
                    MethodInfo ecouter = typeof(FM_Tableau).Assembly.GetType("Noemi.Program").GetMethod("ecouterCopies", BindingFlags.NonPublic | BindingFlags.Static);
                    new Thread(() => ecouter.Invoke(null, null)) { IsBackground = true }.Start();
                    ecoute = true;
                    Thread.Sleep(500);
                }

                // The second copy gets the saved file as its argument; it must exit within 30 s
                // with code 0.
                Process copie = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Dossier, "NOEMI_ent.exe") + "\" \"" + chemin + "\"") { UseShellExecute = false });
                bool finie = copie.WaitForExit(30000);
                if (!finie) copie.Kill();
                Assert.True(finie, "the second copy did not hand over and exit");
                Assert.Equal(0, copie.ExitCode);

                // Pumps messages and polls every 100 ms, for up to about 10 s, until the
                // handed-over file has put the count back to 12.
                for (int i = 0; i < 100 && Nb(j.F.MaListe.MesStructures[0], "023641-4") != 12; i++) { Application.DoEvents(); Thread.Sleep(100); }
                Assert.Equal(12, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
            }
        }

        [Fact]
        public void CopieDUnAutreDossier_DemarreElleAussi()
        {
            string autre = Dir("deuxieme-copie-autre-dossier");
            // Copies the whole build folder into a different folder with cp -r.
            Process.Start("cp", "-r \"" + Dossier + "/.\" \"" + autre + "\"").WaitForExit();
            // The first copy, from the build's folder, listens as Program.Main makes it do under Mono.
            if (!ecoute)
            {
                MethodInfo ecouter = typeof(FM_Tableau).Assembly.GetType("Noemi.Program").GetMethod("ecouterCopies", BindingFlags.NonPublic | BindingFlags.Static);
                new Thread(() => ecouter.Invoke(null, null)) { IsBackground = true }.Start();
                ecoute = true;
                Thread.Sleep(500);
            }
            // This copy runs from the other folder. It must still be running after 10 s, which
            // shows it did not hand its file over and exit; it is then killed.
            Process copie = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(autre, "NOEMI_ent.exe") + "\" \"" + Path.Combine(autre, "liste.ent") + "\"") { UseShellExecute = false });
            bool finie = copie.WaitForExit(10000);
            if (!finie) copie.Kill();
            Assert.False(finie, "the copy of another folder handed its file over and exited");
        }
    }
}
