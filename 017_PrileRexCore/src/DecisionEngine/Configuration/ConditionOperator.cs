using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.DecisionEngine.Configuration
{
    /// <summary>
    /// Values are implicit from 0 in declaration order. New members belong at the end, so existing
    /// numeric values stay unchanged.
    /// </summary>
    public enum ConditionOperator
    {
        Is,

        [EditorDescription("Is Not")]
        IsNot,

        [EditorDescription("Less Than")]
        [EditorVisible(true, ValueTypes.String, ValueTypes.NameValuePair, ValueTypes.IPv4Network, ValueTypes.Flag)]
        LessThan,

        [EditorDescription("More Than")]
        [EditorVisible(true, ValueTypes.String, ValueTypes.NameValuePair, ValueTypes.IPv4Network, ValueTypes.Flag)]
        MoreThan,

        [EditorDescription("Begins With")]
        [EditorVisible(true, ValueTypes.List)]
        BeginsWith,

        [EditorDescription("Ends With")]
        [EditorVisible(true, ValueTypes.List)]
        EndsWith,

        [EditorVisible(true, ValueTypes.List)]
        Contains,

        [EditorVisible(true, ValueTypes.List)]
        Excludes,

        [EditorDescription("Regular Expression")]
        [EditorVisible(true, ValueTypes.List, ValueTypes.IPv4Network)]
        RegExpression,

        /// <summary>Another name for Is. It carries the attributes of Is, so that whichever name
        /// ToString picks, the operator binds to the Is methods and shows as "Is".</summary>
        [MemberName("Is")]
        [EditorDescription("Is")]
        IsEqualTo = Is,

        /// <summary>Another name for Is. It carries the attributes of Is, so that whichever name
        /// ToString picks, the operator binds to the Is methods and shows as "Is".</summary>
        [MemberName("Is")]
        [EditorDescription("Is")]
        Equal = Is,
    }
}
