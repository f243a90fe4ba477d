/*
 * Lets the user place a structure of type escalier_chantier4p_alu by picking one point. After a
 * licence check, the point is converted into the current user coordinate system and a placement
 * rectangle is built from it. The coordinate system's rotation is added to the rectangle's angle,
 * and the volume dialog opens for that structure type. Pressing Escape during the pick ends the
 * command as cancelled. A CSV error raised while the dialog works is shown with its file and line,
 * and the command ends as failed.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.ApplicationServices;

using VALRATIA;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    class AccesAlu4pCommand : IExternalCommand
    {
        public Autodesk.Revit.UI.Result Execute(ExternalCommandData commandData, ref string msg, Autodesk.Revit.DB.ElementSet els)
        {
            // Runs through CommandUtils.Execute, so command cancellations, user errors and
            // unexpected exceptions not caught below get that shared handling.
            return CommandUtils.Execute(this.InternalExecute, commandData, ref msg, els);
        }

        private Autodesk.Revit.UI.Result InternalExecute(
            ExternalCommandData cd, ref string msg, Autodesk.Revit.DB.ElementSet els)
        {
            Document doc = cd.Application.ActiveUIDocument.Document;
            try
            {
                // Without a valid licence the command stops as cancelled before any point is
                // picked.
                if (!NoemiLicence.getIsLicence())
                {
                    return Autodesk.Revit.UI.Result.Cancelled;
                }
                VALRATIA.Bibliotheque.SCU scu = VALRATIA.Application.thisApp.gestionSCU.scu;
                // Read once before picking and added to the rectangle angle below, so the
                // rectangle follows the rotated coordinate system.
                double angleRotation = scu.getAngleRotationSCURad();

                XYZ pt2 = cd.Application.ActiveUIDocument.Selection.PickPoint("Cliquez le point d’insertion de l’accès");
                if (pt2 == null)
                {
                    return Autodesk.Revit.UI.Result.Cancelled;
                }

                // The picked model point is converted into user coordinate system coordinates;
                // only its X and Y are used for the rectangle.
                System.Windows.Media.Media3D.Point3D ptnew = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D((pt2.X), (pt2.Y), (pt2.Z)));

                Noemi.Utilitaires.DAO.LocationRec2p l2p = new Noemi.Utilitaires.DAO.LocationRec2p();
                // Both corners are the same converted point, so the rectangle comes from a single
                // location rather than from a diagonal.
                Noemi.Utilitaires.DAO.Rec recs = l2p.calculerRec(new Noemi.Utilitaires.DAO.Point(ptnew.X, ptnew.Y), new Noemi.Utilitaires.DAO.Point(ptnew.X, ptnew.Y));
                recs.Angle = recs.Angle + angleRotation;

                NoemiVolume vol = new VALRATIA.NoemiVolume(cd, doc);

                // The original picked point pt2 is passed with the rectangle, not the converted
                // one.
                vol.ModalDialogVolume(recs, pt2, Noemi.Metier.om_Structure.typeStructure.escalier_chantier4p_alu);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // PickPoint raises this when the user presses Escape.
                return Autodesk.Revit.UI.Result.Cancelled;
            }
            catch (InvalidCsvFileException exc)
            {
                Autodesk.Revit.UI.TaskDialog.Show(
                    "Fichier CSV non valide",
                    string.Format(
                        "Des erreurs ont été trouvées dans le fichier CSV {0} à la ligne {1} : {2}",
                        exc.CsvFullPath,
                        exc.LineNumber,
                        exc.Message));
                return Autodesk.Revit.UI.Result.Failed;
            }

            return Autodesk.Revit.UI.Result.Succeeded;
        }
    }
}
