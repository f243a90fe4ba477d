using System;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    /// <summary>Reports an error a command did not expect.</summary>
    internal static class ErrorReportManager
    {
        /// <summary>Shows the error to the user; the command then ends as Failed.</summary>
        public static bool HandleUnexpectedException(Exception exception)
        {
            TaskDialog dialog = new TaskDialog("Erreur");
            dialog.MainInstruction = exception.Message;
            dialog.ExpandedContent = exception.ToString();
            dialog.Show();
            return true;
        }
    }
}
