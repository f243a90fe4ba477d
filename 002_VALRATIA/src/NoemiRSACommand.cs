/*
 * Exports chosen Revit elements to Robot through a CSV file. The command uses the current
 * selection, or asks for a rectangle pick when nothing is selected. ExportRSA collects the bars
 * and writes them to a fixed CSV path. The command then waits until a Robot process runs before
 * opening a new Robot project and importing that CSV. Cancelling the pick or the wait returns
 * Cancelled; any other exception is shown and returns Failed.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using Noemi;

using VALRATIA.Structure;

using ScaffRvtToRsa.Core;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    internal class NoemiRSACommand : IExternalCommand
    {
        /// <summary>
        /// Initialised when the class is first used; it is handed to the Robot wrapper together
        /// with the base directory from Constante.
        /// </summary>
        private static string bardagesFilePath = Constante.CheminBase + @"\RSA_NOEMI\referentiel_bardages.txt";

        /// <summary>Intern's point for the command.</summary>
        /// <remarks>This command export the selected elements to Robot.</remarks>
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        #region Intern's commande
        /// <summary>Real command.</summary>
        static Result InternalExecute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            string csvPath = @"C:\temp\RevitRobot.csv";

            try
            {
                // Récupère les documents Revit
                var uidoc = commandData.Application.ActiveUIDocument;
                var doc = uidoc.Document;

                var selectedIds = uidoc.Selection.GetElementIds();
                // selectedIds.Select is lazy, so GetElement runs only when ListerBarres enumerates
                // the sequence.
                IEnumerable<Element> pickedElements;
                if (selectedIds.Count > 0)
                    pickedElements = selectedIds.Select(r => doc.GetElement(r));
                else
                    pickedElements = uidoc.Selection.PickElementsByRectangle("Sélectionnez les éléments.");

                // InitRSA, ListerBarres and EcrireCSV run in this order, so the CSV is complete
                // before Robot is asked to import it.
                ExportRSA ExportRSA = new ExportRSA();
                ExportRSA.InitRSA();
                ExportRSA.ListerBarres(pickedElements, doc);
                ExportRSA.EcrireCSV(csvPath);

                // Loops until a process named Robot exists; GetProcessesByName takes the name
                // without .exe. Each Ok checks again, and Cancel ends the command with the CSV
                // already written.
                while(!IsRobotRunning())
                    if (Autodesk.Revit.UI.TaskDialog.Show("Export ROBOT", "Veuillez lancer Robot.", TaskDialogCommonButtons.Ok | TaskDialogCommonButtons.Cancel) == TaskDialogResult.Cancel) return Result.Cancelled;

                // robot instance
                var RobotInterface = new ScaffRvtToRsa.Core.Robot(bardagesFilePath);
                RobotInterface.NewProject();
                RobotInterface.ImportStruct(csvPath);

                return Result.Succeeded;
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // Raised when the user presses Escape during the rectangle pick.
                return Result.Cancelled;
            }
            catch (Exception ex)
            {
                TaskDialog.Show("Err", "NoemiRSA :\n" + ex.Message);
                return Result.Failed;
            }            
        }

        private static bool IsRobotRunning()
        {
            return Process.GetProcessesByName("Robot").Length > 0;
        }
        #endregion
    }
}
