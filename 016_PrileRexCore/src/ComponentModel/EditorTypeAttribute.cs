using System;
using System.Globalization;
using System.Linq;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Value type.
    /// </summary>
    public enum ValueTypes
    {
        /// <summary>An enum constant representing the string option.</summary>
        String,

        /// <summary>An enum constant representing the integer option.</summary>
        Integer,

        /// <summary>An enum constant representing the decimal option.</summary>
        Decimal,

        /// <summary>An enum constant representing the boolean option.</summary>
        Boolean,

        /// <summary>An enum constant representing the date time option.</summary>
        DateTime,

        /// <summary>An enum constant representing the version option.</summary>
        Version,

        /// <summary>A name and value pair.</summary>
        NameValuePair = 6,

        /// <summary>An IPv4 address or network.</summary>
        IPv4Network = 7,

        /// <summary>A flag value.</summary>
        Flag = 8,

        /// <summary>A list of values.</summary>
        List = 9,

        /// <summary>A size in bytes, compared as a whole number.</summary>
        Size = 10,

        /// <summary>Another name for Decimal (a double).</summary>
        Double = Decimal,

        /// <summary>Another name for Integer (a long).</summary>
        Long = Integer,

        /// <summary>Another name for String.</summary>
        Text = String,

        /// <summary>Another name for DateTime.</summary>
        System_DateTime = DateTime,

        /// <summary>Another name for Boolean.</summary>
        System_Boolean = Boolean,

        /// <summary>Another name for List.</summary>
        Many = List,
    }

    /// <summary>
    /// Editor type attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field | AttributeTargets.Method | AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public class EditorTypeAttribute : Attribute
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="EditorTypeAttribute" /> class.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        public EditorTypeAttribute(ValueTypes type)
        {
            this.Type = type;
        }

        /// <summary>
        /// Gets the type.
        /// </summary>
        ///
        /// <value>
        /// The type.
        /// </value>
        public ValueTypes Type { get; }

        /// <summary>
        /// Is Type.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Current Value. </param>
        ///
        /// <returns>
        /// The Type of the value type.
        /// </returns>
        public Boolean IsType<TUnknownType>(TUnknownType value)
        {
            // The value is checked against this attribute's declared type.
            return IsType(value, this.Type);
        }

        /// <summary>
        /// Type to Type.
        /// </summary>
        ///
        /// <returns>
        /// The Type of the value type.
        /// </returns>
        public Type ToType()
        {
            return EditorTypeAttribute.ToType(this.Type);
        }

        /// <summary>
        /// Is Type.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Current Value. </param>
        /// <param name="type"> Type value. </param>
        ///
        /// <returns>
        /// The Type of the value type.
        /// </returns>
        public static Boolean IsType<TUnknownType>(TUnknownType value, ValueTypes type)
        {
            // DateTime, Version, Boolean and String values match only their own kind, and they are
            // checked before the numeric parses.
            if (value is DateTime)
            {
                return type == ValueTypes.DateTime;
            }
            else if (value is System.Version)
            {
                return type == ValueTypes.Version;
            }
            else if (value is Boolean)
            {
                return type == ValueTypes.Boolean;
            }
            else if (value is String)
            {
                return type == ValueTypes.String;
            }
            else if (type == ValueTypes.Integer)
            {
                try
                {
                    // Any other value counts as Integer if its invariant text parses as a long;
                    // for example 3.0 fails and 42 passes.
                    return long.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out long _);
                }
                catch { }
            }
            else if (type == ValueTypes.Decimal)
            {
                try
                {
                    // NumberStyles.Any also accepts currency symbols and thousands separators.
                    return double.TryParse(Convert.ToString(value), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out double _);
                }
                catch { }
            }

            // Values that are not numeric text and not one of the handled kinds return false.
            return false;
        }

        /// <summary>
        /// Get the type for the value type.
        /// </summary>
        ///
        /// <param name="type"> Type value. </param>
        ///
        /// <returns>
        /// The Type of the value type.
        /// </returns>
        public static Type ToType(ValueTypes type)
        {
            switch (type)
            {
                case ValueTypes.Integer: return typeof(Int64);
                // A size (for example a file size in bytes) compares as a whole number.
                case ValueTypes.Size: return typeof(Int64);
                case ValueTypes.Decimal: return typeof(Double);
                case ValueTypes.Boolean: return typeof(Boolean);
                case ValueTypes.DateTime: return typeof(DateTime);
                case ValueTypes.Version: return typeof(System.Version);
                // String, and any undefined ValueTypes number, map to String.
                default: return typeof(String);
            }
        }
    }

    /// <summary>
    /// Editor type attribute extender.
    /// </summary>
    public static class EditorTypeAttributeExtender
    {
        /// <summary>
        /// Is type.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Value. </param>
        /// <param name="type"> Type. </param>
        ///
        /// <returns>
        /// true if it succeeds, false if it fails.
        /// </returns>
        public static Boolean IsType<TUnknownType>(this TUnknownType value, ValueTypes type)
        {
            // A value with no EditorTypeAttribute never matches, even when type is String.
            return value.TryGetAttribute(out EditorTypeAttribute attribute) && attribute.Type == type;
        }

        /// <summary>
        /// To type
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Value. </param>
        ///
        /// <returns>
        /// Value Type.
        /// </returns>
        public static ValueTypes ToType<TUnknownType>(this TUnknownType value)
        {
            // A value without an EditorTypeAttribute is treated as String.
            return value.ToType(ValueTypes.String);
        }

        /// <summary>
        /// To type using the default type.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Value. </param>
        /// <param name="defaultType"> Type of the default. </param>
        ///
        /// <returns>
        /// Value Type.
        /// </returns>
        public static ValueTypes ToType<TUnknownType>(this TUnknownType value, ValueTypes defaultType)
        {
            if (value.TryGetAttribute(out EditorTypeAttribute attribute))
            {
                return attribute.Type;
            }

            return defaultType;
        }
    }
}
