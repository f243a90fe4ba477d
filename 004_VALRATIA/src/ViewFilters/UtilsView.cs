/*
 * Helpers for reading Revit view filters: generic enum name conversion, an order-free collection
 * comparison, a plain filter parameter holder, and FiltersUtil, which collects the document's
 * ParameterFilterElement objects and turns a filter rule into a FilterRuleBuilder. Turning a rule
 * first goes through ReflectToInnerRule to strip any FilterInverseRule wrappers. It then picks the
 * value type from the inner rule's class and a readable criteria phrase from its evaluator, and
 * the stripped inversion turns that phrase into its complement.
 */
using Autodesk.Revit.DB;
using System;
using System.Collections.Generic;
using System.Linq;

namespace VALRATIA.ViewFilters
{
    public static class EnumParseUtility<TEnum>
    {
        public static TEnum Parse(string strValue)
        {
            // For a non-enum TEnum no parsing is tried and default(TEnum) comes back; for an enum,
            // Enum.Parse matches the name case-sensitively and throws ArgumentException when no
            // member matches.
            if (!typeof(TEnum).IsEnum) { return default(TEnum); }
            return (TEnum)Enum.Parse(typeof(TEnum), strValue);
        }
        /// <summary>
        /// Retrieves the enumerated name.
        /// </summary>
        /// <param name="enumVal">Enumerated value</param>
        /// <returns>The named value</returns>
        public static string Parse(TEnum enumVal)
        {
            // A non-enum TEnum gives an empty string, but Enum.GetName returns null when the value
            // matches no defined member.
            if (!typeof(TEnum).IsEnum) { return string.Empty; };
            return Enum.GetName(typeof(TEnum), enumVal);
        }

        public static string Parse(int enumValInt)
        {
            if (!typeof(TEnum).IsEnum) { return string.Empty; };
            // The integer is looked up as the enum's underlying value, so for an int-based enum {
            // A, B } an input of 1 gives "B" and 5 gives null.
            return Enum.GetName(typeof(TEnum), enumValInt);
        }
    }

    public static class ListCompareUtility<T>
    {
        public static bool Equals(ICollection<T> coll1, ICollection<T> coll2)
        {
            if (coll1.Count != coll2.Count)
            {
                return false; // Avoid the process to keep the source fast.
            }
            else
            {
                // Both directions are checked, so each item of one collection must appear in the
                // other; duplicates are not counted, so {a, a, b} and {a, b, b} compare equal
                // because their counts match and each contains the other's items.
                foreach (T item in coll1)
                {
                    if (!coll2.Contains(item))
                        return false;
                }
                foreach (T item in coll2)
                {
                    if (!coll1.Contains(item))
                        return false;
                }
            }
            return true;
        }
    }

    public class FilterParam
    {
        public string nom { get; set; }
        public string code { get; set; }
        public int ordre { get; set; }
        public Color color { get; set; }
    }

    public sealed class FiltersUtil
    {

        /// <summary>
        /// The private constructor keeps the class from being instantiated; every member is static.
        /// </summary>
        private FiltersUtil() { }

        /// <summary>
        /// Retrieves a list of view filters from the project.
        /// </summary>
        /// <param name="doc">A valid Revit project document.</param>
        /// <returns>A filtered <see cref="T:System.Collections.Generic.ICollection`1"/> containing <see cref="T:Autodesk.Revit.DB.ParameterFilterElement"/> objects from the project database.</returns>
        public static ICollection<ParameterFilterElement> GetViewFilters(Document doc)
        {
            ElementClassFilter paramFilterFilter;

            paramFilterFilter = new ElementClassFilter(typeof(ParameterFilterElement));

            // Scans the whole document rather than one view, so every filter element is returned
            // whether or not a view uses it; the list is empty when there are none.
            return new FilteredElementCollector(doc).WherePasses(paramFilterFilter).ToElements().Cast<ParameterFilterElement>().ToList();
        }

