using System.Linq;
using Autodesk.Revit.DB;

namespace VALRATIA
{
    /// <summary>
    /// Lengths between Revit's internal unit (the foot) and the metre, the unit of the NOEMI
    /// files and dialogs.
    /// </summary>
    public static class ConvertUtils
    {
        public static double ConvertToInternalUnits(double metres)
        {
            return UnitUtils.ConvertToInternalUnits(metres, UnitTypeId.Meters);
        }

        public static double ConvertFromInternalUnits(double feet)
        {
            return UnitUtils.ConvertFromInternalUnits(feet, UnitTypeId.Meters);
        }

        public static XYZ ConvertFromInternalUnits(XYZ point)
        {
            return new XYZ(ConvertFromInternalUnits(point.X), ConvertFromInternalUnits(point.Y), ConvertFromInternalUnits(point.Z));
        }
    }

    /// <summary>Finds the families and types loaded in a document by name.</summary>
    public static class DocumentExtensions
    {
        public static Family FindFamilyByName(this Document document, string familyName)
        {
            return new FilteredElementCollector(document)
                .OfClass(typeof(Family))
                .Cast<Family>()
                .FirstOrDefault(f => f.Name == familyName);
        }

        /// <summary>The type typeName of the family familyName, or null when either is not loaded.</summary>
        public static FamilySymbol FindSymbolByName(this Document document, string familyName, string typeName)
        {
            Family family = document.FindFamilyByName(familyName);
            if (family == null)
            {
                return null;
            }
            return family.GetFamilySymbolIds()
                .Select(id => document.GetElement(id))
                .OfType<FamilySymbol>()
                .FirstOrDefault(s => s.Name == typeName);
        }
    }
}
