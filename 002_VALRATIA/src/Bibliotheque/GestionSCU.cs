/*
 * Lets the user set the SCU by picking two snap points, an origin and a point on the X axis, and
 * keeps it in the SCU object exposed by the public field. setSCU sets the angle directly instead
 * of picking.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using ALRERIA.Interfaces.Bibliotheque;
using VALRATIA.Snap;
using System;
using System.Collections.Generic;
using System.Windows.Media.Media3D;

namespace VALRATIA.Bibliotheque
{
    public class GestionSCU : ALRERIA.Interfaces.Bibliotheque.IGestionSCU
    {

        UIApplication application;
        public SCU scu;
        public GestionSCU(UIApplication application)
        {
            this.application = application;
            scu = new SCU();
        }

        public double choisirSCU()
        {
            try
            {
                // The SCU is reset first, so if a pick is cancelled or fails, it stays in its
                // reset state and that angle is returned.
                reinitSCU();
                SnapUtils su = new SnapUtils(application.ActiveUIDocument.Document);
                List<string> types = new List<string>();
                List<string> typesX = new List<string>();
                List<string> typesY = new List<string>();
                Reference rLineFirst = null;
                Reference rLineX = null;
                XYZ p;
                XYZ pX;
                ElementVerouillerFilterSelection filter = new ElementVerouillerFilterSelection();
                rLineFirst = application.ActiveUIDocument.Selection.PickObject(ObjectType.Element, filter, "SCU : Spécifiez l origine du SCU");
                p = su.getSnap(rLineFirst, ref types);
                rLineX = application.ActiveUIDocument.Selection.PickObject(ObjectType.Element, filter, "SCU : Spécifiez l'axe X");
                pX = su.getSnap(rLineX, ref typesX);
                // Revit works in feet, and multiplying by 0.3048 gives metres (for example, 10 ft
                // becomes 3.048 m) before the two points go to configSCU.
                Point3D bufferP1 = new Point3D(p.X * 0.3048, p.Y * 0.3048, p.Z * 0.3048);
                Point3D bufferP2 = new Point3D(pX.X * 0.3048, pX.Y * 0.3048, pX.Z * 0.3048);
                scu.configSCU(bufferP1, bufferP2);
            }
            catch (Exception e) { TaskDialog.Show("Err", "choisirSCU :\n" + e.Message); }
            // The angle is returned even after an error, in which case it is the one left by
            // reinitSCU.
            return scu.getAngleRotationSCU();
        }
        public void reinitSCU() { scu.reinitSCU(); }
        /// <summary>
        /// Cancels the last operation
        /// </summary>
        public void cancelOperation() { KeyboardHelper.SendEscapeKey(application); }
        public void setSCU(double angle)
        {
            // Creates the SCU if the field was set to null.
            if (scu == null) { scu = new SCU(); }
            scu.setAngleRotationSCU(angle);
        }
    }
}
