namespace PrileRex.Core.DecisionEngine.Configuration
{
    /// <summary>
    /// One test inside a rule. Type is the caller's condition struct and Data holds the operand as
    /// text. Data starts as an empty string, so it is not null unless a caller sets it so.
    /// </summary>
    public sealed class Condition<TConditionType> where TConditionType : struct
    {
        /// <summary>
        /// Gets or sets a value indicating whether this condition is enabled.
        /// </summary>
        /// <value>
        /// <c>true</c> if enabled; otherwise, <c>false</c>.
        /// </value>
        public bool Enabled { get; set; }

        /// <summary>
        /// Gets or sets the relationship.
        /// </summary>
        /// <value>
        /// The relationship.
        /// </value>
        public ConditionRelationship Relationship { get; set; }

        /// <summary>
        /// Gets or sets the type.
        /// </summary>
        /// <value>
        /// The type.
        /// </value>
        public TConditionType Type { get; set; }

        /// <summary>
        /// Gets or sets the operator.
        /// </summary>
        /// <value>
        /// The operator.
        /// </value>
        public ConditionOperator Operator { get; set; }

        /// <summary>
        /// Gets or sets the data.
        /// </summary>
        /// <value>
        /// The data.
        /// </value>
        public string Data { get; set; } = string.Empty;
    }
}
