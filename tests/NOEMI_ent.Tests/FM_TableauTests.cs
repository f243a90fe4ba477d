using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Noemi;
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;

namespace NOEMI_ent.Tests
{
    /// <summary>The main window made as after activation, for tests that drive it themselves.</summary>
    public static class Tableau
    {
        public static FM_Tableau Creer()
        {
            var j = new TableauJeu();
            j.Lacher();
            return j.F;
        }
    }

    /// <summary>
    /// The main window as the program makes it once activation has let the user in
    /// (FM_Start.ChargerNoemi), and the means to drive it: its own handlers, its fields, and the
    /// modal windows its jobs open, answered from a timer (queued steps first, each on the first
    /// new modal window it accepts; message boxes left over get Reponse, their texts kept).
    /// </summary>
    public sealed class TableauJeu : IDisposable
    {
        public static readonly string Dossier = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
        public readonly FM_Tableau F;
        public readonly List<string> Boites = new List<string>();
        public readonly List<string> Fenetres = new List<string>();
        public DialogResult Reponse = DialogResult.OK;
        public Exception Erreur;
        private readonly Queue<Func<Form, bool>> etapes = new Queue<Func<Form, bool>>();
        private readonly HashSet<Form> vues = new HashSet<Form>();
        private readonly HashSet<Form> avant = new HashSet<Form>();
        private readonly Timer timer = new Timer { Interval = 100 };
        private bool enCours;

        /// <param name="options">the options of a licence the start finds (see Licence)</param>
        public TableauJeu(params string[] options)
        {
            timer.Tick += Tick;
            timer.Start();
            Constante.initConstante(Dossier, "EE");
            Constante.noemiVersion = new NoemiVersion();
            Directory.CreateDirectory(Constante.noemiAppDataPath);
            Directory.CreateDirectory(Constante.tempPath);
            avant.UnionWith(Application.OpenForms.Cast<Form>());
            var activ = new ActivationChecking();
            if (options.Length > 0) Options(activ, options);
            new Culture().initCulture(activ.isBR());
            ToolBox.initDecimalSeparator();
            new Logo().initLogo(activ.isLogo());
            F = new FM_Tableau(activ, new StatEE(), new Update());
            F.Show();
            Application.DoEvents();
            Boites.Clear();
        }

        public void Dispose()
        {
            timer.Stop();
            timer.Dispose();
            // The form's own timer and its handler on the notifications outlive the form here,
            // where windows come and go in one process.
            Champ<Timer>(F, "timerBugDataSourceDgv").Stop();
            var notif = S_Notifications.Instance;
            var champ = notif.GetType().GetField("NotificationsListeChanged", BindingFlags.Instance | BindingFlags.NonPublic);
            var abonnes = champ?.GetValue(notif) as Delegate;
            if (abonnes != null)
                champ.SetValue(notif, abonnes.GetInvocationList().Where(d => d.Target != F).Aggregate((Delegate)null, Delegate.Combine));
            F.isSave = true;
            F.Dispose();
        }

        /// <summary>
        /// What a licence holding these options leaves in the activation state after the
        /// licence check (nothing decoded, no key made).
        /// </summary>
        public void Licence(params string[] options)
        {
            Options(Champ<ActivationChecking>(F, "activ"), options);
        }

