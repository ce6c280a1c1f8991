/*
 * A named validator group that also carries an action, a rule type, custom data and an optional
 * extender. Its match result is the group result of its validators, logged before and after with
 * the rule name.
 */
namespace PrileRex.Core.DecisionEngine
{
    using DecisionEngine.Configuration;
    using Internal;
    using Threading;

    public class DecisionRule<TSourceType, TActionType> : DecisionValidatorContainer<TSourceType, TActionType>
        where TActionType : struct
    {
        public RuleTypes RuleType { get; set; }
        public string Name { get; set; } = string.Empty;
        public TActionType Action { get; set; }
        public object CustomData { get; set; }
        public bool IgnoreEmptyExtender { get; set; }
        public RuleExtender<object> Extender { get; set; }

        /// <summary>
        /// With no Extender the null-conditional gives a null count, and null &gt; 0 is false, so
        /// the result is false.
        /// </summary>
        public bool IsExtenderAvailable() => this.Extender?.CountNotOfType(RuleExtenderTypes.Unknown) > 0;
        public bool IsExtenderAvailable(RuleExtenderTypes type) => this.Extender?.CountOfType(type) > 0;

        public override bool Validate(TSourceType source, RuleExecutionContext<TActionType> context)
        {
            context.Logging.Write(@"Validating rule """ + this.Name + @"""", nameof(Validate));

            bool result = base.Validate(source, context);

            context.Logging.Write(@"Rule """ + this.Name + @""" result = " + (result ? "MATCHED" : "NOT MATCHED"), nameof(Validate));
            return result;
        }
    }
}
