/*
 * Builds a DecisionOperator for one property accessor, condition and filter text. It picks a
 * static overload on DecisionOperator by reflection, converts the filter once to that overload's
 * parameter type and wraps the call in a delegate. The method name and comparison type start from
 * the condition enum member and can be overridden by MemberName and EditorType attributes on it.
 * Overloads are tried in a fixed order: with a StringComparison, then with two arguments, then
 * double or long for numeric types, then string. At validation time the delegate reads the member
 * value and, for arrays, matches when any element matches.
 */
namespace PrileRex.Core.DecisionEngine
{
    using ComponentModel;
    using DecisionEngine.Configuration;
    using Internal;
    using Logging;
    using System;
    using System.Reflection;

    internal static class DecisionOperatorFactory<TSourceType, TActionType>
        where TActionType : struct
    {
        public static DecisionOperator<TSourceType, TActionType> CreateOperator(PropertyAccessor<TSourceType, TActionType> property, ConditionOperator condition, string filter, ApplicationLog log)
        {
            try
            {
                // The enum member name is the default method name, so conditions line up with
                // DecisionOperator method names.
                string operatorName = condition.ToString();
                // Fetches the enum field so attributes declared on it can be read; a value that is
                // not a single named member gives an empty array and keeps the defaults.
                MemberInfo[] sourceEnumInfo = condition.GetType().GetMember(operatorName);
                // type stays the accessor's value type; compareType may be replaced below by
                // attributes and fallbacks.
                Type type = property.ValueType;
                Type compareType = property.ValueType;

                log.Write($"Creating comparitor -> {typeof(TSourceType).Name}.{property.Member.Name} {operatorName} '{filter}'", nameof(CreateOperator));

                if (sourceEnumInfo.Length > 0)
                {
                    if (sourceEnumInfo[0].TryGetAttribute(out Core.ComponentModel.MemberNameAttribute memberName) && !string.IsNullOrWhiteSpace(memberName.Name))
                    {
                        operatorName = memberName.Name.Trim();
                    }
                    if (sourceEnumInfo[0].TryGetAttribute(out Core.ComponentModel.EditorTypeAttribute editorType))
                    {
                        compareType = editorType.ToType();
                    }
                }

                // Regular expressions always compare as strings, even over an EditorType on the
                // condition.
                if (condition == ConditionOperator.RegExpression)
                {
                    compareType = typeof(String);
                }

                Type operatorType = typeof(DecisionOperator<TSourceType, TActionType>);
                MethodInfo comparitorInfo = null;
                bool useComparison = property.IsUsingComparison;

                if (useComparison)
                {
                    // The three-argument overload is tried first, so the accessor's
                    // StringComparison is honoured when such an overload exists.
                    comparitorInfo = operatorType.GetMethod(operatorName, new Type[] { compareType, compareType, typeof(StringComparison) });
                }
                if (comparitorInfo == null)
                {
                    // Found without the third parameter, so the delegate must not pass a
                    // StringComparison.
                    comparitorInfo = operatorType.GetMethod(operatorName, new Type[] { compareType, compareType });
                    if (comparitorInfo != null) 
                        useComparison = false;
                }
                // For example, an int property with condition Is has no Is(int, int); Is(double,
                // double) is found and compareType becomes double.
                if ((comparitorInfo == null) && compareType.IsNumericType())
                {
                    Type valueType = TypeExtender.ToType(ValueTypes.Double);
                    comparitorInfo = operatorType.GetMethod(operatorName, new Type[] { valueType, valueType });
                    // Only when there is no double overload is the long one tried, so fractions
                    // (e.g. of a decimal property) are kept wherever the operator allows.
                    if (comparitorInfo == null)
                    {
                        valueType = TypeExtender.ToType(ValueTypes.Long);
                        comparitorInfo = operatorType.GetMethod(operatorName, new Type[] { valueType, valueType });
                    }
                    if (comparitorInfo != null)
                    {
                        compareType = valueType;
                    }
                }
                // Last resort: compare string forms, e.g. BeginsWith has only string overloads, so
                // a non-string member is compared as text.
                if ((comparitorInfo == null) && (compareType != typeof(string)))
                {
                    comparitorInfo = operatorType.GetMethod(operatorName, new Type[] { typeof(string), typeof(string) });
                    if (comparitorInfo != null)
                    {
                        compareType = typeof(string);
                    }
                }

                if (comparitorInfo != null)
                {
                    // String comparisons use the filter text as written.
                    object typedFilter = filter;
                    Func<object, bool> invoker = null;

                    if (compareType != typeof(string))
                    {
                        // The filter is converted once, when the operator is built, through the
                        // return type, then the value type, then the compare type; every
                        // validation reuses the result.
                        typedFilter = compareType.ConvertValue<object>(type.ConvertValue<object>(property.ReturnType.ConvertValue<string>(filter)));
                    }

                    if (useComparison)
                    {
                        invoker = (object value) => (bool)comparitorInfo.Invoke(null, new object[] { value, typedFilter, property.Comparison.StringComparison });
                    }
                    else
                    {
                        // A filter with no time of day makes values compare by date alone, so a
                        // value at any time on that day equals the filter.
                        bool useReset = (compareType == typeof(DateTime)) && ((DateTime)typedFilter).TimeOfDay == TimeSpan.Zero;

                        // When the overload's type differs from the value type (e.g. int values
                        // against a double overload), each value is converted on every call.
                        if (type != compareType)
                        {
                            if (useReset)
                            {
                                invoker = (object value) => (bool)comparitorInfo.Invoke(null, new object[] { ((DateTime)compareType.ConvertValue<object>(value)).Date, typedFilter });
                            }
                            else
                            {
                                invoker = (object value) => (bool)comparitorInfo.Invoke(null, new object[] { compareType.ConvertValue<object>(value), typedFilter });
                            }
                        }
                        else
                        {
                            if (useReset)
                            {
                                invoker = (object value) => (bool)comparitorInfo.Invoke(null, new object[] { ((DateTime)value).Date, typedFilter });
                            }
                            else
                            {
                                invoker = (object value) => (bool)comparitorInfo.Invoke(null, new object[] { value, typedFilter });
                            }
                        }
                    }

                    return new DecisionOperator<TSourceType, TActionType>((TSourceType source, RuleExecutionContext<TActionType> context) =>
                    {
                        // The accessor has already converted the value to its ValueType.
                        object value = property.GetValue(source, context);

                        // An array matches when any element matches, so an empty array yields
                        // false for every operator, including IsNot and Excludes.
                        if (value is Array || property.IsArrayType)
                        {
                            Array collection = (Array)value;

                            foreach (object subValue in collection)
                            {
                                if (invoker(subValue))
                                {
                                    return true;
                                }
                            }
                            return false;
                        }

                        return invoker(value);

                    }) { LoggingInformation = $"{property.Member.Name} {condition} '{filter}'" };
                }

                // Reached only when every lookup failed; both the value type and the last compare
                // type are named.
                log.Write($@"Method ""{condition}"" not found for types {type.Name} or {compareType.Name}", LoggingSeverity.Exception, nameof(CreateOperator));
                throw new MissingMethodException($@"Method ""{condition}"" not found for types {type.Name} or {compareType.Name}");
            }
            catch
            {
                throw;
            }
        }
    }
}
