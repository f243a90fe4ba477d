/*
 * Result for one instance: its id as text, its name and its converted points; the point list
 * starts empty.
 */
using Autodesk.Revit.DB;
using System.Collections.Generic;

namespace VALRATIA.Structure
{
    public class PointsStrDTO
    {
        public string id{ get; set; }
        public string Nom { get; set; }
        public List<XYZ> ListPoints { get; set; }
        public PointsStrDTO()
        {
            this.ListPoints = new List<XYZ>();
        }
    }
}
