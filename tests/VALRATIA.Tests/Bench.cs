using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using RevitRunner;

namespace VALRATIA.Tests
{
    /// <summary>
    /// What the runner's sample script sets up, once for all tests: a work folder holding the
    /// sample library at C:\ProgramData\NOEMI\Revit\2022\BIB-CONTOSO (MONO_IOMAP maps it to
    /// ./C:/ProgramData/..., and Mono's directory listings reach it by its Windows name), a NOEMI
    /// installation folder in the registry, and the runner's host started on the add-in's manifest.
    /// </summary>
    public sealed class Bench
    {
        private static Bench instance;
        public static Bench Instance => instance ?? (instance = new Bench());

        public readonly string Work;
        public readonly string Repository;
        public readonly string Library;
        public readonly string NoemiPath;
        public readonly StringWriter Output = new StringWriter();
        public readonly Host Host;

        private Bench()
        {
            // The tests may run from a shadow copy: the sample files are beside the original.
            string bin = Path.GetDirectoryName(new Uri(typeof(Bench).Assembly.CodeBase).LocalPath);
            string sample = Path.Combine(bin, "sample");
            Repository = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", ".."));
            Work = Path.Combine(Path.GetTempPath(), "valratia-tests-" + Process.GetCurrentProcess().Id);
            Directory.CreateDirectory(Work);
            Environment.CurrentDirectory = Work;

            Library = Path.Combine(Work, "C:", "ProgramData", "NOEMI", "Revit", "2022", "BIB-CONTOSO");
            Copy(Path.Combine(sample, "BIB-CONTOSO"), Library);
            Shell("ln -s \"C:/ProgramData/NOEMI/Revit/2022/BIB-CONTOSO\" \"" + Path.Combine(Work, @"C:\ProgramData\NOEMI\Revit\2022\BIB-CONTOSO") + "\"");
            Directory.CreateDirectory(Path.Combine(Work, "C:", "temp"));

            NoemiPath = Path.Combine(Work, "noemi");
            // The main program's data (EE, Resources, beside NOEMI_ent.exe in the build).
            Copy(Path.Combine(bin, "EE"), Path.Combine(NoemiPath, "EE"));
            Copy(Path.Combine(bin, "Resources"), Path.Combine(NoemiPath, "Resources"));
            // The main program's forms read their images with System.Drawing, to which MONO_IOMAP
            // does not apply: each image is also reachable under its Windows name taken literally.
            Shell("cd \"" + NoemiPath + "\" && find Resources -type f | while read f; do ln -s \"$f\" \"\\\\${f//\\//\\\\}\"; done");
            Copy(Path.Combine(bin, "RSA_NOEMI"), Path.Combine(NoemiPath, "EE", "RSA_NOEMI"));
            using (var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\NOEMI\TELTARIX"))
                key.SetValue("Path", NoemiPath + "/");

            // An installed Robot has its user folder (CfgUsr), where the export copies NOEMI's labels.
            string appData = Path.Combine(Work, "appdata");
            Directory.CreateDirectory(Path.Combine(appData, "Autodesk", "Robot Structural Analysis Professional 2024", "CfgUsr"));
            Environment.SetEnvironmentVariable("APPDATA", appData);
            string local = Path.Combine(Work, "local");
            Directory.CreateDirectory(Path.Combine(local, "Temp"));
            Environment.SetEnvironmentVariable("LOCALAPPDATA", local);

            Host = new Host(Output);
            Host.Start(Path.Combine(bin, "NoemiVALRATIA.addin"));
        }

        private static void Shell(string command)
        {
            var start = new ProcessStartInfo("bash") { UseShellExecute = false, RedirectStandardInput = true };
            using (Process p = Process.Start(start))
            {
                p.StandardInput.WriteLine(command);
                p.StandardInput.Close();
                p.WaitForExit();
            }
        }

        private static void Copy(string from, string to)
        {
            Directory.CreateDirectory(to);
            foreach (string f in Directory.GetFiles(from)) File.Copy(f, Path.Combine(to, Path.GetFileName(f)), true);
            foreach (string d in Directory.GetDirectories(from)) Copy(d, Path.Combine(to, Path.GetFileName(d)));
        }

        /// <summary>A new project from the stand-in project lines (see Host.Open); families are named from the library.</summary>
        public Document Open(params string[] projectLines)
        {
            string file = Path.Combine(Library, "projet.txt");
            File.WriteAllLines(file, projectLines);
            return Host.Open(file);
        }

        /// <summary>Runs a command as the runner does, with the user's answers; returns what it printed.</summary>
        public string Run(string command, out Result result, params string[] input)
        {
            Host.UseInput(new StringReader(string.Join("\n", input)));
            int start = Output.GetStringBuilder().Length;
            result = Host.Run(command);
            return Output.ToString().Substring(start);
        }

        public Document Document => Host.Document;

        public T[] All<T>() where T : Element => Document.AllElements.OfType<T>().ToArray();

        public FamilyInstance Part(string typeName) => All<FamilyInstance>().First(i => i.Name == typeName);

        /// <summary>
        /// Closes the main program's message boxes (warnings, information) as a user reading
        /// them would, with their first button, for as long as the action runs.
        /// </summary>
        public static void ClosingMessageBoxes(Action action)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form box in System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
                {
                    instance?.Output.WriteLine("  [message] " + box.Text + ": " + string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)));
                    Button first = box.Controls.OfType<Button>().OrderBy(b => b.Left).FirstOrDefault();
                    if (first != null) first.PerformClick(); else box.Close();
                }
            };
            timer.Start();
            try { action(); }
            finally { timer.Stop(); timer.Dispose(); }
        }



        /// <summary>
        /// Answers the next modal form of type T: once it is shown, act gets it (to fill it in
        /// and close it), as a user would.
        /// </summary>
        public static void Answer<T>(Action<T> act) where T : Form
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                T form = System.Windows.Forms.Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
                if (form == null) return;
                timer.Stop();
                timer.Dispose();
                act(form);
                // A form the answer could not close is closed after a while, so that a test fails rather than waits.
                var guard = new Timer { Interval = 15000 };
                guard.Tick += (s2, e2) => { guard.Stop(); guard.Dispose(); if (form.Visible) form.Close(); };
                guard.Start();
            };
            timer.Start();
        }
    }
}
