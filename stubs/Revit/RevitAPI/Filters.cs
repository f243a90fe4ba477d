// Stand-in for part of Revit's RevitAPI assembly (Autodesk.Revit.DB): element filters, filter
// rules and evaluators, the collector, views, view filters (ParameterFilterElement) and their
// graphic overrides. Filters really select the document's elements. Only the members the
// VALRATIA add-in calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public abstract class ElementFilter : IDisposable
    {
        public abstract bool PassesFilter(Element element);
        public bool PassesFilter(Document document, ElementId id) => PassesFilter(document.GetElement(id));
        public void Dispose() { }
    }

    public class ElementCategoryFilter : ElementFilter
    {
        private readonly ElementId categoryId;
        public ElementCategoryFilter(BuiltInCategory category) { categoryId = new ElementId(category); }
        public ElementCategoryFilter(ElementId categoryId) { this.categoryId = categoryId; }
        public override bool PassesFilter(Element e) => e.Category != null && e.Category.Id == categoryId;
    }

    public class ElementClassFilter : ElementFilter
    {
        private readonly Type type;
        public ElementClassFilter(Type type) { this.type = type; }
        public override bool PassesFilter(Element e) => type.IsInstanceOfType(e);
    }

    public class BoundingBoxIntersectsFilter : ElementFilter
    {
        private readonly Outline outline;
        public BoundingBoxIntersectsFilter(Outline outline) { this.outline = outline; }
        public override bool PassesFilter(Element e)
        {
            BoundingBoxXYZ b = e.get_BoundingBox(null);
            return b != null && outline.Intersects(new Outline(b.Min, b.Max), 0);
        }
    }

    public abstract class ElementLogicalFilter : ElementFilter
    {
        protected readonly List<ElementFilter> filters;
        protected ElementLogicalFilter(IList<ElementFilter> filters) { this.filters = filters.ToList(); }
        public IList<ElementFilter> GetFilters() => filters.ToList();
    }

    public class LogicalOrFilter : ElementLogicalFilter
    {
        public LogicalOrFilter(IList<ElementFilter> filters) : base(filters) { }
        public LogicalOrFilter(ElementFilter a, ElementFilter b) : base(new List<ElementFilter> { a, b }) { }
        public override bool PassesFilter(Element e) => filters.Any(f => f.PassesFilter(e));
    }

    public class LogicalAndFilter : ElementLogicalFilter
    {
        public LogicalAndFilter(IList<ElementFilter> filters) : base(filters) { }
        public LogicalAndFilter(ElementFilter a, ElementFilter b) : base(new List<ElementFilter> { a, b }) { }
        public override bool PassesFilter(Element e) => filters.All(f => f.PassesFilter(e));
    }

    public class ElementParameterFilter : ElementFilter
    {
        private readonly List<FilterRule> rules;
        public ElementParameterFilter(FilterRule rule) { rules = new List<FilterRule> { rule }; }
        public ElementParameterFilter(IList<FilterRule> rules) { this.rules = rules.ToList(); }
        public IList<FilterRule> GetRules() => rules.ToList();
        public override bool PassesFilter(Element e) => rules.All(r => r.ElementPasses(e));
    }

    public abstract class FilterRule : IDisposable
    {
        internal abstract bool ElementPasses(Element e);
        public void Dispose() { }
    }

    public abstract class FilterValueRule : FilterRule
    {
        protected FilterValueRule(ElementId parameter) { Parameter = parameter; }
        internal ElementId Parameter { get; }
        public ElementId GetRuleParameter() => Parameter;
        protected Parameter Find(Element e) => e.Parameters.FirstOrDefault(p => p.Id == Parameter);
    }

    public class FilterStringRule : FilterValueRule
    {
        private readonly FilterStringRuleEvaluator evaluator;
        private readonly bool caseSensitive;
        public FilterStringRule(ElementId parameter, FilterStringRuleEvaluator evaluator, string ruleString) : base(parameter)
        { this.evaluator = evaluator; RuleString = ruleString; }
        public FilterStringRule(ElementId parameter, FilterStringRuleEvaluator evaluator, string ruleString, bool caseSensitive) : base(parameter)
        { this.evaluator = evaluator; RuleString = ruleString; this.caseSensitive = caseSensitive; }
        public string RuleString { get; }
        public FilterStringRuleEvaluator GetEvaluator() => evaluator;
        internal override bool ElementPasses(Element e)
        {
            string v = Find(e)?.AsString();
            return v != null && (caseSensitive ? evaluator.Evaluate(v, RuleString) && (!(evaluator is FilterStringEquals) || v == RuleString) : evaluator.Evaluate(v, RuleString));
        }
    }

    public class FilterDoubleRule : FilterValueRule
    {
        private readonly FilterNumericRuleEvaluator evaluator;
        public FilterDoubleRule(ElementId parameter, FilterNumericRuleEvaluator evaluator, double ruleValue, double epsilon) : base(parameter)
        { this.evaluator = evaluator; RuleValue = ruleValue; Epsilon = epsilon; }
        public double RuleValue { get; }
        public double Epsilon { get; }
        public FilterNumericRuleEvaluator GetEvaluator() => evaluator;
        internal override bool ElementPasses(Element e)
        {
            Parameter p = Find(e);
            return p != null && p.HasValue && evaluator.Evaluate(p.AsDouble(), RuleValue, Epsilon);
        }
    }

    public class FilterIntegerRule : FilterValueRule
    {
        private readonly FilterNumericRuleEvaluator evaluator;
        public FilterIntegerRule(ElementId parameter, FilterNumericRuleEvaluator evaluator, int ruleValue) : base(parameter)
        { this.evaluator = evaluator; RuleValue = ruleValue; }
        public int RuleValue { get; }
        public FilterNumericRuleEvaluator GetEvaluator() => evaluator;
        internal override bool ElementPasses(Element e)
        {
            Parameter p = Find(e);
            return p != null && p.HasValue && evaluator.Evaluate(p.AsInteger(), RuleValue, 0);
        }
    }

    public class FilterElementIdRule : FilterValueRule
    {
        private readonly FilterNumericRuleEvaluator evaluator;
        public FilterElementIdRule(ElementId parameter, FilterNumericRuleEvaluator evaluator, ElementId ruleValue) : base(parameter)
        { this.evaluator = evaluator; RuleValue = ruleValue; }
        public ElementId RuleValue { get; }
        public FilterNumericRuleEvaluator GetEvaluator() => evaluator;
        internal override bool ElementPasses(Element e)
        {
            Parameter p = Find(e);
            return p != null && evaluator.Evaluate(p.AsElementId().Value, RuleValue.Value, 0);
        }
    }

    public class FilterInverseRule : FilterRule
    {
        private readonly FilterRule inner;
        public FilterInverseRule(FilterRule innerRule) { inner = innerRule; }
        public FilterRule GetInnerRule() => inner;
        internal override bool ElementPasses(Element e) => !inner.ElementPasses(e);
    }

    public abstract class FilterStringRuleEvaluator : IDisposable
    {
        internal abstract bool Evaluate(string value, string rule);
        public void Dispose() { }
    }
    public class FilterStringBeginsWith : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => v.StartsWith(r, StringComparison.OrdinalIgnoreCase); }
    public class FilterStringContains : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => v.IndexOf(r, StringComparison.OrdinalIgnoreCase) >= 0; }
    public class FilterStringEndsWith : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => v.EndsWith(r, StringComparison.OrdinalIgnoreCase); }
    public class FilterStringEquals : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => string.Equals(v, r, StringComparison.OrdinalIgnoreCase); }
    public class FilterStringGreater : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => string.Compare(v, r, StringComparison.OrdinalIgnoreCase) > 0; }
    public class FilterStringGreaterOrEqual : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => string.Compare(v, r, StringComparison.OrdinalIgnoreCase) >= 0; }
    public class FilterStringLess : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => string.Compare(v, r, StringComparison.OrdinalIgnoreCase) < 0; }
    public class FilterStringLessOrEqual : FilterStringRuleEvaluator { internal override bool Evaluate(string v, string r) => string.Compare(v, r, StringComparison.OrdinalIgnoreCase) <= 0; }

    public abstract class FilterNumericRuleEvaluator : IDisposable
    {
        internal abstract bool Evaluate(double value, double rule, double eps);
        public void Dispose() { }
    }
    public class FilterNumericEquals : FilterNumericRuleEvaluator { internal override bool Evaluate(double v, double r, double e) => Math.Abs(v - r) <= e; }
    public class FilterNumericGreater : FilterNumericRuleEvaluator { internal override bool Evaluate(double v, double r, double e) => v > r + e; }
    public class FilterNumericGreaterOrEqual : FilterNumericRuleEvaluator { internal override bool Evaluate(double v, double r, double e) => v >= r - e; }
    public class FilterNumericLess : FilterNumericRuleEvaluator { internal override bool Evaluate(double v, double r, double e) => v < r - e; }
    public class FilterNumericLessOrEqual : FilterNumericRuleEvaluator { internal override bool Evaluate(double v, double r, double e) => v <= r + e; }

    public static class ParameterFilterRuleFactory
    {
        public static FilterRule CreateEqualsRule(ElementId parameter, string value) => new FilterStringRule(parameter, new FilterStringEquals(), value);
        public static FilterRule CreateEqualsRule(ElementId parameter, string value, bool caseSensitive) => new FilterStringRule(parameter, new FilterStringEquals(), value);
    }

    /// <summary>Collects the document's elements that pass every filter given.</summary>
    public class FilteredElementCollector : IEnumerable<Element>, IDisposable
    {
        private IEnumerable<Element> source;

        public FilteredElementCollector(Document document) { source = document.AllElements.ToList(); }
        public FilteredElementCollector(Document document, ICollection<ElementId> elementIds)
        {
            source = elementIds.Select(document.GetElement).Where(e => e != null).ToList();
        }
        /// <summary>
        /// The view id is ignored and every element of the document is collected, unlike Revit,
        /// whose view collector keeps only the elements visible in that view.
        /// </summary>
        public FilteredElementCollector(Document document, ElementId viewId) { source = document.AllElements.ToList(); }

        public FilteredElementCollector OfClass(Type type) { source = source.Where(type.IsInstanceOfType).ToList(); return this; }
        public FilteredElementCollector OfCategory(BuiltInCategory category) => WherePasses(new ElementCategoryFilter(category));
        public FilteredElementCollector OfCategoryId(ElementId id) => WherePasses(new ElementCategoryFilter(id));
        public FilteredElementCollector WherePasses(ElementFilter filter) { source = source.Where(filter.PassesFilter).ToList(); return this; }
        public FilteredElementCollector WhereElementIsNotElementType() { source = source.Where(e => !(e is ElementType)).ToList(); return this; }
        public FilteredElementCollector WhereElementIsElementType() { source = source.Where(e => e is ElementType).ToList(); return this; }
        public FilteredElementCollector Excluding(ICollection<ElementId> ids) { source = source.Where(e => !ids.Contains(e.Id)).ToList(); return this; }

        /// <summary>
        /// Here an unfiltered collector yields every element of the document, whereas Revit throws
        /// InvalidOperationException when a collector with no filter applied is iterated or
        /// extracted.
        /// </summary>
        public IList<Element> ToElements() => source.ToList();
        public ICollection<ElementId> ToElementIds() => source.Select(e => e.Id).ToList();
        public Element FirstElement() => source.FirstOrDefault();
        public ElementId FirstElementId() => source.FirstOrDefault()?.Id;
        public int GetElementCount() => source.Count();

        public IEnumerator<Element> GetEnumerator() => source.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void Dispose() { }
    }

    public class Color : IDisposable
    {
        private readonly bool valid;
        public Color(byte red, byte green, byte blue) { Red = red; Green = green; Blue = blue; valid = true; }
        private Color() { }
        public byte Red { get; }
        public byte Green { get; }
        public byte Blue { get; }
        public bool IsValid => valid;
        public static Color InvalidColorValue => new Color();
        public override string ToString() => valid ? "RGB " + Red + "-" + Green + "-" + Blue : "invalid";
        public void Dispose() { }
    }

    public class OverrideGraphicSettings
    {
        public Color ProjectionLineColor { get; private set; } = Color.InvalidColorValue;
        public Color SurfaceForegroundPatternColor { get; private set; } = Color.InvalidColorValue;
        public OverrideGraphicSettings SetProjectionLineColor(Color c) { ProjectionLineColor = c; return this; }
        public OverrideGraphicSettings SetSurfaceForegroundPatternColor(Color c) { SurfaceForegroundPatternColor = c; return this; }
    }

    public enum ViewType
    {
        Undefined, FloorPlan, EngineeringPlan, AreaPlan, CeilingPlan, Elevation, Section, Detail, ThreeD, Schedule,
        DraftingView, DrawingSheet, Legend, Report, ProjectBrowser, SystemBrowser, CostReport, LoadsReport,
        PresureLossReport, ColumnSchedule, PanelSchedule, Walkthrough, Rendering, SystemsAnalysisReport, Internal
    }

    public class View : Element
    {
        private readonly List<ElementId> filters = new List<ElementId>();
        private readonly Dictionary<ElementId, OverrideGraphicSettings> overrides = new Dictionary<ElementId, OverrideGraphicSettings>();
        private readonly HashSet<ElementId> hidden = new HashSet<ElementId>();

        public View(Document document, string name, ViewType viewType) : base(document)
        {
            Name = name; ViewType = viewType;
            Category = document.Settings.Categories.get_Item(BuiltInCategory.OST_Views);
        }

        public ViewType ViewType { get; }
        /// <summary>
        /// Always false in this stub, unlike Revit, which reports true for view templates.
        /// </summary>
        public bool IsTemplate => false;
        public ElementId GenLevelId { get; internal set; } = ElementId.InvalidElementId;
        public Level GenLevel => Document.GetElement(GenLevelId) as Level;

        public ICollection<ElementId> GetFilters() => filters.ToList();
        public bool IsFilterApplied(ElementId filterElementId) => filters.Contains(filterElementId);
        public void AddFilter(ElementId filterElementId)
        {
            Document.CheckModifiable();
            if (filters.Contains(filterElementId)) throw new Autodesk.Revit.Exceptions.ArgumentException("The filter is already applied to the view.");
            filters.Add(filterElementId);
            Document.Record(() => filters.Remove(filterElementId));
            Document.Application.log.Add("view " + Name + ": add filter " + Document.GetElement(filterElementId)?.Name);
        }
        public void RemoveFilter(ElementId filterElementId)
        {
            Document.CheckModifiable();
            if (filters.Remove(filterElementId))
            {
                Document.Record(() => filters.Add(filterElementId));
                Document.Application.log.Add("view " + Name + ": remove filter " + Document.GetElement(filterElementId)?.Name);
            }
        }
        public void SetFilterOverrides(ElementId filterElementId, OverrideGraphicSettings settings)
        {
            Document.CheckModifiable();
            if (!filters.Contains(filterElementId)) throw new Autodesk.Revit.Exceptions.ArgumentException("The filter is not applied to the view.");
            overrides[filterElementId] = settings;
        }
        public OverrideGraphicSettings GetFilterOverrides(ElementId filterElementId) =>
            overrides.TryGetValue(filterElementId, out var o) ? o : new OverrideGraphicSettings();

        public void HideElements(ICollection<ElementId> ids)
        {
            Document.CheckModifiable();
            var added = ids.Where(hidden.Add).ToList();
            Document.Record(() => added.ForEach(i => hidden.Remove(i)));
            Document.Application.log.Add("view " + Name + ": hide " + string.Join(",", ids));
        }
        public void UnhideElements(ICollection<ElementId> ids)
        {
            Document.CheckModifiable();
            var removed = ids.Where(hidden.Remove).ToList();
            Document.Record(() => removed.ForEach(i => hidden.Add(i)));
            Document.Application.log.Add("view " + Name + ": unhide " + string.Join(",", ids));
        }
        public bool IsElementHidden(ElementId id) => hidden.Contains(id);
        public ICollection<ElementId> HiddenElementIds => hidden.ToList();
    }

    public class ViewPlan : View
    {
        public ViewPlan(Document document, string name, ElementId levelId) : base(document, name, ViewType.FloorPlan) { GenLevelId = levelId; }
    }

    public class View3D : View
    {
        public View3D(Document document, string name) : base(document, name, ViewType.ThreeD) { }
    }

    public class ViewSection : View
    {
        public ViewSection(Document document, string name) : base(document, name, ViewType.Section) { }
    }

    public class ParameterFilterElement : Element
    {
        private ICollection<ElementId> categories;
        private ElementFilter filter;

        private ParameterFilterElement(Document document) : base(document) { }

        public static ParameterFilterElement Create(Document document, string name, ICollection<ElementId> categories, ElementFilter elementFilter)
        {
            document.CheckModifiable();
            if (new FilteredElementCollector(document).OfClass(typeof(ParameterFilterElement)).Any(e => e.Name == name))
                throw new Autodesk.Revit.Exceptions.ArgumentException("The name " + name + " is already in use.");
            var p = new ParameterFilterElement(document) { categories = categories.ToList(), filter = elementFilter };
            p.Name = name;
            document.Add(p);
            document.Application.log.Add("new view filter " + name);
            return p;
        }
        public static ParameterFilterElement Create(Document document, string name, ICollection<ElementId> categories) =>
            Create(document, name, categories, null);

        public ICollection<ElementId> GetCategories() => categories.ToList();
        public void SetCategories(ICollection<ElementId> c) { Document.CheckModifiable(); var old = categories; Document.Record(() => categories = old); categories = c.ToList(); }
        public ElementFilter GetElementFilter() => filter;
        /// <summary>
        /// Any filter is accepted and true is always returned, whereas Revit validates the filter
        /// against the view filter's categories and rejects filters it cannot use.
        /// </summary>
        public bool SetElementFilter(ElementFilter f) { Document.CheckModifiable(); var old = filter; Document.Record(() => filter = old); filter = f; return true; }
        /// <summary>
        /// Only one level of a logical filter is searched, so a lone ElementParameterFilter or a
        /// logical filter nested inside another yields no parameters here, unlike Revit, which
        /// reports the parameters of every rule in the filter.
        /// </summary>
        public ICollection<ElementId> GetElementFilterParameters() =>
            (filter as ElementLogicalFilter)?.GetFilters().OfType<ElementParameterFilter>().SelectMany(f => f.GetRules()).OfType<FilterValueRule>().Select(r => r.Parameter).ToList()
            ?? new List<ElementId>();
    }
}
