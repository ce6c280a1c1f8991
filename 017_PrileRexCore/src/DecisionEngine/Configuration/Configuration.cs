using System.Collections.Generic;


namespace PrileRex.Core.DecisionEngine.Configuration
{
    /// <summary>
    /// Rules starts as an empty list, not null. Enabled, PassiveMode and EnableRuleLogging default
    /// to false. DefaultAction defaults to the zero value of TActionType.
    /// </summary>
    public class Configuration<TConditionType, TActionType> 
        where TConditionType : struct 
        where TActionType    : struct
    {
        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="Configuration{TConditionType, TActionType}"/> is enabled.
        /// </summary>
        /// <value>
        ///   <c>true</c> if enabled; otherwise, <c>false</c>.
        /// </value>
        public bool Enabled { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [disable actions].
        /// </summary>
        /// <value>
        /// <c>true</c> if [disable actions]; otherwise, <c>false</c>.
        /// </value>
        public bool PassiveMode { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [log rules].
        /// </summary>
        /// <value>
        /// <c>true</c> if [log rules]; otherwise, <c>false</c>.
        /// </value>
        public bool EnableRuleLogging { get; set; }

        /// <summary>
        /// Gets or sets the default action.
        /// </summary>
        /// <value>
        /// The default action.
        /// </value>
        public TActionType DefaultAction { get; set; }

        /// <summary>
        /// Gets or sets the rules.
        /// </summary>
        /// <value>
        /// The rules.
        /// </value>
        public List<Rule<TConditionType, TActionType>> Rules { get; set; } = new List<Rule<TConditionType, TActionType>>();
    }
}
