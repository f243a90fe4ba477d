/*
 * Provides one combined filter for specialty equipment, generic models, structural framing and
 * structural columns.
 */
namespace VALRATIA
{
    using System.Collections.Generic;
    using Autodesk.Revit.DB;

    /// <summary>
    /// A utility class for revit's category systems
    /// </summary>
    public class CategoryUtils
    {
        public static ElementFilter GetNoemiCategoryFilters()
        {
            ElementCategoryFilter f1 = new ElementCategoryFilter(BuiltInCategory.OST_SpecialityEquipment);
            ElementCategoryFilter f2 = new ElementCategoryFilter(BuiltInCategory.OST_GenericModel);
            ElementCategoryFilter f3 = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFraming);
            ElementCategoryFilter f4 = new ElementCategoryFilter(BuiltInCategory.OST_StructuralColumns);

            // The OR filter lets an element through when it belongs to any one of the four
            // categories.
            return new LogicalOrFilter(new List<ElementFilter>() { f1, f2, f3, f4 });
        }
    }
}
