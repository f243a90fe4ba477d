/*
 * Asks for two diagonal points and a third point for orientation, and builds a rectangle from
 * their plan coordinates with Location3p. The rectangle and the first point are passed to
 * NoemiVolume's modal volume dialog. No UCS conversion or angle adjustment is applied, unlike the
 * two-point variant. The command needs NoemiLicence.getIsLicence to be true. Cancelled picks
 * return Cancelled, and a CSV validation error returns Failed after showing file, line and
 * message.
 */
using System;

using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Utilitaires.DAO;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    class Volume3Command : IExternalCommand
    {
        private ExternalCommandData commandData;
        private Document document;

        public Result Execute(ExternalCommandData commandData,
                ref string message, ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private Result InternalExecute(
              ExternalCommandData commandData,
              ref string message, ElementSet elements)
        {
            this.commandData = commandData;
            // Fields are set before the try block, so failures here are not handled below.
            this.document = commandData.Application.ActiveUIDocument.Document;
            try
            {
                if (!NoemiLicence.getIsLicence()) // avec autorisation des extensions
                {
                    // A false licence flag returns Cancelled without telling the user.
                    return Result.Cancelled;
                }
                XYZ pstart = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le premier point de la diagonale");
                XYZ pend = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le second point de la diagonale");
                //Spécification du troisième point pour encerclé une ligne de rectangle entièrement
                XYZ pOrientation = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez troisième point pour déterminer l'orientation");
                // Only the diagonal points are compared; the orientation point is not checked.
                if (pstart.DistanceTo(pend) != 0)
                {
                    //axe de localisation des rectangles
                    Location3p location = new Location3p();
                    // Model X and Y are used directly and every Z is dropped.
                    Rec rec = location.calculerRec(new Noemi.Utilitaires.DAO.Point(pstart.X, pstart.Y), new Noemi.Utilitaires.DAO.Point(pend.X, pend.Y), new Noemi.Utilitaires.DAO.Point(pOrientation.X, pOrientation.Y));
                    NoemiVolume noemiVolume = new NoemiVolume(commandData, this.document);
                    noemiVolume.ModalDialogVolume(rec, pstart);

                }


            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { return Result.Cancelled; }
            catch (InvalidCsvFileException e)
            {
                TaskDialog.Show("Fichier CSV non valide", $"Des erreurs ont été trouvées dans le fichier CSV {e.CsvFullPath} à la ligne {e.LineNumber} : {e.Message}");
                // Other exceptions are not caught here and pass up to CommandUtils.Execute.
                return Result.Failed;
            }
            return Result.Succeeded;

        }
    }
}
