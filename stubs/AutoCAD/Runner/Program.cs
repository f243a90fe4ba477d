// The stand-in host's runner. Usage:
//   mono AutoCAD.Runner.exe ADDIN.dll NAME [LISP-ARGUMENT ...] < input
// NAME is a [CommandMethod] or [LispFunction] of the add-in. Before it runs, commonSC's
// TestLicence.test_licence() is called, as the add-ins' LISP menu did; a refused licence stops here.
// The input's lines answer the command's prompts (points "x,y,z", the layer of a picked object) and,
// when the input is not a terminal, its dialogs (see Driver.cs). Every string the add-in sends to the
// command line is printed as "[lisp] ...".
using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using AcadStandIn;

namespace AcadRunner
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: AutoCAD.Runner.exe ADDIN.dll NAME [LISP-ARGUMENT ...] < input");
                return 64;
            }
            Application.EnableVisualStyles();
            Host.UseCurrentThreadAsUi();
            var addin = Host.Load(args[0]);
            var input = Console.IsInputRedirected ? Console.In : null;
            if (!Host.TestLicence(addin, input))
            {
                Session.Log("[runner] licence refused: " + args[1] + " not run");
                return 2;
            }
            string[] lispArgs = new string[args.Length - 2];
            Array.Copy(args, 2, lispArgs, 0, lispArgs.Length);
            try
            {
                var result = Host.Run(addin, args[1], input, lispArgs);
                if (result != null) Session.Log("[result] " + Host.Describe(result));
                return 0;
            }
            catch (Exception e)
            {
                Session.Log("[runner] unhandled exception in " + args[1] + ": " + e);
                return 1;
            }
        }
    }
}
