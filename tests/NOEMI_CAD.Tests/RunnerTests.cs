using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Xunit;

namespace NOEMI_CAD.Tests
{
    // The host's runner (stubs/AutoCAD/Runner) as the README starts it: its settings and the end of its input.
    public class RunnerTests
    {
        private static readonly string Runner = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutoCAD.Runner.exe");

        [Fact]
        public void LicenceClientAndUpdateFeedPointAtThisMachine()
        {
            // NOEMI_CAD's licence client (S_NoemiService) and update feed read these from the runner's .config
            var settings = XDocument.Load(Runner + ".config").Descendants("appSettings").Elements("add");
            foreach (string key in new[] { "ServiceNoemi", "Maj2PathWeb" })
                Assert.Equal("127.0.0.1", new Uri(settings.Single(a => (string)a.Attribute("key") == key).Attribute("value").Value).Host);
        }

        [Fact]
        public void InputEndingOnAMessageBoxEndsTheRun()
        {
            // no input line answers the licence check's message (demo days left, or an incomplete install)
            var info = new ProcessStartInfo("mono", "\"" + Runner + "\" \"" + typeof(NOEMI_CAD.NoemiCad).Assembly.Location + "\" CEP")
            { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true };
            using (Process p = Process.Start(info))
            {
                p.StandardInput.Close();
                var output = p.StandardOutput.ReadToEndAsync();
                if (!p.WaitForExit(60000)) p.Kill();
                Assert.True(p.HasExited && p.ExitCode == 3, output.Result);
                Assert.EndsWith("[runner] end of input on a message box: run ended", output.Result.TrimEnd());
            }
        }
    }
}
