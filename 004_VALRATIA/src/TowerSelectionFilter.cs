/*
 * A selection filter that accepts only structural-column family instances carrying a parameter
 * named NOEMI. It refuses every reference, so only whole elements can be picked.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI.Selection;
using VALRATIA.Utils;

namespace VALRATIA
{
    internal class TowerSelectionFilter : ISelectionFilter
    {
        /// <summary>
        /// Attempt to narrow down the selection to family instance of columns loadable.
        /// </summary>
        public bool AllowElement(Element elem)
        {
            FamilyInstance famInstance = elem as FamilyInstance;
            // The null check comes first so that elements that are not family instances never
            // reach Category.
            if (famInstance == null ||
              famInstance.Category.Id.GetValue() != (long)BuiltInCategory.OST_StructuralColumns)
            {
                return false;
            }

            // Only the parameter's presence matters; its value is not read.
            return famInstance.LookupParameter("NOEMI") != null;

        }

        public bool AllowReference(Reference reference, XYZ position)
        {
            return false;
        }
    }
}
