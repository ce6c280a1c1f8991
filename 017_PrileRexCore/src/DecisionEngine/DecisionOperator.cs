/*
 * Wraps a comparison delegate as a validator that logs each outcome, and supplies the static
 * comparison overloads that DecisionOperatorFactory finds by method name and parameter types
 * through reflection. The families are equality, inequality, ordering, prefix, suffix, substring
 * and regular expression, each for the types it supports, some with an extra StringComparison
 * parameter. For reference types, the positive tests return false when either argument is null.
 * The negative tests (IsNot, Excludes) return true when exactly one argument is null and false
 * when both are.
 */
namespace PrileRex.Core.DecisionEngine
{
    using PrileRex.Core.Internal;
    using System;
    using System.Runtime.CompilerServices;
    using System.Text.RegularExpressions;

    internal sealed partial class DecisionOperator<TSourceType, TActionType> : DecisionValidator<TSourceType, TActionType>
        where TActionType : struct
    {
        /// <summary>
        /// Set once in the constructor; receives the source object and the shared context and
        /// returns the match result.
        /// </summary>
        private Func<TSourceType, RuleExecutionContext<TActionType>, bool> comparitorFunction;

        public DecisionOperator(Func<TSourceType, RuleExecutionContext<TActionType>, bool> comparitor)
        {
            this.comparitorFunction = comparitor;
        }

        /// <summary>
        /// Runs the delegate first and then logs the outcome, so an exception from the delegate
        /// propagates before anything is logged; the container above catches it.
        /// </summary>
        public override bool Validate(TSourceType source, RuleExecutionContext<TActionType> context)
        {
            bool result = this.comparitorFunction(source, context);
            context.Logging.Write($"Comparing: {this.LoggingInformation} = {result}", nameof(Validate));
            return result;
        }

        /// <summary>
        /// Text used only in the log message; the factory sets it to the member name, condition and
        /// filter.
        /// </summary>
        public string LoggingInformation { get; set; } = string.Empty;
    }
    internal partial class DecisionOperator<TSourceType, TActionType>
    {
        public static bool Is(bool first, bool second) => first == second;
        public static bool Is(long first, long second) => first == second;
        /// <summary>
        /// Exact double equality with no tolerance, so values that differ only by rounding do not
        /// match.
        /// </summary>
        public static bool Is(double first, double second) => first == second;
        /// <summary>
        /// DateTime equality compares ticks only; the Kind of either value is ignored.
        /// </summary>
        public static bool Is(DateTime first, DateTime second) => first == second;
        /// <summary>
        /// Equality is delegated to VersionComparer; a null on either side yields false, even when
        /// both are null.
        /// </summary>
        public static bool Is(Version first, Version second) => NullCheck(first, second) ? false : VersionComparer.CompareEquals(first, second);
        public static bool Is(string first, string second) => NullCheck(first, second) ? false : first == second;
        /// <summary>
        /// Chosen by the factory when the accessor has string comparison enabled; the third
        /// argument comes from the accessor's options.
        /// </summary>
        public static bool Is(string first, string second, StringComparison comparison) => NullCheck(first, second) ? false : first.Equals(second, comparison);

        public static bool IsNot(bool first, bool second) => first != second;
        public static bool IsNot(long first, long second) => first != second;
        public static bool IsNot(double first, double second) => first != second;
        public static bool IsNot(DateTime first, DateTime second) => first != second;
        /// <summary>
        /// For example, IsNot(v, null) with v not null is true, but IsNot(null, null) is false, so
        /// two missing values count as equal.
        /// </summary>
        public static bool IsNot(Version first, Version second) => NullCheck(first, second) ? !BothNull(first, second) : VersionComparer.CompareNotEquals(first, second);
        public static bool IsNot(string first, string second) => NullCheck(first, second) ? !BothNull(first, second) : first != second;
        public static bool IsNot(string first, string second, StringComparison comparison) => NullCheck(first, second) ? !BothNull(first, second) : !first.Equals(second, comparison);

