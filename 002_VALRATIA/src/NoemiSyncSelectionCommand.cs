/*
 * Sends the user's elements to ExportUtils.ExportSyncS. The current selection is used when it
 * holds anything; otherwise the user picks by rectangle. Cancelling the pick returns Cancelled,
 * while any other exception is not caught here and goes up to CommandUtils.Execute.
 */
using System;

using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;

using VALRATIA.Utils;
using System.Collections.Generic;
using Autodesk.Revit.DB;
using System.Linq;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    internal class NoemiSyncSelectionCommand : IExternalCommand
    {
        /// <summary>Intern's point for the command.</summary>
        /// <remarks>This command export the user's selection to the sync file.</remarks>
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        #region Intern's commande
        /// <summary>Real command.</summary>
        static Result InternalExecute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                // Récupère les documents Revit
                var uiDoc = commandData.Application.ActiveUIDocument;
                var doc = uiDoc.Document;
                var selectedIds = uiDoc.Selection.GetElementIds();
                // The Select is lazy: elements are fetched from the document only as ExportSyncS
                // enumerates them. An empty rectangle pick passes an empty sequence.
                IEnumerable<Element> selectedElements;
                if (selectedIds.Count > 0)
                    selectedElements = selectedIds.Select(r => doc.GetElement(r));
                else
                    selectedElements = uiDoc.Selection.PickElementsByRectangle("Sélectionnez les éléments.");

                // export selection to sync file 
                ExportUtils.ExportSyncS(selectedElements, doc);

                return Result.Succeeded;
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                return Result.Cancelled;
            }
        }
        #endregion
    }
}
