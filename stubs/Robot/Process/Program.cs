// Stand-in for the Robot Structural Analysis program itself, the window a user opens before
// exporting (NoemiRSACommand waits for a process named "Robot"). The model it would show lives in
// the RobotOM stand-in (stubs/Robot), inside the program that drives it; this process only stays
// up, named Robot, until it is stopped.
using System;
using System.Diagnostics;
using System.Threading;

namespace RobotOM
{
    internal static class Program
    {
        private static void Main()
        {
            Console.WriteLine("Robot running, process " + Process.GetCurrentProcess().Id);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
