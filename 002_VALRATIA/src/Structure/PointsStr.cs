/*
 * Holds one family name and its ordered snap definitions, and turns them into measured points for
 * a placed instance. GetPointsLocation locates each snap on the given family instance and converts
 * it out of Revit internal units. It returns the points in snap order, together with the
 * instance's name and id.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using VALRATIA.Snap;
using System;
using System.Collections.Generic;

namespace VALRATIA.Structure
{
    public class PointsStr
    {
        public string Nom { get; set; }
        public List<Snap.Snap> ListSnaps { get; set; }
        public PointsStr(string nom)
        {
            Nom = nom;
            ListSnaps = new List<Snap.Snap>();
        }

        public void AddSnap(String x1, String y1, String z1)
        {
            ListSnaps.Add(new Snap.Snap("str", x1, y1, z1));
        }

        public PointsStrDTO GetPointsLocation(FamilyInstance fi)
        {
            PointsStrDTO pdt = new PointsStrDTO();
            pdt.Nom = fi.Name;
            pdt.id = fi.Id.ToString();
            foreach (Snap.Snap s in ListSnaps)
            {
                XYZ point = s.GetSnapsLocation(fi);                
                pdt.ListPoints.Add(ConvertUtils.ConvertFromInternalUnits(point));
            }
            return pdt;
        }
    }
}
