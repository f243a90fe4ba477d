/*
 * Computes a rectangle from two picked diagonal corners and opens the CEP calculation dialog with
 * it. After a licence check, both points are converted into the current user coordinate system and
 * the rectangle is built from their X and Y. The coordinate system's rotation is added to the
 * rectangle's angle, which is passed with the first picked point in model coordinates. Escape
 * during picking cancels the command, and an invalid CSV file is reported with its path and line.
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
    class CalculCEP2Command : IExternalCommand
    {
        /// <summary>
        /// Set from the arguments at the start of each run, before the dialog object is built.
        /// </summary>
        ExternalCommandData commandData;
        Document document;

        public Autodesk.Revit.UI.Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(this.InternalExecute, commandData, ref message, elements);
        }

        private Autodesk.Revit.UI.Result InternalExecute(
            ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            this.commandData = commandData;
            this.document = commandData.Application.ActiveUIDocument.Document;

            try
            {

                // Without a valid licence the command stops as cancelled before any pick.
                if (!NoemiLicence.getIsLicence())
                {
                    return Autodesk.Revit.UI.Result.Cancelled;
                }

                var scu = Application.thisApp.gestionSCU.scu;
                double angleRotation = scu.getAngleRotationSCURad();

                // pick point
                XYZ pt1 = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le premier point de la diagonale");
                XYZ pt2 = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le second point de la diagonale");

                // Two identical points give no diagonal, so the dialog is skipped and the command
                // still returns Succeeded. Only an exactly zero distance is skipped this way.
                if (pt1.DistanceTo(pt2) != 0)
                {
                    System.Windows.Media.Media3D.Point3D ptnew1 = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D((pt1.X), (pt1.Y), (pt1.Z)));
                    System.Windows.Media.Media3D.Point3D ptnew2 = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D((pt2.X), (pt2.Y), (pt2.Z)));

                    Noemi.Utilitaires.DAO.LocationRec2p l2p = new Noemi.Utilitaires.DAO.LocationRec2p();
                    // The corners are in user coordinate system terms. For example, points
                    // converted to (0, 0) and (4, 2) give the rectangle spanned by that diagonal,
                    // and its angle then gets the system's rotation added.
                    Noemi.Utilitaires.DAO.Rec recs = l2p.calculerRec(new Noemi.Utilitaires.DAO.Point(ptnew1.X, ptnew1.Y), new Noemi.Utilitaires.DAO.Point(ptnew2.X, ptnew2.Y));

                    recs.Angle = recs.Angle + angleRotation;

                    NoemiCalcul calcul = new NoemiCalcul(commandData, document);

                    // pt1 is the original model point, not the converted one.
                    calcul.ModalDialogCEP(recs, pt1);
                }
            }

            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // PickPoint raises this when the user presses Escape at either pick.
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
