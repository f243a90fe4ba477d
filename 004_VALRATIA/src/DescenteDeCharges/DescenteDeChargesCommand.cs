/*
 * Ribbon command that toggles the load-descent window. Each run asks the application singleton
 * whether the window is shown and passes the opposite state back, so a second run undoes the
 * first. The command body runs through CommandUtils.Execute.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace VALRATIA.DescenteDeCharges
{
    /// <summary>
    /// With manual transaction mode Revit opens no transaction for this command, so any model
    /// change would need its own Transaction.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class DescenteDeChargesCommand : IExternalCommand
    {
        private ExternalCommandData commandData;
        private Document document;

        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            // Utilisation de la méthode utilitaire pour exécuter l'action
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        // Méthode interne qui contient la logique principale de la commande
        private Result InternalExecute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            this.commandData = commandData;
            this.document = commandData.Application.ActiveUIDocument.Document;
            // Affichage la fenêtre du tableau

            try
            {

                // If Revit raises OperationCanceledException here, the command reports Cancelled;
                // other exceptions leave this method.
                Application.thisApp.SetWindowDDCVisibility(commandData.Application, !Application.thisApp.WindowIsDDCShown(commandData.Application));

            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                return Result.Cancelled;
            }

            return Result.Succeeded;
        }


    }
}
