/*
 * Opens an interactive options bar and registers a callback for when the bar reports two
 * selections and a length. The callback turns the first selection into PartData records. It hands
 * those records, the selections, the length and the ids to delete to the application's
 * delete-and-insert handler, then raises that handler's event. Execute returns right after the bar
 * is shown, so the deletion and insertion are left to the handler.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Controls;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI.Selection;
using Autodesk.Revit.ApplicationServices;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.UI;
using Autodesk.Revit.Exceptions;
using Noemi.Utilitaires.DAO;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    public class BRMCommand : IExternalCommand
    {
        public Autodesk.Revit.UI.Result Execute(
        ExternalCommandData commandData,
        ref string message,
        ElementSet elements)
        {

            try
            {
                NoemiSelectionFilter selFilter = new NoemiSelectionFilter();
                UIApplication uiApp = commandData.Application;
                var uiDoc = uiApp.ActiveUIDocument;

                // The current user coordinate system is read once here and used inside the
                // callback.
                var scu = Application.thisApp.gestionSCU.scu;

                // Any temporary options bar already showing is hidden before the new one opens.
                VALRATIA.OptionsBar.BRMOptionsBarController.HideTemporaryOptionsBar();

                // Appeler l'interface de l'option bar
                VALRATIA.OptionsBar.BRMOptionsBarController.ShowOptionsBar(
                    uiApp,
                    (firstSelection, secondSelection, lengthValue) =>
                    {
                        // When the first selection is null or empty, the callback only shows this
                        // message and leaves the handler untouched.
                        if (firstSelection == null || !firstSelection.Any())
                        {
                            TaskDialog.Show("Erreur", "Aucune première sélection valide trouvée.");
                            return;
                        }

                        // Récupérer les ElementId des éléments sélectionnés pour la suppression
                        var elementsToDelete = firstSelection.Select(e => e.Id).ToList();

                        // Convertir chaque élément sélectionné en *PartData*
                        var partsToInsert = firstSelection.Select(e =>
                        {
                            // Only family instances produce a PartData; any other element gives
                            // null and is filtered out below, although its id stays in the
                            // deletion list.
                            if (e is FamilyInstance famInst)
                            {
                                // Elements without a point location are recorded at the origin.
                                var partLocation = (e.Location as LocationPoint)?.Point ?? XYZ.Zero;

                                // Obtenir les dimensions de l'élément
                                var boundingBox = e.get_BoundingBox(null);
                                XYZ pointLong = boundingBox != null
                                        ? new XYZ(boundingBox.Min.X, boundingBox.Max.Y, partLocation.Z)
                                        : (partLocation + new XYZ(1, 0, 0));

                                var vectorSource = pointLong - partLocation;

                                System.Windows.Media.Media3D.Point3D newCoord = scu.getNewCoordonees(new System.Windows.Media.Media3D.Point3D(partLocation.X, partLocation.Y, partLocation.Z));

                                double angleSCU = scu.getAngleRotationSCURad();

                                // The record keeps the family name, the element's name and its
                                // current location, with Psi set to the user coordinate system's
                                // rotation angle.
                                return new PartData(famInst.Symbol.Family.Name, e.Name, partLocation)
                                {
                                    Psi = angleSCU
                                };
                            }
                            return null;
                        })
                        .Where(p => p != null) // Filtrer les valeurs nulles
                        .ToList();

                        // Every handler input is assigned before the event is raised at the end of
                        // the callback.
                        Application.thisApp.deleteAndInsertPartsHandler.SelectedLength = lengthValue;
                        // Mettre à jour les données dans le handler
                        Application.thisApp.deleteAndInsertPartsHandler.ElementsToDelete = elementsToDelete;
                        Application.thisApp.deleteAndInsertPartsHandler.PartsToInsert = partsToInsert;
                        Application.thisApp.deleteAndInsertPartsHandler.FirstSelection = firstSelection;
                        Application.thisApp.deleteAndInsertPartsHandler.SecondSelection = secondSelection;

                        // Déclencher l'événement pour exécuter la transaction
                        Application.thisApp.deleteAndInsertPartsEvent.Raise();
                    });

                return Autodesk.Revit.UI.Result.Succeeded;

            }
            catch (Exception ex)
            {
                // Any exception while preparing or showing the bar fails the command with that
                // exception's message.
                message = ex.Message;
                return Autodesk.Revit.UI.Result.Failed;
            }

        }

    }
}
