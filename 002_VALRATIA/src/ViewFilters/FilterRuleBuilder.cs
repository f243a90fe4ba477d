/*
 * Holds one view-filter rule as plain data and rebuilds the matching Revit FilterRule when asked.
 * Each constructor fixes a kind (text, double, integer or element id), keeps the typed value, and
 * stores a string form in RuleValue. AsFilterRule strips any negation with BaseCriteria and picks
 * a string or numeric evaluator for what remains. It then builds the rule for that kind and wraps
 * it in a FilterInverseRule when the criteria was negated.
 */
using System;
using System.Globalization;
using Autodesk.Revit.DB;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// One rule of a view filter, kept as its parameter, its criteria in words ("equals",
    /// "does not contain", "is greater than"... as FiltersUtil names them) and its value, and
    /// turned back into a Revit filter rule by AsFilterRule.
    /// </summary>
    public class FilterRuleBuilder
    {
        /// <summary>
        /// Decides which Revit rule class AsFilterRule builds and which typed field supplies its
        /// value.
        /// </summary>
        private enum Kind { Text, Double, Integer, Id }

        private readonly Kind kind;
        /// <summary>
        /// Only the field that matches kind is set; the other fields keep their defaults.
        /// </summary>
        private readonly double doubleValue;
        private readonly int intValue;
        private readonly ElementId idValue;

        public long Parameter { get; private set; }
        public string Criteria { get; private set; }
        public string RuleValue { get; private set; }
        public bool CaseSensitive { get; private set; }
        /// <summary>
        /// Tolerance for double comparisons; it stays 0 for every other kind.
        /// </summary>
        public double Epsilon { get; private set; }

        /// <summary>
        /// CaseSensitive false makes the string evaluator ignore letter case.
        /// </summary>
        public FilterRuleBuilder(long param, string criteria, string ruleValue, bool caseSensitive)
        {
            Parameter = param; Criteria = criteria; RuleValue = ruleValue; CaseSensitive = caseSensitive;
            kind = Kind.Text;
        }

        /// <summary>A text rule read back from the document, compared as it was written.</summary>
        public FilterRuleBuilder(long param, string criteria, string ruleValue)
            : this(param, criteria, ruleValue, true)
        {
        }

        public FilterRuleBuilder(long param, string criteria, double ruleValue, double epsilon)
        {
            Parameter = param; Criteria = criteria; Epsilon = epsilon;
            doubleValue = ruleValue;
            // The invariant culture keeps the decimal point fixed whatever the user's locale, so
            // 2.5 is stored as "2.5", never "2,5". The rule itself uses doubleValue.
            RuleValue = ruleValue.ToString(CultureInfo.InvariantCulture);
            kind = Kind.Double;
        }

        public FilterRuleBuilder(long param, string criteria, int ruleValue)
        {
            Parameter = param; Criteria = criteria;
            intValue = ruleValue;
            RuleValue = ruleValue.ToString(CultureInfo.InvariantCulture);
            kind = Kind.Integer;
        }

        public FilterRuleBuilder(long param, string criteria, ElementId ruleValue)
        {
            Parameter = param; Criteria = criteria;
            idValue = ruleValue;
            // RuleValue holds only the id's text form; AsFilterRule uses idValue.
            RuleValue = ruleValue.ToString();
            kind = Kind.Id;
        }

        /// <summary>The Revit rule; a "does not..." or reversed criteria gives an inverse rule.</summary>
        public FilterRule AsFilterRule()
        {
            ElementId paramId = new ElementId(Parameter);
            bool inverse;
            // For example, "does not contain" gives baseCriteria "contains" and inverse true.
            string baseCriteria = BaseCriteria(Criteria, out inverse);
            FilterRule rule;
            if (kind == Kind.Text)
            {
                // Text rules compare against RuleValue itself.
                rule = new FilterStringRule(paramId, StringEvaluator(baseCriteria), RuleValue, CaseSensitive);
            }
            else
            {
                // The numeric evaluators have no begins, contains or ends tests, so those criteria
                // on a number or id rule throw NotSupportedException here.
                FilterNumericRuleEvaluator evaluator = NumericEvaluator(baseCriteria);
                if (kind == Kind.Double)
                    rule = new FilterDoubleRule(paramId, evaluator, doubleValue, Epsilon);
                else if (kind == Kind.Integer)
                    rule = new FilterIntegerRule(paramId, evaluator, intValue);
                else
                    rule = new FilterElementIdRule(paramId, evaluator, idValue);
            }
            // Negation is applied last, around whichever rule was built, so "does not equal" also
            // works for numbers and ids.
            return inverse ? new FilterInverseRule(rule) : rule;
        }

        /// <summary>"does not X" is the inverse of X; the comparisons' negations map back to their opposite.</summary>
        private static string BaseCriteria(string criteria, out bool inverse)
        {
            inverse = false;
            switch (criteria)
            {
                case "does not equal": inverse = true; return "equals";
                case "does not begin with": inverse = true; return "begins with";
                case "does not contain": inverse = true; return "contains";
                case "does not end with": inverse = true; return "ends with";
                // Any other text, including the comparisons and unknown words, passes through with
                // inverse false. Unknown words then fail in the evaluator lookup.
                default: return criteria;
            }
        }

        private static FilterStringRuleEvaluator StringEvaluator(string criteria)
        {
            switch (criteria)
            {
                case "equals": return new FilterStringEquals();
                case "begins with": return new FilterStringBeginsWith();
                case "contains": return new FilterStringContains();
                case "ends with": return new FilterStringEndsWith();
                case "is greater than": return new FilterStringGreater();
                case "is greater than or equal to": return new FilterStringGreaterOrEqual();
                case "is less than": return new FilterStringLess();
                case "is less than or equal to": return new FilterStringLessOrEqual();
                // Matching is exact and case-sensitive on the English wording, so "Equals" is
                // rejected.
                default: throw new NotSupportedException("Critère de filtre inconnu : " + criteria);
            }
        }

        private static FilterNumericRuleEvaluator NumericEvaluator(string criteria)
        {
            switch (criteria)
            {
                case "equals": return new FilterNumericEquals();
                case "is greater than": return new FilterNumericGreater();
                case "is greater than or equal to": return new FilterNumericGreaterOrEqual();
                case "is less than": return new FilterNumericLess();
                case "is less than or equal to": return new FilterNumericLessOrEqual();
                default: throw new NotSupportedException("Critère de filtre inconnu : " + criteria);
            }
        }
    }
}
