namespace Noemi {

    using System;
    using System.Diagnostics;
    using System.Windows.Forms;
    using Presentation;
    using Utilitaires;

    internal static class Program {

        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        public static void Main(string[] args) {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            try {
                string ext = null;
                bool isDecompress = false;
                bool isSync = false;
                // "dec" and "sync" need a second argument; with only the keyword, args[1] throws
                // and the catch below reports a start failure.
                if (args.Length > 0) {
                    switch (args[0]) {
                        case "dec":
                            isDecompress = true;
                            ext = args[1];
                            break;
                        case "sync":
                            isSync = true;
                            ext = args[1];
                            break;
                        default:
                            ext = args[0];
                            break;
                    }
                }
                IntPtr otherInstance = IntPtr.Zero;
                Process current = Process.GetCurrentProcess();
                // Another copy counts only when it runs from the same executable file, so copies
                // installed in other folders do not block each other.
                foreach (Process process in Process.GetProcessesByName(current.ProcessName)) {
                    if (process.Id != current.Id && process.MainModule.FileName == current.MainModule.FileName) {
                        // A copy with no main window yet gives IntPtr.Zero, so this one goes on to
                        // start as well.
                        otherInstance = process.MainWindowHandle;
                        break;
                    }
                }
                // Sends the arguments as "mode;file", with an empty mode for a plain open, then
                // exits without opening a window.
                if (otherInstance != IntPtr.Zero) {
                    if (args.Length > 0) {
                        string argMessage;
                        if (isDecompress) {
                            argMessage = "dec;" + ext;
                        } else if (isSync) {
                            argMessage = "sync;" + ext;
                        } else {
                            argMessage = ";" + ext;
                        }
                        MessageWin32.SendString(otherInstance, argMessage);
                    }
                    return;
                }

                // Must come before FM_Start, since every path in Constante depends on noemiPath.
                Constante.initConstante(System.Windows.Forms.Application.StartupPath);

                System.Windows.Forms.Application.Run(new FM_Start());
            } catch (Exception e) {
                NoemiError err = new NoemiError("Erreur d'application, impossible de lancer NOEMI 3D.", "\nNoemi.Program.Main()", e.Message + "\n" + e.StackTrace + "\n" + e.InnerException);
                err.ShowError();
                err.PushError();
            } finally {
                // Runs even after the early return for a second copy and after a start error.
                S_NoemiService.Instance.Close();
            }
        }
    }
}
