/*
 * Asks for two diagonal points and converts them into the application's user coordinate system. A
 * rectangle is built from their converted plan coordinates, and the UCS rotation is added to its
 * angle. The rectangle and the first picked point are passed to NoemiVolume's modal volume dialog.
 * The command runs only while NoemiLicence.getIsLicence is true. Cancelled picks return Cancelled,
 * and a CSV validation error returns Failed after reporting the file, line and message.
 */
using System;


using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Events;
using Autodesk.Revit.UI.Selection;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    class Volume2Command : IExternalCommand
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
            // Fields are assigned outside the try block, so errors here bypass the handlers below.
            this.document = commandData.Application.ActiveUIDocument.Document;
            try
            {
                if (!NoemiLicence.getIsLicence()) // avec autorisation des extensions
                {
                    // A false licence flag ends the command as Cancelled with no message.
                    return Result.Cancelled;
                }
                //Systeme de coordonne utilisateur SCU
                VALRATIA.Bibliotheque.SCU scu = Application.thisApp.gestionSCU.scu;
                // rd is the UCS rotation in radians and is read once, before the points are
                // picked.
                double rd = scu.getAngleRotationSCURad();

                XYZ pstart = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le premier point de la diagonale");
                XYZ pend = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le second point de la diagonale");
                // Coincident picks skip the dialog silently, and Succeeded is still returned.
                if (pstart.DistanceTo(pend) != 0)
                {
                    //axe de localisation des rectangles
                    System.Windows.Media.Media3D.Point3D startScu = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D(pstart.X, pstart.Y, pstart.Z));
                    // Z from the conversion is discarded; only X and Y build the rectangle.
                    System.Windows.Media.Media3D.Point3D endScu = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D(pend.X, pend.Y, pend.Z));

                    Noemi.Utilitaires.DAO.LocationRec2p location = new Noemi.Utilitaires.DAO.LocationRec2p();
                    Noemi.Utilitaires.DAO.Rec rec = location.calculerRec(new Noemi.Utilitaires.DAO.Point(startScu.X, startScu.Y), new Noemi.Utilitaires.DAO.Point(endScu.X, endScu.Y));
                    // rd is added because the rectangle was computed in UCS coordinates; for
                    // example, angle 0.2 with rd 0.3 becomes 0.5.
                    rec.Angle = rec.Angle + rd;
                    NoemiVolume noemiVolume = new NoemiVolume(commandData, this.document);
                    // pstart is passed in model coordinates, not in its converted UCS form.
                    noemiVolume.ModalDialogVolume(rec, pstart);
                }


            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { return Result.Cancelled; }
            catch(InvalidCsvFileException e) {
                TaskDialog.Show("Fichier CSV non valide", $"Des erreurs ont été trouvées dans le fichier CSV {e.CsvFullPath} à la ligne {e.LineNumber} : {e.Message}");
                // Other exception types are not caught here and pass up to CommandUtils.Execute.
                return Result.Failed;
            }
            return Result.Succeeded;

        }

    }
}
