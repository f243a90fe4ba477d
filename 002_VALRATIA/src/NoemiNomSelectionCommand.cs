/*
 * Revit command that exports the names of the chosen elements. It uses the current selection when
 * there is one, otherwise asks for a rectangle selection, and passes the elements with the
 * document to ExportUtils.ExportNomS. Cancelling returns Cancelled.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;
using Noemi.Export;

namespace VALRATIA
{
    /// <summary>
    ///     Noemi nom selection command.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    internal class NoemiNomSelectionCommand : IExternalCommand
    {
        /// <summary>
        ///     Executes the given command data.
        /// </summary>
        /// <param name="commandData">The command data.</param>
        /// <param name="message">The message.</param>
        /// <param name="elements">The elements.</param>
        /// <returns></returns>
        public Result Execute(
            ExternalCommandData commandData,
            ref string message,
            ElementSet elements)
        {
            // InternalExecute is passed as the delegate run by CommandUtils.Execute, with the same
            // arguments.
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        /// <summary>
        ///     Internals the execute.
        /// </summary>
        /// <param name="commandData">The command data.</param>
        /// <param name="message">The message.</param>
        /// <param name="elements">The elements.</param>
        /// <returns></returns>
        private static Result InternalExecute(
            ExternalCommandData commandData,
            ref string message,
            ElementSet elements)
        {
            try
            {
                Document doc = commandData.Application.ActiveUIDocument.Document;

                ICollection<ElementId> ids = commandData.Application.ActiveUIDocument.Selection.GetElementIds();

                IEnumerable<Element> selectedElements;
                // An existing selection takes priority; the rectangle prompt appears only when
                // nothing is selected.
                if (ids.Count > 0)
                    selectedElements = ids.Select(r => doc.GetElement(r));
                else
                    selectedElements = commandData.Application.ActiveUIDocument.Selection
                        .PickElementsByRectangle("Sélectionnez les éléments.");

                ExportUtils.ExportNomS(selectedElements, doc);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // Pressing Esc during the rectangle pick, or any OperationCanceledException from
                // the export, ends as Cancelled rather than as a failure; other exceptions leave
                // this method.
                return Result.Cancelled;
            }

            return Result.Succeeded;
        }
    }
}
