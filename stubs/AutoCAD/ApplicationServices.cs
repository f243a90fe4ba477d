// Stand-in for the host's application and document types (Autodesk.AutoCAD.ApplicationServices):
// one document whose LISP strings are recorded and printed, modal dialogs shown as ShowDialog.
using System;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static class Application
    {
        public static DocumentCollection DocumentManager => Core.Application.DocumentManager;

        // Blocks the command until the dialog closes, as the host does.
        public static DialogResult ShowModalDialog(Form formToShow)
        {
            AcadStandIn.Session.Log("[dialog] " + formToShow.Name + " \"" + formToShow.Text + "\"");
            return formToShow.ShowDialog();
        }
    }

    public class DocumentCollection
    {
        public Document MdiActiveDocument { get; internal set; }
    }

    public class Document
    {
        internal Document()
        {
            Database = new Database();
            Editor = new Editor(this);
        }

        public Database Database { get; }
        public Editor Editor { get; }
        public DatabaseServices.TransactionManager TransactionManager => Database.TransactionManager;

        // The add-ins draw through LISP: each string is queued for the command line after the command ends.
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand)
        {
            AcadStandIn.Session.Sent.Add(command);
            AcadStandIn.Session.Log("[lisp] " + command.TrimEnd('\r', '\n'));
        }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager => AcadStandIn.Session.Documents;

        public static Version Version => typeof(Application).Assembly.GetName().Version;

        public static void ShowAlertDialog(string message)
        {
            AcadStandIn.Session.Log("[alert] " + message);
            MessageBox.Show(message, "AutoCAD");
        }

        public static object GetSystemVariable(string name)
        {
            return AcadStandIn.Session.SystemVariables.TryGetValue(name.ToUpperInvariant(), out var v) ? v : null;
        }
    }
}
