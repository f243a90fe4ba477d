/*
 * Compares Revit family instances by element id, so hash sets and Distinct treat two objects for
 * the same element as equal; null equals only null and hashes to zero.
 */
using System.Collections.Generic;
using Autodesk.Revit.DB;

namespace VALRATIA.Comparer
{
    public class FamilyInstanceComparer : IEqualityComparer<FamilyInstance>
    {
        public bool Equals(FamilyInstance x, FamilyInstance y)
        {
            if (ReferenceEquals(x, y))
                return true;
            if (x is null || y is null)
                return false;
            return x.Id == y.Id;
        }

        public int GetHashCode(FamilyInstance obj)
        {
            if (obj is null)
                return 0;
            return obj.Id.GetHashCode();
        }
    }
}