        /// <summary>
        /// Converts a <see cref="T:Autodesk.Revit.DB.FilterRule"/> to a <see cref="FilterRuleBuilder"/>.
        /// </summary>
        /// <param name="param"></param>
        /// <param name="rule"></param>
        /// <returns></returns>
        /// <exception cref="T:System.NotImplementedException"></exception>
        public static FilterRuleBuilder CreateFilterRuleBuilder(long param, FilterRule rule)
        {
            bool inverted = false;
            // Strip inverse wrappers first so the type checks below see the concrete rule;
            // inverted tells the criteria name to use the complementary phrase.
            FilterRule innerRule = ReflectToInnerRule(rule, out inverted);

            if (innerRule is FilterStringRule)
            {
                FilterStringRule fsr = innerRule as FilterStringRule;
                FilterStringRuleEvaluator fsre = fsr.GetEvaluator();
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fsre, inverted), fsr.RuleString);
            }
            else if (innerRule is FilterDoubleRule)
            {
                FilterDoubleRule fdr = innerRule as FilterDoubleRule;
                FilterNumericRuleEvaluator fnre = fdr.GetEvaluator();
                // Double rules also carry their comparison tolerance, Epsilon.
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fnre, inverted), fdr.RuleValue, fdr.Epsilon);
            }
            else if (innerRule is FilterIntegerRule)
            {
                FilterIntegerRule fdr = innerRule as FilterIntegerRule;
                FilterNumericRuleEvaluator fnre = fdr.GetEvaluator();
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fnre, inverted), fdr.RuleValue);
            }
            else if (innerRule is FilterElementIdRule)
            {
                FilterElementIdRule fdr = innerRule as FilterElementIdRule;
                FilterNumericRuleEvaluator fnre = fdr.GetEvaluator();
                // For element id rules RuleValue is an ElementId, passed on as is.
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fnre, inverted), fdr.RuleValue);
            }
            else
            {
                // Any inner rule of another class ends here, so callers get
                // NotImplementedException instead of a builder.
                throw new NotImplementedException("The filter rule is not recognizable and supported yet!");
            }
        }

        /// <summary>
        /// Returns a helpful description for a <see cref="T:Autodesk.Revit.DB.FilterStringRuleEvaluator"/> object.
        /// </summary>
        /// <param name="fsre"></param>
        /// <param name="inverted"></param>
        /// <returns></returns>
        private static string GetEvaluatorCriteriaName(FilterStringRuleEvaluator fsre, bool inverted)
        {
            bool inv = inverted;
            // Inversion maps each test to its logical complement, not its mirror: "is greater
            // than" inverted becomes "is less than or equal to", not "is less than".
            if (fsre is FilterStringBeginsWith)
            {
                return inv ? "does not begin with" : "begins with";
            }
            else if (fsre is FilterStringContains)
            {
                return inv ? "does not contain" : "contains";
            }
            else if (fsre is FilterStringEndsWith)
            {
                return inv ? "does not end with" : "ends with";
            }
            else if (fsre is FilterStringEquals)
            {
                return inv ? "does not equal" : "equals";
            }
            else if (fsre is FilterStringGreater)
            {
                return inv ? "is less than or equal to" : "is greater than";
            }
            else if (fsre is FilterStringGreaterOrEqual)
            {
                return inv ? "is less than" : "is greater than or equal to";
            }
            else if (fsre is FilterStringLess)
            {
                return inv ? "is greater than or equal to" : "is less than";
            }
            else if (fsre is FilterStringLessOrEqual)
            {
                return inv ? "is greater than" : "is less than or equal to";
            }
            else
            {
                // Evaluators of other classes, or null, yield "n/a" whatever inverted is, so this
                // method does not throw.
                return "n/a";
            }
        }

        /// <summary>
        /// Returns a helpful description for a <see cref="T:Autodesk.Revit.DB.FilterNumericRuleEvaluator"/> object.
        /// </summary>
        /// <param name="fsre"></param>
        /// <param name="inverted"></param>
        /// <returns></returns>
        private static string GetEvaluatorCriteriaName(FilterNumericRuleEvaluator fsre, bool inverted)
        {
            bool inv = inverted;
            // Same complement mapping as the string version, over the five numeric comparisons;
            // there are no begins, contains or ends tests here.
            if (fsre is FilterNumericEquals)
            {
                return inv ? "does not equal" : "equals";
            }
            else if (fsre is FilterNumericGreater)
            {
                return inv ? "is less than or equal to" : "is greater than";
            }
            else if (fsre is FilterNumericGreaterOrEqual)
            {
                return inv ? "is less than" : "is greater than or equal to";
            }
            else if (fsre is FilterNumericLess)
            {
                return inv ? "is greater than or equal to" : "is less than";
            }
            else if (fsre is FilterNumericLessOrEqual)
            {
                return inv ? "is greater than" : "is less than or equal to";
            }
            else
            {
                return "n/a";
            }
        }

        /// <summary>
        /// Dives into an inverted rule to extract the inner-nested filter rule.
        /// </summary>
        /// <param name="srcRule"><see cref="T:Autodesk.Revit.DB.FilterRule"/></param>
        /// <param name="inverted"></param>
        public static FilterRule ReflectToInnerRule(FilterRule srcRule, out bool inverted)
        {
            // Each FilterInverseRule layer flips the flag, so the result is true only for an odd
            // number of layers.
            if (srcRule is FilterInverseRule)
            {
                inverted = true;
                FilterRule innerRule = (srcRule as FilterInverseRule).GetInnerRule();
                bool innerInverted = false;
                // Worked case: with Inverse(Inverse(R)), the inner call sees one layer and reports
                // true, so this level resets its true to false and returns R uninverted; with
                // three layers the middle level ends false, which leaves the outer level true.
                FilterRule result = ReflectToInnerRule(innerRule, out innerInverted);
                if (innerInverted)
                {
                    inverted = false;
                }
                return result;
            }
            else
            {
                inverted = false;
                return srcRule;
            }
        }
    }
}
