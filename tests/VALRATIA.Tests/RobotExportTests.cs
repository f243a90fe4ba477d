using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Autodesk.Revit.UI;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>The bars of the selection written for Robot (C:\temp\RevitRobot.csv), then built in the running Robot.</summary>
    public class RobotExportTests
    {
        private static void OpenBay(Bench bench)
        {
            bench.Open("family Montants/Montant.rfa", "family Moises/Moise.rfa",
                "instance Montant 25m200 0 0 0", "instance Montant 25m200 8.2021 0 0", "instance Moise lc250 0 0 6.5617");
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(bench.All<Autodesk.Revit.DB.FamilyInstance>().Select(i => i.Id).ToList());
        }

        [Fact]
        public void WithRobotRunningTheModelIsBuilt()
        {
            Bench bench = Bench.Instance;
            OpenBay(bench);
            // The Robot stand-in's program, bundled under Mono as a native "Robot" beside Robot.exe.
            string robotExe = Path.Combine(bench.Repository, "stubs", "Robot", "Process", "bin", "Release", "net48", "Robot");
            Process robot = Process.Start(new ProcessStartInfo(robotExe) { UseShellExecute = false, RedirectStandardOutput = true });
            try
            {
                for (int i = 0; i < 100 && Process.GetProcessesByName("Robot").Length == 0; i++) Thread.Sleep(100);

                bench.Run("NoemiRSACommand", out Result result);

                Assert.Equal(Result.Succeeded, result);
                // The bars, each with its id, name and ends in metres, as Robot reads them.
                string[] lines = File.ReadAllLines(Path.Combine(bench.Work, "C:", "temp", "RevitRobot.csv"));
                Assert.Equal(3, lines.Length);
                Assert.Contains(lines, l => l.EndsWith(",25m200,2.5000,0.0000,0.0000,2.5000,0.0000,2.0000"));
                Assert.Contains(lines, l => l.EndsWith(",lc250,0.0000,0.0000,2.0000,2.5000,0.0000,2.0000"));
                var structure = new RobotOM.RobotApplication().Project.Structure;
                Assert.Equal(3, structure.Bars.FreeNumber - 1);
                Assert.True(structure.Nodes.FreeNumber - 1 >= 4);
            }
            finally
            {
                robot.Kill();
                robot.WaitForExit();
            }
        }
    }
}
