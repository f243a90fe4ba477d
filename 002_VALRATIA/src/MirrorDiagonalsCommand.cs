/*
 * Mirrors each selected diagonal of the NOEMI_ALSAZO_DIAGONALES family in place, flipping it about
 * a vertical plane through its insertion point. Execute filters the selection down to the matching
 * family instances, then mirrors them one by one inside a single transaction. Any exception sets
 * message and returns Failed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    public class MirrorDiagonalsCommand : IExternalCommand
    {
        public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                UIDocument uiDoc = commandData.Application.ActiveUIDocument;
                Document doc = uiDoc.Document;
                ICollection<ElementId> ids = uiDoc.Selection.GetElementIds();

                if (!ids.Any())
                {
                    TaskDialog.Show("Erreur", "Veuillez sélectionner des éléments avant d'exécuter la commande.");
                    return Autodesk.Revit.UI.Result.Cancelled;
                }

                var familyInstances = new List<FamilyInstance>();

                foreach (ElementId id in ids)
                {
                    var element = doc.GetElement(id) as FamilyInstance;
                    if (element != null)
                    {
                        // PartData is built only to read the family and type names; an element
                        // without a point location falls back to XYZ.Zero.
                        PartData objectData = new PartData(element.Symbol.Family.Name, element.Name, (element.Location as LocationPoint)?.Point ?? XYZ.Zero);

                        // Only types whose name starts with d, case-insensitive, in the
                        // NOEMI_ALSAZO_DIAGONALES family count as diagonals.
                        if (objectData.TypeName.StartsWith("d", StringComparison.OrdinalIgnoreCase) && objectData.FamilyName == "NOEMI_ALSAZO_DIAGONALES")
                        {
                            familyInstances.Add(element);
                        }
                    }
                }

                if (!familyInstances.Any())
                {
                    TaskDialog.Show("Info", "Aucune diagonale trouvée dans la sélection.");
                    return Autodesk.Revit.UI.Result.Cancelled;
                }

                // One transaction covers all diagonals, so the whole mirror is a single undo step.
                using (Transaction t = new Transaction(doc, "Mirror diagonals"))
                {
                    t.Start();
                    foreach (FamilyInstance famInst in familyInstances)
                    {
                        LocationPoint location = famInst.Location as LocationPoint;
                        // The plane normal is the element's rotation direction turned by 90
                        // degrees in plan, so the plane contains both that direction and the
                        // vertical. Example: a rotation of 0 gives the normal (0, 1, 0), an XZ
                        // plane through the point, so the element's Y side is flipped.
                        double rot = location.Rotation + Math.PI / 2;
                        double y = Math.Sin(rot);
                        XYZ v = new XYZ(Math.Cos(rot), y, 0);
                        XYZ p = location.Point;
                        Plane plane = Plane.CreateByNormalAndOrigin(v, p);
                        List<ElementId> eltId = new List<ElementId> { famInst.Id };
                        // Passing false mirrors the element itself instead of leaving a mirrored
                        // copy beside it.
                        ElementTransformUtils.MirrorElements(doc, eltId, plane, false);
                    }
                    t.Commit();
                }
                return Autodesk.Revit.UI.Result.Succeeded;
            }
            catch (Exception ex)
            {
                // Revit shows this message when the command returns Failed.
                message = ex.Message;
                return Autodesk.Revit.UI.Result.Failed;
            }

        }
    }
}
