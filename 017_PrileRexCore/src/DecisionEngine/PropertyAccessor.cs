/*
 * Reads one property or method of the source and converts the result to ValueType, element by
 * element for arrays. PropertyAccessorFactory creates and caches these accessors, and
 * DecisionOperatorFactory uses one to choose overloads and read values.
 */
namespace PrileRex.Core.DecisionEngine
{
    using ComponentModel;
    using DecisionEngine.Configuration;
    using Logging;
    using System;
    using System.Reflection;

    internal sealed class PropertyAccessor<TSourceType, TActionType>
        where TActionType : struct
    {
        /// <summary>
        /// The StringComparison overloads apply only to string values with comparison enabled.
        /// </summary>
        public bool IsUsingComparison => this.ValueType == typeof(string) && this.Comparison.Enabled;
        public bool IsArrayType { get; set; } = false;
        public bool IsUsingContext { get; set; } = false;
        public MemberInfo Member { get; set; } = null;
        public Type ReturnType { get; set; } = null;
        /// <summary>
        /// Starts equal to ReturnType (the element type for arrays); an EditorType attribute can
        /// replace it.
        /// </summary>
        public Type ValueType { get; set; } = null;
        public object GetValue(TSourceType source, RuleExecutionContext<TActionType> context)
        {
            object value = null;
            bool useResult = false;

            if (this.Member is PropertyInfo property)
            {
                value = property.GetValue(source);
                useResult = true;
            }
            else if (this.Member is MethodInfo method)
            {
                // A method flagged IsUsingContext receives the context as its only argument; any
                // other method is called with no arguments.
                value = this.IsUsingContext ? method.Invoke(source, new object[] { context }) : method.Invoke(source, null);
                useResult = true;
            }

            // Conversion happens only when the types differ; a member that is neither a property
            // nor a method gives null unconverted.
            if (useResult && this.ReturnType != this.ValueType)
            {
                if (value is Array || this.ReturnType.IsArray)
                {
                    Array collection = (Array)value;
                    // A new array of ValueType with the same length receives each converted
                    // element.
                    Array returnValue = (Array)Activator.CreateInstance(this.ValueType.MakeArrayType(), new object[] { collection.Length });

                    for (int i = 0; i < collection.Length; i++)
                    {
                        returnValue.SetValue(this.ValueType.ConvertValue<object>(collection.GetValue(i)), i);
                    }

                    return returnValue;
                }

                return this.ValueType.ConvertValue<object>(value);
            }

            return value;
        }
        public DecisionOperator<TSourceType, TActionType> CreateOperator(ConditionOperator condition, string filter, ApplicationLog log)
        {
            return DecisionOperatorFactory<TSourceType, TActionType>.CreateOperator(this, condition, filter, log);
        }

        public StringComparisonOptions Comparison { get; set; } = new StringComparisonOptions();
    }
}
