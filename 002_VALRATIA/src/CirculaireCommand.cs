/*
 * Opens the modal dialog of NoemiCirculaire on the active document. Escape during a pick inside it
 * ends the command as cancelled. An invalid CSV file is reported with its path, line and message
 * and fails the command. Other exceptions reach CommandUtils through Execute, and unlike the CEP
 * commands no licence check runs here.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;

using VALRATIA;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    class CirculaireCommand : IExternalCommand
    {
        ExternalCommandData commandData;
        Document document;

        public Autodesk.Revit.UI.Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            // Wrapped by CommandUtils so exceptions not caught below get the shared handling.
            return CommandUtils.Execute(this.InternalExecute, commandData, ref message, elements);
        }
        
        private Autodesk.Revit.UI.Result InternalExecute(
            ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            // The command data and document are stored on the instance before the dialog object is
            // built from them.
            this.commandData = commandData;
            this.document = commandData.Application.ActiveUIDocument.Document;

            try
            {
                NoemiCirculaire circulaire = new NoemiCirculaire(this.commandData, this.document);
                circulaire.ModalDialogCirculaire();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                return Autodesk.Revit.UI.Result.Cancelled;

            }
            catch (InvalidCsvFileException e)
            {
                Autodesk.Revit.UI.TaskDialog.Show(
                    "Fichier CSV non valide",
                    string.Format(
                        "Des erreurs ont été trouvées dans le fichier CSV {0} à la ligne {1} : {2}",
                        e.CsvFullPath,
                        e.LineNumber,
                        e.Message));
                return Autodesk.Revit.UI.Result.Failed;
            }

            return Autodesk.Revit.UI.Result.Succeeded;
        }

        
    }
}
