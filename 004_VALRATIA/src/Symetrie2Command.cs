/*
 * Mirrors the selected family instances across a vertical plane through two picked points and
 * keeps the originals. The selection is first split by instance name: the four TOEC frame names,
 * and any name containing "ELIB", go to one list, and other family instances go to the other.
 * Elements that are not family instances are dropped. Both lists are mirrored in one transaction.
 * Each mirrored copy from the first list is then mirrored again in place, across a plane
 * perpendicular to its own direction that passes half its length ahead of its location. Cancelling
 * a point pick ends the command with no change.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using VALRATIA.Utils;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Linq;
using Autodesk.Revit.Exceptions;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]

    class Symetrie2Command : IExternalCommand
    {
        /// <summary>
        /// Set by InternalExecute on each run; Command0 and TrieElement read document and
        /// uiDocument, so these must be assigned before either is called.
        /// </summary>
        private ExternalCommandData commandData;
        protected Document document;
        protected UIDocument uiDocument;

        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private Result InternalExecute(
            ExternalCommandData commandData,
            ref string message, ElementSet elements)
        {
            try
            {
                this.commandData = commandData;
                this.document = commandData.Application.ActiveUIDocument.Document;
                this.uiDocument = commandData.Application.ActiveUIDocument;

                Command0();

                return Result.Succeeded;
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { return Result.Succeeded; }
            catch (System.Exception ex)
            {
                // Other errors are shown in a dialog, but the command still reports Succeeded to
                // Revit.
                TaskDialog.Show("Erreur", ex.Message);
                return Result.Succeeded;
            }
        }

        protected void Command0()
        {
            try
            {
                ICollection<ElementId> cId = uiDocument.Selection.GetElementIds();
                // An empty selection ends the command before any point is asked for.
                if (cId.Count < 1) { return; }

                ICollection<ElementId> CadreEtElibIDs = new List<ElementId>();
                ICollection<ElementId> AutreIDs = new List<ElementId>();
                TrieElement(cId, CadreEtElibIDs, AutreIDs);

                XYZ pointA = uiDocument.Selection.PickPoint("Symétrie NOEMI : Premier point");
                XYZ pointB = uiDocument.Selection.PickPoint("Symétrie NOEMI : Second point");

                // pointC lies one internal unit straight above pointA, so the plane through A, B
                // and C is vertical and contains the line AB.
                XYZ pointC = new XYZ(pointA.X, pointA.Y, pointA.Z + 1);
                Plane plane = Plane.CreateByThreePoints(pointA, pointB, pointC);

                using (Transaction t = new Transaction(document))
                {
                    if (t.Start("Cadre") == TransactionStatus.Started)
                    {
                        // With true, MirrorElements keeps the originals and creates mirrored
                        // copies; the ids it returns are those of the copies.
                        if(AutreIDs.Count != 0) { ElementTransformUtils.MirrorElements(document, AutreIDs, plane, true); }
                        if (CadreEtElibIDs.Count != 0)
                        {
                            // Only the copies of frames and ELIB elements get this second mirror.
                            // Each copy's LocationPoint gives its position and its rotation angle
                            // about the vertical.
                            foreach (ElementId id in ElementTransformUtils.MirrorElements(document, CadreEtElibIDs, plane, true))
                            {
                                Element element = document.GetElement(id);
                                Location locDep = element.Location;
                                XYZ positionElem = (locDep as LocationPoint).Point;
                                double attack = (locDep as LocationPoint).Rotation;
                                //Calcul position d'accroche
                                double lg5 = 0;
                                // lg5 is 1 m for the two 100 names and 1.5 m for every other name
                                // in this list, ELIB elements included, converted to Revit
                                // internal feet (about 3.281 or 4.921).
                                if (element.Name == "TOEC-C100" || element.Name == "TOEC-CE100") { lg5 = UnitUtils.ConvertToInternalUnits(1.0, UnitTypeId.Meters); }
                                else { lg5 = UnitUtils.ConvertToInternalUnits(1.5, UnitTypeId.Meters); }
                                // pointE lies lg5/2 along the rotation direction from the location
                                // point. For example, rotation 0 and lg5 of 1.5 m put pointE 0.75
                                // m (about 2.461 ft) further along X.
                                double x = positionElem.X + (lg5 / 2 * System.Math.Cos(attack));
                                double y = positionElem.Y + (lg5 / 2 * System.Math.Sin(attack));
                                XYZ pointE = new XYZ(x, y, positionElem.Z);
                                // pointF is one unit from pointE at right angles to the rotation,
                                // and pointG is one unit above pointF. planePerp is therefore
                                // vertical, passes through pointE and is perpendicular to the
                                // element's direction.
                                double xF = pointE.X + System.Math.Cos(attack + System.Math.PI / 2);
                                double yF = pointE.Y + System.Math.Sin(attack + System.Math.PI / 2);
                                XYZ pointF = new XYZ(xF, yF, positionElem.Z);
                                XYZ pointG = new XYZ(xF, yF, positionElem.Z + 1);
                                Plane planePerp = Plane.CreateByThreePoints(pointE, pointF, pointG);
                                ICollection<ElementId> idElem = new List<ElementId>();
                                idElem.Add(id);
                                // With false, the copy is reflected across planePerp in place and
                                // no further element is created.
                                ElementTransformUtils.MirrorElements(document, idElem, planePerp, false);
                            }
                        }
                        // A failed commit is only reported in a dialog; the method still returns
                        // normally.
                        if (TransactionStatus.Committed != t.Commit())
                        {
                            TaskDialog.Show("Failure", "Transaction could not be committed");
                        }
                    }
                }
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { }
        }
        private void TrieElement(ICollection<ElementId> cId, ICollection<ElementId> CadreEtElibIDs, ICollection<ElementId> AutreIDs)
        {
            foreach (ElementId id in cId)
            {
                Element elem = uiDocument.Document.GetElement(id);
                // Non-family-instance elements fall into neither list and are left unmirrored.
                if (elem is FamilyInstance)
                {
                    switch (elem.Name)
                    {
                        case "TOEC-C100":
                        case "TOEC-C150":
                        case "TOEC-CE100":
                        case "TOEC-CE150":
                            CadreEtElibIDs.Add(id); // Si oui, on la met dans sous-liste numero 1
                            break;
                        default:
                            // Contains is case-sensitive, so only the uppercase "ELIB" sends an
                            // element to the first list.
                            if (elem.Name.Contains("ELIB"))
                            {
                                CadreEtElibIDs.Add(id); // Si oui, on la met dans sous-liste numero 1
                            }
                            else
                            {
                                AutreIDs.Add(id);
                            }
                            break;
                    }
                }
            }
        }
    }
}
