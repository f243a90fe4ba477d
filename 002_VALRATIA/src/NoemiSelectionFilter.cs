/*
 * A selection filter that accepts whole elements only when their category is one of four built-in
 * categories, the same four that ParametersUtils binds its shared parameter to. References such as
 * faces or edges are never accepted.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI.Selection;

namespace VALRATIA
{
    public class NoemiSelectionFilter : ISelectionFilter
    {
        readonly HashSet<BuiltInCategory> allowedCategories = new HashSet<BuiltInCategory>
        {
            BuiltInCategory.OST_SpecialityEquipment,
            BuiltInCategory.OST_GenericModel,
            BuiltInCategory.OST_StructuralFraming,
            BuiltInCategory.OST_StructuralColumns
        };

        public bool AllowElement(Element element)
        {
            if (element?.Category == null) return false;
            // Non-built-in categories have ids that match no entry in the set, so they are
            // refused.
            BuiltInCategory builtInCategory = (BuiltInCategory)element.Category.Id.IntegerValue;

            return allowedCategories.Contains(builtInCategory);
        }

        public bool AllowReference(Reference reference, XYZ position)
        {
            return false;
        }
    }
}