        public static bool LessThan(long first, long second) => first < second;
        public static bool LessThan(double first, double second) => first < second;
        public static bool LessThan(DateTime first, DateTime second) => first < second;
        /// <summary>
        /// Uses System.Version's ordering operators after the null guard, so a null on either side
        /// is neither less nor more.
        /// </summary>
        public static bool LessThan(Version first, Version second) => NullCheck(first, second) ? false : first < second;

        public static bool MoreThan(long first, long second) => first > second;
        public static bool MoreThan(double first, double second) => first > second;
        public static bool MoreThan(DateTime first, DateTime second) => first > second;
        public static bool MoreThan(Version first, Version second) => NullCheck(first, second) ? false : first > second;

        /// <summary>
        /// The overload without a StringComparison uses culture-sensitive StartsWith, unlike Is,
        /// which compares ordinally with ==.
        /// </summary>
        public static bool BeginsWith(string first, string second) => NullCheck(first, second) ? false : first.StartsWith(second);
        public static bool BeginsWith(string first, string second, StringComparison comparison) => NullCheck(first, second) ? false : first.StartsWith(second, comparison);

        public static bool EndsWith(string first, string second) => NullCheck(first, second) ? false : first.EndsWith(second);
        public static bool EndsWith(string first, string second, StringComparison comparison) => NullCheck(first, second) ? false : first.EndsWith(second, comparison);

        /// <summary>
        /// Substring test via IndexOf; an empty second string is found at index 0 and therefore
        /// matches every non-null first string.
        /// </summary>
        public static bool Contains(string first, string second) => NullCheck(first, second) ? false : first.IndexOf(second) >= 0;
        public static bool Contains(string first, string second, StringComparison comparison) => NullCheck(first, second) ? false : first.IndexOf(second, comparison) >= 0;

        /// <summary>
        /// Negation of Contains, with the same null rules as IsNot: one null gives true, two nulls
        /// give false.
        /// </summary>
        public static bool Excludes(string first, string second) => NullCheck(first, second) ? !BothNull(first, second) : first.IndexOf(second) < 0;
        public static bool Excludes(string first, string second, StringComparison comparison) => NullCheck(first, second) ? !BothNull(first, second) : first.IndexOf(second, comparison) < 0;

        /// <summary>
        /// The second argument is the pattern and the first is the input; an invalid pattern makes
        /// Regex.IsMatch throw ArgumentException.
        /// </summary>
        public static bool RegExpression(string first, string second) => NullCheck(first, second) ? false : Regex.IsMatch(first, second);
        public static bool RegExpression(string first, string second, StringComparison comparison)
        {
            if (NullCheck(first, second)) return false;
            // HasFlag tests bit value 1, which is set in CurrentCultureIgnoreCase (1),
            // InvariantCultureIgnoreCase (3) and OrdinalIgnoreCase (5), so any ignore-case mode
            // turns on RegexOptions.IgnoreCase.
            return comparison.HasFlag(StringComparison.CurrentCultureIgnoreCase)
                ? Regex.IsMatch(first, second, RegexOptions.IgnoreCase)
                : Regex.IsMatch(first, second);
        }

        /// <summary>
        /// Boxes both arguments so the null test works for any type argument; boxed value types are
        /// never null.
        /// </summary>
        private static bool NullCheck<TUnknownType>(TUnknownType first, TUnknownType second)
        {
            object left = first;
            object right = second;

            return (left is null) || (right is null);
        }
        /// <summary>
        /// Companion to NullCheck; the negative operators use it to tell two missing values apart
        /// from one.
        /// </summary>
        private static bool BothNull<TUnknownType>(TUnknownType first, TUnknownType second)
        {
            object left = first;
            object right = second;

            return (left is null) && (right is null);
        }
    }
}
