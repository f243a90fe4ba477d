using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// A view filter as ViewFilters keeps it before writing it to the document: its categories,
    /// its rules, its colour, and the id of its ParameterFilterElement once there is one.
    /// </summary>
    public class FilterData
    {
        private readonly Document document;
        private readonly List<ElementId> categoryIds;

        public ElementId Id { get; set; } = ElementId.InvalidElementId;
        public Color FColor { get; set; }
        public List<FilterRuleBuilder> RuleData { get; private set; }

        public FilterData(Document document, ICollection<BuiltInCategory> categories, ICollection<FilterRuleBuilder> rules)
            : this(document, categories.Select(c => new ElementId(c)).ToList(), rules)
        {
        }

        public FilterData(Document document, ICollection<ElementId> categoryIds, ICollection<FilterRuleBuilder> rules)
        {
            this.document = document;
            this.categoryIds = categoryIds.ToList();
            RuleData = rules.ToList();
        }

        public ICollection<ElementId> GetCategoryIds()
        {
            return categoryIds.ToList();
        }
    }
}
