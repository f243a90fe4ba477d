/*
 * Starts the program once per executable path. A second launch of the same file forwards its
 * arguments to the running copy and exits. On Windows it forwards through the window handle of
 * that copy via MessageWin32. Under Mono, which has no such handles, it forwards through a named
 * pipe that the first copy listens on from a background thread and replays as a WM_COPYDATA
 * message. The first copy sets up Constante from its startup folder and runs FM_Start. The finally
 * block closes S_NoemiService on every exit path, including the early return after forwarding.
 */
namespace Noemi {

    using System;
    using System.Diagnostics;
    using System.IO;
    using System.IO.Pipes;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Threading;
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
                // "dec" and "sync" take the file from the second argument; any other first
                // argument is itself the file. "dec" or "sync" with no second argument throws
                // IndexOutOfRangeException, which the outer catch reports.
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
                // Matching on the module file name, not only the process name, lets copies
                // installed in different folders run side by side.
                foreach (Process process in Process.GetProcessesByName(current.ProcessName)) {
                    try {
                        if (process.Id != current.Id && process.MainModule.FileName == current.MainModule.FileName) {
                            // If the matched copy has no main window yet, its handle is zero. The
                            // loop still stops, and this launch then behaves as the first copy,
                            // unless the Mono pipe connects.
                            otherInstance = process.MainWindowHandle;
                            break;
                        }
                    } catch (System.ComponentModel.Win32Exception) {
                        // A process whose module cannot be read belongs to another user; it is skipped.
                    }
                }
                // Mono has neither the window handles of other processes nor user32: there the first
                // copy listens on a pipe (ecouterCopies) and the second copy sends through it.
                NamedPipeClientStream copieMono = (otherInstance == IntPtr.Zero && isMono) ? connecterCopie() : null;
                if (otherInstance != IntPtr.Zero || copieMono != null) {
                    // Examples: args ["sync","a.ent"] give "sync;a.ent", and args ["a.ent"] give
                    // ";a.ent". The mode always sits before the first semicolon, with an empty
                    // mode for a plain open.
                    if (args.Length > 0) {
                        string argMessage;
                        if (isDecompress) {
                            argMessage = "dec;" + ext;
                        } else if (isSync) {
                            argMessage = "sync;" + ext;
                        } else {
                            argMessage = ";" + ext;
                        }
                        if (copieMono != null) {
                            // Disposing the writer closes the pipe; that close is what ends
                            // ReadToEnd in the listening copy.
                            using (StreamWriter writer = new StreamWriter(copieMono)) { writer.Write(argMessage); }
                        } else
                        MessageWin32.SendString(otherInstance, argMessage);
                    }
                    // With no arguments the second copy only connects and closes. The listener
                    // then reads an empty string and drops it.
                    if (copieMono != null) copieMono.Dispose();
                    return;
                }
                // The listener starts before the main form so that launches during start-up can
                // connect. It is a background thread, so it does not keep the process alive after
                // Run returns.
                if (isMono) new Thread(ecouterCopies) { IsBackground = true }.Start();

                Constante.initConstante(System.Windows.Forms.Application.StartupPath);

                System.Windows.Forms.Application.Run(new FM_Start());
            } catch (Exception e) {
                NoemiError err = new NoemiError("Erreur d'application, impossible de lancer NOEMI 3D.", "\nNoemi.Program.Main()", e.Message + "\n" + e.StackTrace + "\n" + e.InnerException);
                err.ShowError();
                err.PushError();
            } finally {
                S_NoemiService.Instance.Close();
            }
        }

        private static readonly bool isMono = Type.GetType("Mono.Runtime") != null;

        // Mono: the pipe is named after the program's folder, so that copies installed in other
        // folders do not block each other.
        private static readonly string nomPipe = "NOEMI_ent_" + BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(Path.GetDirectoryName(typeof(Program).Assembly.Location)))).Replace("-", "");

        private static NamedPipeClientStream connecterCopie() {
            NamedPipeClientStream pipe = new NamedPipeClientStream(".", nomPipe, PipeDirection.Out);
            // Waits up to 300 ms. A timeout or any other error means no copy is listening, so null
            // is returned and this launch carries on as the first copy.
            try { pipe.Connect(300); return pipe; } catch { pipe.Dispose(); return null; }
        }

        /// <summary>
        /// Mono: hands what a second copy sends to the main window as the WM_COPYDATA that
        /// Windows would deliver there (FM_Tableau.WndProc).
        /// </summary>
        private static void ecouterCopies() {
            while (true) {
                // One server stream serves one client. The using block disposes it after each
                // message, even on continue, and the loop opens a fresh one.
                using (NamedPipeServerStream pipe = new NamedPipeServerStream(nomPipe)) {
                    pipe.WaitForConnection();
                    string msg = new StreamReader(pipe).ReadToEnd();
                    FM_Tableau fmTableau = Application.OpenForms.OfType<FM_Tableau>().FirstOrDefault();
                    // A message is dropped when no FM_Tableau is open yet or when it is empty.
                    if (fmTableau == null || msg.Length == 0) continue;
                    fmTableau.BeginInvoke(new Action(() => {
                        MessageWin32.COPYDATASTRUCT copyData;
                        copyData.dwData = IntPtr.Zero;
                        // cbData counts UTF-16 bytes without the terminator that
                        // StringToHGlobalUni adds, e.g. ";a.ent" has 6 characters and gives 12.
                        copyData.cbData = msg.Length * 2;
                        copyData.lpData = Marshal.StringToHGlobalUni(msg);
                        IntPtr lParam = Marshal.AllocHGlobal(Marshal.SizeOf(copyData));
                        Marshal.StructureToPtr(copyData, lParam, false);
                        Message message = Message.Create(fmTableau.Handle, MessageWin32.WM_COPYDATA, IntPtr.Zero, lParam);
                        // This runs on the UI thread through BeginInvoke and passes the message
                        // straight to the form's window target, as Windows delivery would.
                        fmTableau.WindowTarget.OnMessage(ref message);
                    }));
                }
            }
        }
    }
}
