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
    /// <summary>
    /// Helpers of the structure editor tests: the main window as the program makes it
    /// after the licence check, its "+" button, and the answers to the modal forms it opens.
    /// </summary>
    internal static class Editors
    {
        public static string Dossier => AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');

        /// <summary>What Program.Main sets before FM_Start (paths of the exe), for the edition asked.</summary>
        public static void Init(string societe)
        {
            if (Environment.GetEnvironmentVariable("LOCALAPPDATA") == null)
                Environment.SetEnvironmentVariable("LOCALAPPDATA", Path.Combine(Path.GetTempPath(), "noemi-local"));
            Directory.CreateDirectory(Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "Temp"));
            Constante.initConstante(Dossier, societe);
            // The French user's settings (Culture.initCulture reads them from the registry).
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("fr-FR");
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("fr-FR");
            Constante.noemiVersion = new NoemiVersion();
            Directory.CreateDirectory(Constante.noemiAppDataPath);
            // om_Colisage takes its base's path once per process, from the paths of the time: a
            // main window of another test class may have fixed it to its own program folder.
            typeof(om_Colisage).GetField("nomBdd").SetValue(null, Constante.CheminBase + "\\" + "base_colisage.xml");
        }

        /// <summary>
        /// The main window FM_Start shows after the check (FM_Start.ChargerNoemi). statMI: the
        /// statistics of the MI edition (the MI editors count in them), on the EE data files: the
        /// MI data folder (MILLS) is not in the repository.
        /// </summary>
        public static FM_Tableau Tableau(string societe = "EE", bool statMI = false, bool colonneEnPlus = true)
        {
            Init(societe);
            Stat stat = societe == "EE" && !statMI ? (Stat)new StatEE() : new StatMI();
            // The date check's error box (no key here) is answered.
            using (new Modales())
            {
                ActivationChecking activ = new ActivationChecking();
                // FM_Start.ChargerNoemi: the logo, then the main window.
                new Logo().initLogo(activ.isLogo());
                FM_Tableau t = new FM_Tableau(activ, stat, new Update());
                t.Show();
                Application.DoEvents();
                // A second empty column, as the main window adds after a filed structure: the
                // list then holds three columns once the editor files its structure, so the
                // hiding of empty rows and the packing question on the first structures (jobs of
                // the main window, tested in FM_TableauTestsMono) are not reached.
                if (colonneEnPlus)
                {
                    Appel(t, "AjouterColonneVide", 1);
                    Appel(t, "majTableau");
                }
                return t;
            }
        }

        public static T Champ<T>(object o, string nom)
        {
            Type t = o.GetType();
            while (t != null)
            {
                FieldInfo f = t.GetField(nom, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (f != null) return (T)f.GetValue(o);
                PropertyInfo p = t.GetProperty(nom, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (p != null) return (T)p.GetValue(o);
                t = t.BaseType;
            }
            throw new MissingMemberException(o.GetType().Name, nom);
        }

        public static object Appel(object o, string methode, params object[] args)
        {
            Type t = o.GetType();
            while (t != null)
            {
                MethodInfo m = t.GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly)
                    .FirstOrDefault(x => x.Name == methode && x.GetParameters().Length == args.Length);
                if (m != null)
                {
                    try { return m.Invoke(o, args); }
                    catch (TargetInvocationException e) { System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw(); throw; }
                }
                t = t.BaseType;
            }
            throw new MissingMethodException(o.GetType().Name, methode);
        }

        public static void Clic(object f, string gestionnaire) => Appel(f, gestionnaire, null, EventArgs.Empty);

        /// <summary>What bt_nouveau_Click does for a structure type the EE menu does not offer.</summary>
        public static void Ouvrir(FM_Tableau t, string methode, om_Structure s)
        {
            Appel(t, methode, Bouton(t, s.indexStruct), s.indexStruct, s);
        }

        public static CollectionPiece Catalogue(FM_Tableau t) => Champ<CollectionPiece>(t, "Piece_collec_All");

        /// <summary>The "+" button of column index.</summary>
        public static Button Bouton(FM_Tableau t, int index)
        {
            return Champ<Panel>(t, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Vert") && (int)b.Tag == index);
        }

        /// <summary>The plan as "save the plan as DXF" writes it (FM_Tableau.enregistrerSousPlan).</summary>
        public static string PlanDxf(FM_Tableau t, om_Structure s)
        {
            string fichier = Path.Combine(Path.GetTempPath(), "editeur-" + Guid.NewGuid().ToString("N") + ".dxf");
            t.enregistrerSousPlan(s, fichier);
            string texte = File.ReadAllText(fichier);
            File.Delete(fichier);
            return texte;
        }

        /// <summary>The PDF plan as FM_Tableau.ouvrirPlanPDF writes it (before showing it): its first bytes.</summary>
        public static string PlanPdf(FM_Tableau t, om_Structure s)
        {
            string fichier = Path.Combine(Path.GetTempPath(), "editeur-" + Guid.NewGuid().ToString("N") + ".pdf");
            s.InitCartouche("P1", "15/12/2026", "Client", "Chantier");
            s.EcrireFichierPDF(fichier);
            byte[] octets = File.ReadAllBytes(fichier);
            File.Delete(fichier);
            return System.Text.Encoding.ASCII.GetString(octets, 0, 8);
        }

        /// <summary>Names of the blocks the plan's ENTITIES section inserts, with their count.</summary>
        public static Dictionary<string, int> Inserts(string dxf)
        {
            string[] l = dxf.Replace("\r", "").Split('\n').Select(x => x.Trim()).ToArray();
            int debut = Array.IndexOf(l, "ENTITIES");
            var res = new Dictionary<string, int>();
            for (int i = debut; i >= 0 && i + 3 < l.Length; i++)
            {
                if (l[i] == "ENDSEC") break;
                if (l[i] != "INSERT" || l[i - 1] != "0") continue;
                for (int j = i + 1; j + 1 < l.Length && l[j] != "0"; j += 2)
                    if (l[j] == "2") { res[l[j + 1]] = res.TryGetValue(l[j + 1], out int n) ? n + 1 : 1; break; }
            }
            return res;
        }

        /// <summary>Parts of the structure: reference -> automatic count.</summary>
        public static Dictionary<string, int> Pieces(om_Structure s)
        {
            return s.mesCompteursPiece.Where(c => c.nombreAuto != 0)
                .GroupBy(c => c.piece.Reference).ToDictionary(g => g.Key, g => g.Sum(c => c.nombreAuto));
        }
    }

    /// <summary>
    /// Answers the modal forms the code opens, in turn: each action gets the next form (not a
    /// message box) once it is shown and must close it. Message boxes are answered with the
    /// answer given and their texts kept.
    /// </summary>
    internal sealed class Modales : IDisposable
    {
        public readonly List<string> Textes = new List<string>();
        public readonly List<string> Fenetres = new List<string>();
        public DialogResult Reponse = DialogResult.OK;
        public Exception Erreur;
        private readonly Queue<Action<Form>> actions;
        private readonly HashSet<Form> vues = new HashSet<Form>();
        private readonly Timer timer = new Timer { Interval = 50 };

        public Modales(params Action<Form>[] actions)
        {
            this.actions = new Queue<Action<Form>>(actions);
            foreach (Form f in Application.OpenForms) vues.Add(f);
            timer.Tick += Tick;
            timer.Start();
        }

        private void Tick(object sender, EventArgs e)
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!f.Visible || vues.Contains(f)) continue;
                if (f.GetType().Name.Contains("MessageBox"))
                {
                    vues.Add(f);
                    Textes.Add(f.Text + ": " + f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(f));
                    f.DialogResult = Reponse;
                    f.Close();
                    continue;
                }
                if (!f.Modal) continue;
                vues.Add(f);
                Fenetres.Add(f.GetType().Name);
                if (actions.Count == 0) continue;
                Action<Form> a = actions.Dequeue();
                // Run from the message loop, not inside the tick: the timer then goes on ticking
                // in the loops the action opens (its message boxes, the forms it opens).
                f.BeginInvoke((MethodInvoker)delegate
                {
                    try
                    {
                        a(f);
                        if (!f.IsDisposed && f.Visible && f.DialogResult == DialogResult.None)
                            throw new InvalidOperationException(f.GetType().Name + " stayed open; boxes: " + string.Join(" | ", Textes));
                    }
                    catch (Exception ex)
                    {
                        Erreur = Erreur ?? ex;
                        f.DialogResult = DialogResult.Cancel;
                        f.Close();
                    }
                });
                return;
            }
        }

        /// <summary>Throws what an action threw.</summary>
        public void Verifier()
        {
            if (Erreur != null) throw new Exception("Action on a modal form failed", Erreur);
        }

        public void Dispose() { timer.Dispose(); }

        /// <summary>The action that picks a material in FM_ChoixMateriel (its tile's click).</summary>
        public static Action<Form> Choix(om_Structure.typeStructure type)
        {
            return f =>
            {
                UC_Materiel uc = f.Controls.Cast<Control>().SelectMany(Tous).OfType<UC_Materiel>().First(u => u.TypeMat == type);
                Editors.Appel(uc, "pictureBoxMateriel_Click", null, EventArgs.Empty);
            };
        }

        public static IEnumerable<Control> Tous(Control c)
        {
            yield return c;
            foreach (Control e in c.Controls)
                foreach (Control x in Tous(e)) yield return x;
        }
    }
}
