/*
 * Runs the Alsazo tower command: Execute hands InternalExecute to the shared CommandUtils.Execute
 * as a delegate. InternalExecute stores the command data and active document, builds a NoemiAlsazo
 * from them and shows its modal dialog. Exceptions that escape the dialog are turned into Revit
 * results.
 */
using System;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    class AlsazoCommand : IExternalCommand
    {
        /// <summary>
        /// Kept in fields for the instance's lifetime and filled only by InternalExecute.
        /// </summary>
        private ExternalCommandData commandData;
        private Document document;
        public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        /// <summary>
        /// Opens the Alsazo tower dialog; a user cancel maps to Cancelled and a CSV error to
        /// Failed with details.
        /// </summary>
        private Autodesk.Revit.UI.Result InternalExecute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            this.commandData = commandData;
            document = commandData.Application.ActiveUIDocument.Document;

            try
            {
                var alsazo = new NoemiAlsazo(commandData, document);
                alsazo.ModalDialogAlsazo();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // The catch names Autodesk.Revit.Exceptions explicitly because System is imported
                // too and also defines OperationCanceledException.
                return Autodesk.Revit.UI.Result.Cancelled;
            }
            catch (InvalidCsvFileException ex)
            {
                // The path and line come from the exception, so the user can find the faulty CSV
                // row.
                TaskDialog.Show("Fichier CSV non valide", $"Des erreurs ont été trouvées dans le fichier CSV {ex.CsvFullPath} à la ligne {ex.LineNumber} : {ex.Message}");
                return Autodesk.Revit.UI.Result.Failed;
            }

            return Autodesk.Revit.UI.Result.Succeeded;
        }
    }
}
