/*
 * Imports a NOEMI 3D export into Revit. InternalExecute looks for the exported file in the local
 * temp folder, asks the user to pick an insertion point, and has an AssemblyStructure on the
 * active document create the assembly from that file at the picked point. A missing file, a
 * cancelled pick and CSV errors each end in their own result.
 */
using System;
using System.IO;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    class ImportCommand : IExternalCommand
    {
        private ExternalCommandData commandData;
        private Document document;

        public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private Autodesk.Revit.UI.Result InternalExecute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            this.commandData = commandData;
            document = commandData.Application.ActiveUIDocument.Document;
            try
            {
                // Fixed path under %LOCALAPPDATA%\Temp, so no file dialog is shown during the
                // import.
                string csvFileName = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "Temp\\PlanNoemiRevit.entr");
                if (!File.Exists(csvFileName))
                {
                    TaskDialog.Show("Import", "Veuillez exporter une structure depuis NOEMI 3D.");
                    return Autodesk.Revit.UI.Result.Failed;
                };

                // Pressing Escape during the pick throws Revit's OperationCanceledException, which
                // returns Cancelled.
                XYZ location = AskForLocation();
                AssemblyStructure asm = new AssemblyStructure(document);

                asm.CreateAssemblyInstance(csvFileName, location, 0d);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                return Autodesk.Revit.UI.Result.Cancelled;
            }
            catch (InvalidCsvFileException ex)
            {
                // Shows the path and line number carried by the exception.
                TaskDialog.Show("Fichier CSV non valide", $"Des erreurs ont été trouvées dans le fichier CSV {ex.CsvFullPath} à la ligne {ex.LineNumber} : {ex.Message}");
                return Autodesk.Revit.UI.Result.Failed;
            }
            return Autodesk.Revit.UI.Result.Succeeded;
        }

        /// <summary>
        /// Shows a CSV picker that opens in the saved project's folder; an unsaved document has an
        /// empty PathName, so the dialog keeps its default folder. Cancel throws
        /// CommandCanceledException.
        /// </summary>
        private string AskForImportFileName()
        {
            System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog();
            dialog.Filter = "Fichier CSV (*.csv)|*.csv";
            Document doc = this.document;
            if (!string.IsNullOrEmpty(doc.PathName))
                dialog.InitialDirectory = Path.GetDirectoryName(doc.PathName);
            if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
                throw new CommandCanceledException();
            return dialog.FileName;
        }

        /// <summary>
        /// Returns the point the user picks on the active view's work plane, in model coordinates.
        /// </summary>
        private XYZ AskForLocation()
        {
            return commandData.Application.ActiveUIDocument.Selection.PickPoint("Emplacement où la tour doit être insérée");
        }
    }
}
