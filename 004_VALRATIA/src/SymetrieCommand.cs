/*
 * Mirrors the selected family instances across a vertical line given by two picked points. Frame
 * instances are placed by an explicit geometric construction instead of Revit's mirror. Instances
 * with the four TOEC frame names go to one list, other family instances to the other, and anything
 * else is ignored. In a single transaction the other instances are mirrored across the plane. Each
 * frame is copied so that its location lands on the reflection of its hook point and is then
 * rotated about a vertical axis there. The direction and plan length of AB are computed once and
 * shared by every frame.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using VALRATIA.Utils;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Linq;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]

    class SymetrieCommand : IExternalCommand
    {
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
                // Fields are set before Command0 runs, because Command0, TrieElement and
                // MirrorCadre read document and uiDocument.
                this.uiDocument = commandData.Application.ActiveUIDocument;

                Command0();

                return Result.Succeeded;
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { return Result.Succeeded; }
            catch (System.Exception ex)
            {
                TaskDialog.Show("Erreur", ex.Message);
                return Result.Succeeded;
            }
        }

        protected void Command0()
        {
            try
            {
                ICollection<ElementId> cId = uiDocument.Selection.GetElementIds();
                // An empty selection returns before any point is picked.
                if (cId.Count < 1) { return; }

                ICollection<ElementId> CadreIDs = new List<ElementId>();
                ICollection<ElementId> AutreIDs = new List<ElementId>();
                TrieElement(cId, CadreIDs, AutreIDs);

                XYZ pointA = uiDocument.Selection.PickPoint("Symétrie NOEMI : Premier point");
                XYZ pointB = uiDocument.Selection.PickPoint("Symétrie NOEMI : Second point");

                // pointC sits one unit above pointA, making the mirror plane vertical through line
                // AB.
                XYZ pointC = new XYZ(pointA.X, pointA.Y, pointA.Z + 1);
                Plane plane = Plane.CreateByThreePoints(pointA, pointB, pointC);

                XYZ vecteurAB = (pointB - pointA);
                // angleAB is the plan direction of AB in radians, between −π and π; for example, A
                // (0,0) and B (0,10) give π/2.
                double angleAB = System.Math.Atan2(vecteurAB.Y, vecteurAB.X);
                // lgAB is the plan distance from A to B, ignoring Z. MirrorCadre divides by it, so
                // A and B must differ in plan for its projections to be finite.
                double lgAB = System.Math.Sqrt((pointB.Y - pointA.Y) * (pointB.Y - pointA.Y) + (pointB.X - pointA.X) * (pointB.X - pointA.X));

                using (Transaction t = new Transaction(document, "Symétrie NOEMI"))
                {
                    if (t.Start() == TransactionStatus.Started)
                    {
                        foreach (ElementId id in AutreIDs)
                        {
                            // Instances other than frames are mirrored one by one across the
                            // vertical plane through AB.
                            ElementTransformUtils.MirrorElement(document, id, plane);
                        }
                        foreach (ElementId id in CadreIDs)
                        {
                            MirrorCadre(id, pointA, pointB, angleAB, lgAB);
                        }
                    }
                    else { throw new TransactionGroupCannotStartException(); }
                    // Commit is reached only after Start succeeded, since the other branch throws
                    // first; InternalExecute shows that exception as an error.
                    t.Commit();
                }
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { }
        }
        private void TrieElement(ICollection<ElementId> cId, ICollection<ElementId> CadreIDs, ICollection<ElementId> AutreIDs)
        {
            foreach (ElementId id in cId)
            {
                Element elem = uiDocument.Document.GetElement(id);
                // Elements that are not family instances are skipped and stay untouched.
                if (elem is FamilyInstance)
                {
                    switch (elem.Name)
                    {
                        case "TOEC-C100":
                        case "TOEC-C150":
                        case "TOEC-CE100":
                        case "TOEC-CE150":
                            CadreIDs.Add(id); // Si oui, on la met dans sous-liste numero 1
                            break;
                        default:
                            AutreIDs.Add(id); // Sinon, on la met dans sous-liste numero 2
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// Reflects the hook point, found lg5 along the frame's rotation from its location, across
        /// line AB. A copy of the frame is moved so that its location sits on that reflected point.
        /// The copy is then rotated so it points back along the reflected direction, which puts its
        /// own hook on the reflection of the original location.
        /// </summary>
        protected void MirrorCadre(ElementId elementId, XYZ pointA, XYZ pointB, double angleAB, double lgAB)
        {
            Element element = document.GetElement(elementId);
            Location locDep = element.Location;
            XYZ positionElem = (locDep as LocationPoint).Point;
            double attack = (locDep as LocationPoint).Rotation;
            //Calcul position d'accroche
            double lg5 = 0;
            double lg = 0;
            double x = 0;
            double y = 0;
            // lg5 is the converted value of 1.0 for the two 100 names and of 1.5 for the two 150
            // names.
            if (element.Name == "TOEC-C100" || element.Name == "TOEC-CE100") { lg5 = ConvertUtils.ConvertToInternalUnits(1.0); }
            else { lg5 = ConvertUtils.ConvertToInternalUnits(1.5); }
            // The hook point is lg5 along the rotation direction; for example, location (1,4),
            // rotation 0 and lg5 of 2 give a hook at (3,4).
            x = positionElem.X + (lg5 * System.Math.Cos(attack));
            y = positionElem.Y + (lg5 * System.Math.Sin(attack));
            double z = positionElem.Z;
            XYZ posAccroche = new XYZ(x, y, z);
            //Calcul position image par rapport à la droite de symétrie
            lg = ((pointB.X - pointA.X) * (posAccroche.Y - pointA.Y) - (pointB.Y - pointA.Y) * (posAccroche.X - pointA.X)) / lgAB;
            // lgAM is the distance from A to the foot of that perpendicular, by Pythagoras; in the
            // example, sqrt(9 + 16 − 16) = 3.
            double lgAM = System.Math.Sqrt((posAccroche.X - pointA.X) * (posAccroche.X - pointA.X) + (posAccroche.Y - pointA.Y) * (posAccroche.Y - pointA.Y) - lg * lg);
            double lgA = System.Math.Sqrt((posAccroche.X - pointA.X) * (posAccroche.X - pointA.X) + (posAccroche.Y - pointA.Y) * (posAccroche.Y - pointA.Y));
            double lgB = System.Math.Sqrt((posAccroche.Y - pointB.Y) * (posAccroche.Y - pointB.Y) + (posAccroche.X - pointB.X) * (posAccroche.X - pointB.X));
            // This is the law of cosines for the angle at A between AB and A-to-hook. In the
            // example, lgA = 5 and lgB = sqrt(65), so (100 + 25 − 65)/(2·5·10) = 0.6 and the angle
            // is about 0.93 rad. An angle below π/2 means the foot lies on B's side of A, giving
            // coefAngle = 1.
            double angle = System.Math.Acos((lgAB * lgAB + lgA * lgA - lgB * lgB) / (2 * lgA * lgAB));
            int coefAngle = 0;
            if (System.Math.Abs(angle) < System.Math.PI / 2) { coefAngle = 1; }
            else { coefAngle = -1; }
            x = 0;
            y = 0;
            // pointM is A moved coefAngle·lgAM along AB, the foot of the perpendicular from the
            // hook; (3,0) in the example.
            x = coefAngle * lgAM * System.Math.Cos(angleAB) + pointA.X;
            y = coefAngle * lgAM * System.Math.Sin(angleAB) + pointA.Y;
            XYZ pointM = new XYZ(x, y, z); // Le point M est le projeté du point posAccroche dans le plan AB
            x = 0;
            y = 0;
            // vecteur moves the original location to the reflected hook M + (M − hook). In the
            // example, (3 − 1 + 0, 4 − 4 − 8) = (2,−8), so posCadre is (3,−4).
            x = posAccroche.X - positionElem.X + 2 * (pointM.X - posAccroche.X);
            y = posAccroche.Y - positionElem.Y + 2 * (pointM.Y - posAccroche.Y);
            XYZ vecteur = new XYZ(x, y, 0);
            XYZ posCadre = new XYZ(positionElem.X + x, positionElem.Y + y, positionElem.Z);
            XYZ pointD = new XYZ(posCadre.X, posCadre.Y, posCadre.Z + 1);
            Line axe = Line.CreateBound(posCadre, pointD);
            // Precedence makes this attack − (angleAB % π), and % keeps the sign of angleAB.
            // Reducing angleAB by a multiple of π changes rotationMirror only by a multiple of 2π,
            // so the final orientation is unaffected.
            double rotation = attack - angleAB % System.Math.PI;
            // The copy ends up facing 2·angleAB − attack + π, which is the reflected direction
            // reversed. For example, with AB along X and attack 0, the rotation is π and the copy
            // faces −X.
            double rotationMirror = System.Math.PI - 2 * rotation;
            // CopyElement leaves the original in place; the first returned id is taken as the copy
            // to rotate about the vertical axis through posCadre.
            ICollection<ElementId> newElementIds = ElementTransformUtils.CopyElement(document, element.Id, vecteur);
            ElementTransformUtils.RotateElement(document, newElementIds.First(), axe, rotationMirror);
        }
    }
}
