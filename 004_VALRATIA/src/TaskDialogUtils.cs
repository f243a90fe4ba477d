using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System;

namespace VALRATIA
{
    internal static class TaskDialogUtils
    {
        /// <summary>
        /// You must raised the UserException on - for example - CSV Validation to inform the user
        /// If you catch this UserException in your external command, you must open a TaskDialog
        /// with the ShowUserException() method
        /// </summary>
        public static void ShowUserException(UserException ex)
        {
            // A null argument throws. Instructions are shown only when they are non-empty.
            if (ex == null)
                throw new ArgumentNullException("ex");

            TaskDialog dialog = new TaskDialog("Erreur");
            dialog.MainInstruction = ex.Message;
            if (!string.IsNullOrEmpty(ex.Instructions))
                dialog.MainContent = ex.Instructions;
            dialog.Show();
        }

    }
}
