using System.Collections.Generic;

namespace PrileRex.Core.DecisionEngine.Configuration
{
    /// <summary>
    /// Extender defaults to null, and Name and Conditions to empty, non-null values.
    /// </summary>
    public class Rule<TConditionType, TActionType>  
        where TConditionType : struct 
        where TActionType    : struct
    {
        /// <summary>
        /// Gets or sets a value indicating whether this Rule is enabled.
        /// </summary>
        /// <value>
        /// <c>true</c> if enabled; otherwise, <c>false</c>.
        /// </value>
        public bool Enabled { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>
        /// The name.
        /// </value>
        public string Name { get; set; } = string.Empty;

        /// <summary>
        /// Gets or sets the action.
        /// </summary>
        /// <value>
        /// The action.
        /// </value>
        public TActionType Action { get; set; }

        /// <summary>
        /// Gets or sets the conditions.
        /// </summary>
        /// <value>
        /// The conditions.
        /// </value>
        public List<Condition<TConditionType>> Conditions { get; set; } = new List<Condition<TConditionType>>();


        public object CustomData { get; set; }

        public bool IgnoreEmptyExtender { get; set; }

        public RuleExtender<string> Extender { get; set; }


        /// <summary>
        /// A null Extender gives false, because a lifted null compared with 0 is false. Unknown
        /// entries are not counted.
        /// </summary>
        public bool IsExtenderAvailable()
            => (Extender?.CountNotOfType(RuleExtenderTypes.Unknown) > 0);

        /// <summary>
        /// False when Extender is null or holds no entry of this type.
        /// </summary>
        public bool IsExtenderAvailable(RuleExtenderTypes type)
            => (Extender?.CountOfType(type) > 0);
    }
}