        private static void Options(ActivationChecking activ, string[] options)
        {
            object licence = Champ<object>(activ, "activLicence");
            licence.GetType().GetField("isActivLocal", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(licence, true);
            licence.GetType().GetField("option").SetValue(licence, options);
        }

        /// <summary>A menu entry clicked: the handler given that entry as its sender.</summary>
        public void ClicSur(string gestionnaire, string entree)
        {
            Job(() => Appel(F, gestionnaire, Champ<object>(F, entree), EventArgs.Empty));
        }

        /// <summary>Stops answering windows, the form left open.</summary>
        public void Lacher()
        {
            timer.Stop();
        }

        /// <summary>Queues what the user does in the next modal window the step accepts.</summary>
        public TableauJeu Puis(Func<Form, bool> etape)
        {
            etapes.Enqueue(etape);
            return this;
        }

        /// <summary>Runs a job (a handler of the form or anything else), the queued steps answered.</summary>
        public void Job(Action job)
        {
            Erreur = null;
            job();
            for (int i = 0; i < 200 && etapes.Count > 0; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
            if (Erreur != null) throw new Exception("dans un dialogue", Erreur);
            Assert.True(etapes.Count == 0, "étapes restées: " + etapes.Count + "; fenêtres: " + string.Join(", ", Fenetres) + "; boîtes: " + string.Join(" | ", Boites));
        }

        public void Clic(string gestionnaire)
        {
            Job(() => Appel(F, gestionnaire, null, EventArgs.Empty));
        }

        private void Tick(object sender, EventArgs e)
        {
            if (enCours) return;
            enCours = true;
            try
            {
                foreach (Form d in Application.OpenForms.Cast<Form>().Where(x => x.Visible && !avant.Contains(x)).Reverse().ToList())
                {
                    bool boite = d.GetType().FullName.Contains("MessageBox");
                    if (boite && !Boites.Contains(Texte(d))) Boites.Add(Texte(d));
                    if (!Fenetres.Contains(d.GetType().Name + ": " + d.Text)) Fenetres.Add(d.GetType().Name + ": " + d.Text);
                    if (etapes.Count > 0 && !(boite && vues.Contains(d)))
                    {
                        bool fait;
                        try { fait = etapes.Peek()(d); }
                        catch (Exception ex)
                        {
                            Erreur = ex is TargetInvocationException ? ex.InnerException : ex;
                            etapes.Clear();
                            fait = true;
                            if (d.Modal) d.Close();
                        }
                        if (fait) { etapes.Dequeue(); vues.Add(d); return; }
                    }
                    if (boite && !vues.Contains(d))
                    {
                        vues.Add(d);
                        d.DialogResult = Reponse;
                        d.Close();
                    }
                    // Only the window on top is the user's to answer.
                    if (!boite) return;
                }
            }
            finally { enCours = false; }
        }

        private static string Texte(Form d)
        {
            return d.Text + ": " + d.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(d);
        }

        /// <summary>Answers a message box with the button of that result.</summary>
        public static Func<Form, bool> Boite(DialogResult r)
        {
            return d =>
            {
                if (!d.GetType().FullName.Contains("MessageBox")) return false;
                d.DialogResult = r;
                d.Close();
                return true;
            };
        }

        /// <summary>Does something in the window of type T (a form of the program).</summary>
        public static Func<Form, bool> Dans<T>(Action<T> action) where T : Form
        {
            return d =>
            {
                if (!(d is T)) return false;
                action((T)d);
                return true;
            };
        }

        /// <summary>
        /// Does something in the window of type T (a form of the program), after the timer's
        /// turn, so that windows it opens in turn are answered too.
        /// </summary>
        public Func<Form, bool> Apres<T>(Action<T> action) where T : Form
        {
            return d =>
            {
                if (!(d is T)) return false;
                d.BeginInvoke(new Action(() =>
                {
                    try { action((T)d); }
                    catch (Exception ex) { Erreur = ex is TargetInvocationException ? ex.InnerException : ex; if (d.Modal) d.Close(); }
                }));
                return true;
            };
        }

        /// <summary>Answers a file dialog with a path, as typed in its name box (Mono's file dialog form).</summary>
        public static Func<Form, bool> Fichier(params string[] chemins)
        {
            return d =>
            {
                var cb = Tous(d).OfType<ComboBox>().FirstOrDefault(x => x.GetType() == typeof(ComboBox) && x.DropDownStyle == ComboBoxStyle.DropDown);
                var ok = Tous(d).OfType<Button>().FirstOrDefault(x => new[] { "Open", "Save", "OK" }.Contains(x.Text.Replace("&", "")));
                if (!d.GetType().FullName.Contains("DialogForm") || cb == null || ok == null) return false;
                cb.Text = chemins.Length == 1 ? chemins[0] : string.Join(" ", chemins.Select(c => "\"" + c + "\""));
                ok.PerformClick();
                return true;
            };
        }

        /// <summary>
        /// A list of two columns of parts: the first structure and a manual column, quantities
        /// typed in the parts grid.
        /// </summary>
        public void DeuxColonnes()
        {
            FM_Tableau f = F;
            Colonne(0, "ajoutColManContextToolStripMenuItem_Click");
            Quantite(f, 0, "023641-4", 12);
            Quantite(f, 0, "023699-2", 4);
            Quantite(f, 1, "023705-7", 7);
            Quantite(f, 1, "023699-2", 2);
        }

        /// <summary>A right click on a column's "+" button, then an entry of its menu.</summary>
        public void Colonne(int index, string gestionnaire)
        {
            Button bt = Champ<Panel>(F, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Vert") && (int)b.Tag == index);
            Appel(F, "bt_nouveau_MouseDown", bt, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0));
            Champ<ContextMenuStrip>(F, "CM_Options").Close();
            Clic(gestionnaire);
        }

        /// <summary>Types a quantity in a column of the parts grid, as a user does.</summary>
        public static void Quantite(FM_Tableau f, int colonne, string reference, int nb)
        {
            var g = Champ<DataGridView>(f, "dgv_Pieces");
            int c = g.Columns["Total"].Index + 1 + 2 * colonne;
            var r = g.Rows.Cast<DataGridViewRow>().First(x => ((om_Piece)x.DataBoundItem).Reference == reference);
            r.Cells[c].Value = nb;
            Appel(f, "endEditColumn", r.Index, c);
            // The grid is rebuilt on the timer's tick that follows, before the user types again.
            var t = Champ<Timer>(f, "timerBugDataSourceDgv");
            for (int i = 0; i < 1000 && t.Enabled; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(5); }
        }

        /// <summary>Quantity of a part in a column (automatic plus typed).</summary>
        public static int Nb(om_Structure s, string reference)
        {
            return s.mesCompteursPiece.Where(x => x.piece.Reference == reference).Sum(x => x.nombreAuto + x.nombreUser);
        }

        public static string Dir(string nom)
        {
            string d = Path.Combine(Path.GetTempPath(), "fmtableau-tests", nom);
            if (Directory.Exists(d)) Directory.Delete(d, true);
            Directory.CreateDirectory(d);
            return d;
        }

        public static T Champ<T>(object o, string nom)
        {
            for (Type t = o.GetType(); t != null; t = t.BaseType)
            {
                var fi = t.GetField(nom, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (fi != null) return (T)fi.GetValue(o);
            }
            throw new MissingFieldException(o.GetType().Name, nom);
        }

        public static object Appel(object o, string methode, params object[] args)
        {
            var m = o.GetType().GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                .First(x => x.Name == methode && x.GetParameters().Length == args.Length);
            try { return m.Invoke(o, args); }
            catch (TargetInvocationException e) { System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw(); throw; }
        }

        public static IEnumerable<Control> Tous(Control c)
        {
            foreach (Control x in c.Controls)
            {
                yield return x;
                foreach (Control y in Tous(x)) yield return y;
            }
        }
    }
}
