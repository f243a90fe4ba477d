/*
 * Reads view filters from a Revit document and turns their rules back into FilterRuleBuilder
 * objects. CreateFilterRuleBuilder first unwraps any FilterInverseRule through ReflectToInnerRule.
 * It then picks the builder constructor by the concrete rule type and turns the evaluator into a
 * criteria label that reflects the inversion.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;

namespace VALRATIA.ViewFilters
{
	public sealed class FiltersUtil
    {
        /// <summary>
        /// The private constructor leaves only the static helpers usable.
        /// </summary>
        private FiltersUtil()
        {   }

        /// <summary>
        /// Returns every ParameterFilterElement in the document, whatever its name.
        /// </summary>
        public static ICollection<ParameterFilterElement> GetViewFilters(Document doc)
        {
            var elemClassFilter = new ElementClassFilter(typeof(ParameterFilterElement));
            var filters = new FilteredElementCollector(doc)
                .WherePasses(elemClassFilter)
                .ToElements()
                .Cast<ParameterFilterElement>()
                .ToList();

            return filters;
        }

        /// <summary>
        /// param is the id of the parameter the rule applies to. For string rules, the builder is
        /// marked case sensitive whenever lowercasing changes the rule text: "A12" is case
        /// sensitive, while "a12" is not. Rule types other than the four handled here throw
        /// NotImplementedException.
        /// </summary>
        public static FilterRuleBuilder CreateFilterRuleBuilder(int param, FilterRule rule)
        {
            //stock if Rule from FilterInverseRule
            bool inverted = false;
            var fr = ReflectToInnerRule(rule, out inverted);

            if (fr is FilterStringRule)
            {
                var fsr = fr as FilterStringRule;
                var fsre = fsr.GetEvaluator();
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fsre, inverted), fsr.RuleString, fsr.RuleString.ToLower() != fsr.RuleString);
            }
            else if (fr is FilterDoubleRule)
            {
                var fnr = fr as FilterDoubleRule;
                var fsre = fnr.GetEvaluator();
                // Double rules carry their epsilon over, the tolerance used when comparing values.
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fsre, inverted), fnr.RuleValue, fnr.Epsilon);
            }
            else if (fr is FilterIntegerRule)
            {
                var fnr = fr as FilterIntegerRule;
                var fsre = fnr.GetEvaluator();
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fsre, inverted), fnr.RuleValue);
            }
            else if (fr is FilterElementIdRule)
            {
                var fiir = fr as FilterElementIdRule;
                var fsre = fiir.GetEvaluator();
                return new FilterRuleBuilder(param, GetEvaluatorCriteriaName(fsre, inverted), fiir.RuleValue);
            }

            throw new NotImplementedException("The filter rule is not recognizable and supported yet!");
        }

        /// <summary>
        /// Maps a string evaluator to its criteria label. When inverted, the opposite comparison is
        /// returned, so "is greater than" becomes "is less than or equal to". Unrecognised
        /// evaluators give "n/a".
        /// </summary>
        private static string GetEvaluatorCriteriaName(FilterStringRuleEvaluator fsre, bool inverted)
        {
            var inv = inverted;

            if (fsre is FilterStringBeginsWith) return inv ? "does not begin with" : "begins with";
            if (fsre is FilterStringContains) return inv ? "does not contain" : "contains";
            if (fsre is FilterStringEndsWith) return inv ? "does not end with" : "ends with";
            if (fsre is FilterStringEquals) return inv ? "does not equal" : "equals";
            if (fsre is FilterStringGreater) return inv ? "is less than or equal to" : "is greater than";
            if (fsre is FilterStringGreaterOrEqual) return inv ? "is less than" : "is greater than or equal to";
            if (fsre is FilterStringLess) return inv ? "is greater than or equal to" : "is less than";
            if (fsre is FilterStringLessOrEqual) return inv ? "is greater than" : "is less than or equal to";

            return "n/a";
        }

        /// <summary>
        /// Same mapping for numeric evaluators, which the double, integer and element-id rules all
        /// resolve to.
        /// </summary>
        private static string GetEvaluatorCriteriaName(FilterNumericRuleEvaluator fsre, bool inverted)
        {
            var inv = inverted;

            if (fsre is FilterNumericEquals) return inv ? "does not equal" : "equals";
            if (fsre is FilterNumericGreater) return inv ? "is less than or equal to" : "is greater than";
            if (fsre is FilterNumericGreaterOrEqual) return inv ? "is less than" : "is greater than or equal to";
            if (fsre is FilterNumericLess) return inv ? "is greater than or equal to" : "is less than";
            if (fsre is FilterNumericLessOrEqual) return inv ? "is greater than" : "is less than or equal to";

            return "n/a";
        }

        /// <summary>
        /// Strips FilterInverseRule wrappers and reports whether the result is negated. One wrapper
        /// gives true, two nested wrappers cancel out and give false, and a plain rule comes back
        /// unchanged with false.
        /// </summary>
        public static FilterRule ReflectToInnerRule(FilterRule srcRule, out bool inverted)
        {
            if (srcRule is FilterInverseRule)
            {
                inverted = true;
                var src = (srcRule as FilterInverseRule).GetInnerRule();
                var inv = false;
                var fr = ReflectToInnerRule(src, out inv);
                if (inv) inverted = false;
                return fr;
            }
            else
            {
                inverted = false;
                return srcRule;
            }
        }

    }
}
