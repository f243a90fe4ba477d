using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using AcadRunner;
using AcadStandIn;
using Microsoft.Win32;
using Xunit;

namespace NOEMI_CAD.Tests
{
    // The add-in's commands run as the host runs them (the runner's Host.Run), on a fresh drawing,
    // the points and the main program's editors answered by the input, as a user would.
    public class NoemiCadTests
    {
        private static readonly string Work = Path.Combine(Path.GetTempPath(), "NOEMI_CAD.Tests-" + Process.GetCurrentProcess().Id);
        // The main program's build output, with its data files and NOEMI_ent.exe, holds the add-in here.
        private static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
        private static readonly Assembly AddIn = typeof(NOEMI_CAD.NoemiCad).Assembly;
        private static readonly string Temp = Path.Combine(Work, "Temp");

        private StringWriter log;

        static NoemiCadTests()
        {
            // What Windows sets (LOCALAPPDATA, whose Temp folder the add-in writes to) and what the installer writes.
            Environment.SetEnvironmentVariable("LOCALAPPDATA", Work);
            Directory.CreateDirectory(Temp);
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));
        }

        public NoemiCadTests()
        {
            // a fresh install of the main program: no user, no licence, no date of last check
            Registry.CurrentUser.DeleteSubKeyTree(@"Software\NOEMI", false);
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\NOEMI\TELTARIX"))
                key.SetValue("Path", Bin.EndsWith(Path.DirectorySeparatorChar.ToString()) ? Bin : Bin + Path.DirectorySeparatorChar);
        }

        // Runs one command on a new drawing (a new instance of the add-in's class) and returns what it sent.
        private List<string> Run(string command, string input)
        {
            Session.Reset(new StringReader(""));
            return Again(command, input);
        }

        // Runs one more command on the same drawing.
        private List<string> Again(string command, string input)
        {
            log = new StringWriter();
            Session.Out = log;
            Session.Sent.Clear();
            Host.Run(AddIn, command, new StringReader(input));
            return Session.Sent.ToList();
        }

        private static readonly Regex Draw = new Regex(
            "^\\(dessiner_structure_CEP \"(?<dxf>[^\"]+)\" \"(?<nom>NOEMI - CEP \\d{8}T\\d{6})\" (?<x>-?[0-9.E-]+) (?<y>-?[0-9.E-]+) (?<z>-?[0-9.E-]+) (?<a>-?[0-9.E-]+)\\)\r$");

        // The draw call names the DXF just written in the temp folder, with the LISP string's doubled backslashes.
        private static Match CheckDrawn(List<string> sent)
        {
            string lisp = Assert.Single(sent);
            Match m = Draw.Match(lisp);
            Assert.True(m.Success, lisp);
            string dxf = m.Groups["dxf"].Value.Replace("\\\\", "\\");
            Assert.Equal(Temp + "\\" + m.Groups["nom"].Value + ".dxf", dxf);
            Assert.True(File.Exists(dxf), dxf);
            string text = File.ReadAllText(dxf);
            Assert.Contains("SECTION", text);
            Assert.EndsWith("EOF", text.TrimEnd());
            return m;
        }

        private static double Num(Match m, string group) => double.Parse(m.Groups[group].Value, System.Globalization.CultureInfo.InvariantCulture);

        // What the user chooses in ENT_Automatique before OK: each list a choice, the bays of the facade.
        private static readonly string AlsazoChoices = string.Concat(new[] {
            "cbb_EpingleAuvent", "cbb_OrientationPP", "cbb_DiagoP", "cbb_MoiseB", "cbb_TypeCsl", "cbb_ProtecCouvreur", "cbb_Calage",
            "cbb_ChoixDepFacade", "cbb_FinitionExt", "cbb_FinitionInt", "cbb_GardeCorps", "cbb_Diagonales", "cbb_NiveauPlancher",
            "cbb_TrappeAcces", "cbb_LargeurMaille" }.Select(c => "pick " + c + " 0\n"));

        [Fact]
        public void CrabCentresTheFacadeAlongThePickedLine()
        {
            // two 3 m bays on a 10 m line: the structure starts 2 m from the first point, 0.15 m off the line
            Match m = CheckDrawn(Run("CRAB", "0,0\n10,0\n" + AlsazoChoices + "set num_M300 2\nclick bt_Valider\n"));
            Assert.Equal(2, Num(m, "x"), 6);
            Assert.True(Num(m, "y") <= -0.15);
            Assert.Equal(0, Num(m, "a"), 6);
        }

        [Fact]
        public void CrabvDrawsTheVolumeInThePickedRectangle()
        {
            // a 10 m x 6 m rectangle: the editor opens on its bays, the volume is drawn in it
            Match m = CheckDrawn(Run("CRABV", "0,0\n10,6\n0,6\nclick bt_Valider\n"));
            Assert.Contains("[dialog] FM_Volume", log.ToString());
            Assert.Equal(90, Num(m, "a"), 6);
        }

        [Fact]
        public void TecDrawsInThePickedRectangle()
        {
            Match m = CheckDrawn(Run("TEC", "0,0\n10,6\n0,6\nclick bt_Valider\n"));
            Assert.Contains("[dialog] FM_TaldaNor", log.ToString());
            Assert.Equal(90, Num(m, "a"), 6);
        }

        [Fact]
        public void HcrabDrawsTheTowerBesideThePickedLine()
        {
            Match m = CheckDrawn(Run("HCRAB", "0,0\n0,10\nclick bt_Ok\n"));
            // a line along +Y: the angle in degrees, the tower centred along it and set off to its right (+X)
            Assert.Equal(90, Num(m, "a"), 6);
            Assert.True(Num(m, "x") > 0.15);
            Assert.InRange(Num(m, "y"), 0, 5);
            Assert.Equal(0, Num(m, "z"), 6);
        }

        [Fact]
        public void CircuDrawsAtTheFirstPointOfTheRadius()
        {
            Match m = CheckDrawn(Run("CIRCU", "5,2,1\n5,12\nclick bt_Ok\n"));
            Assert.Equal(5, Num(m, "x"), 6);
            Assert.Equal(2, Num(m, "y"), 6);
            Assert.Equal(1, Num(m, "z"), 6);
            Assert.Equal(90, Num(m, "a"), 6);
        }

        [Fact]
        public void CircuRefusesADiameterUnder7m10()
        {
            // a 3.5 m radius: the alert, no editor, nothing drawn
            Assert.Empty(Run("CIRCU", "0,0\n3.5,0\nanswer OK\n"));
            Assert.Contains("[alert] Distance trop petite !!!", log.ToString());
            Assert.DoesNotContain("[dialog]", log.ToString());
        }

        [Fact]
        public void EditorCancelledDrawsNothing()
        {
            int dxf = Directory.GetFiles(Temp, "*.dxf").Length;
            Assert.Empty(Run("HCRAB", "0,0\n0,10\nclick bt_Annule\n"));
            Assert.Contains("[dialog] FM_Helicrab", log.ToString());
            Assert.Equal(dxf, Directory.GetFiles(Temp, "*.dxf").Length);
        }

        [Fact]
        public void AnswerIsNoButtonOfTheEditor()
        {
            // "answer" closes message boxes only: the editor stays open, past its own checks, until its button is clicked
            Assert.Empty(Run("HCRAB", "0,0\n0,10\nanswer OK\nclick bt_Annule\n"));
            Assert.Contains("FM_Helicrab is no message box", log.ToString());
        }

        [Fact]
        public void CepRefusedUntilTheLicenceIsChecked()
        {
            Assert.Empty(Run("CEP", "answer OK\n"));
            Assert.Contains("[alert] Licence NOEMI invalide", log.ToString());
            Assert.DoesNotContain("Spécifiez", log.ToString()); // no point asked
        }

        [Fact]
        public void VerifLicenceRefusedByTheServiceKeepsCepClosed()
        {
            // no NOEMI user is registered on this machine, and the licence service refuses every one
            Assert.Equal(new[] { "(FIN_VERIF_LICENCE_NOEMI 0)\r" }, Run("VERIF_LICENCE_NOEMI", "answer OK\n"));
            Assert.Contains("[alert] Utilisateur NOEMI invalide", log.ToString());
            Assert.Empty(Again("CEP", "answer OK\n"));
            Assert.Contains("[alert] Licence NOEMI invalide", log.ToString());
        }

        [Fact]
        public void CepBehindTheLicenceDrawsTheCalculatedStructure()
        {
            Assert.Empty(Run("CEP", "answer OK\n"));
            // what a passed VERIF_LICENCE_NOEMI leaves on the drawing's instance of the add-in
            var instances = (System.Collections.IDictionary)typeof(Host).GetField("instances", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            object cad = instances[Tuple.Create((object)Session.Documents.MdiActiveDocument, typeof(NOEMI_CAD.NoemiCad))];
            typeof(NOEMI_CAD.NoemiCad).GetField("isLicence", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(cad, true);

            // Mono's GDI+ refuses the zero-size arc that the form's first paint may draw (Cadre.draw): kept, not fatal.
            var paint = new List<Exception>();
            System.Threading.ThreadExceptionEventHandler keep = (s, e) => paint.Add(e.Exception);
            System.Windows.Forms.Application.ThreadException += keep;
            Match m;
            try { m = CheckDrawn(Again("CEP", "0,0\n10,6\n0,6\nclick bt_Valider\n")); }
            finally { System.Windows.Forms.Application.ThreadException -= keep; }
            Assert.Contains("[window] FM_CalculVolume", log.ToString());
            Assert.Equal(90, Num(m, "a"), 6);
        }

        [Fact]
        public void NomAsksTheLispSideForThePartsListFile()
        {
            string lisp = Assert.Single(Run("NOM", ""));
            Assert.Equal("(lancer_DEC_noemi \"" + (Temp + "\\noemi_dec.xml").Replace("\\", "\\\\") + "\")\r", lisp);
        }

        [Fact]
        public void LancerDecStartsTheMainProgramWithDec()
        {
            var before = new HashSet<int>(Process.GetProcesses().Select(p => p.Id));
            Run("LANCER_DEC_NOEMI", "");
            string file = Temp + "\\noemi_dec.xml";
            Process started = null;
            string[] args = null;
            for (int i = 0; i < 100 && started == null; i++)
            {
                foreach (Process p in Process.GetProcesses().Where(p => !before.Contains(p.Id)))
                {
                    string[] a = CommandLine(p.Id);
                    if (a.Any(x => x.EndsWith("NOEMI_ent.exe"))) { started = p; args = a; break; }
                }
                if (started == null) System.Threading.Thread.Sleep(50);
            }
            Assert.NotNull(started);
            try
            {
                string exe = args.First(x => x.EndsWith("NOEMI_ent.exe"));
                Assert.Equal(Path.Combine(Bin, "NOEMI_ent.exe"), Path.GetFullPath(exe));
                Assert.Equal(new[] { "dec", file }, args.SkipWhile(x => x != exe).Skip(1).ToArray());
            }
            finally
            {
                started.Kill();
                started.WaitForExit();
            }
        }

        // The arguments a process was started with (Linux /proc).
        private static string[] CommandLine(int pid)
        {
            try { return File.ReadAllText("/proc/" + pid + "/cmdline").Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries); }
            catch (IOException) { return new string[0]; }
            catch (UnauthorizedAccessException) { return new string[0]; }
        }
    }
}
