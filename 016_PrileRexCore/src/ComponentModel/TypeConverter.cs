using System;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// TypeConverter extensions.
    /// </summary>
    public static class TypeConverter
    {
        /// <summary>
        /// Converts any object to a specific type.
        /// Performs a safe (cast) conversion between a value and a specific type EG. FieldType.
        /// </summary>
        /// <typeparam name="TUnknownType">The type of the value to convert.</typeparam>
        /// <param name="type">The type the value will be converted to.</param>
        /// <param name="value">Any value.</param>
        /// <returns>The converted value or the original value if the conversion fails/is already the same type.</returns>
        public static object ConvertValue<TUnknownType>(this Type type, TUnknownType value)
        {
            // A null value throws on GetType, which the outer catch turns into an
            // InvalidCastException naming the target type.
            try
            {
                // When the value already has the target type it is returned unchanged at the end.
                if (type != value.GetType())
                {
                    IFormatProvider iFormat = (IFormatProvider)CultureInfo.CurrentCulture.GetFormat(type);

                    try
                    {
                        if (type.IsEnum)
                        {
                            string enumValue = value.ToString();

                            // Enum names are matched case-insensitively by looking for a member
                            // whose name differs only in case; for example "red" becomes "Red"
                            // when the enum defines Red.
                            if (!type.IsEnumDefined(enumValue))
                            {
                                MemberInfo member = type.GetMembers().FirstOrDefault(item => item.Name.Equals(enumValue, StringComparison.OrdinalIgnoreCase));

                                if (member != null)
                                {
                                    enumValue = member.Name;
                                }
                            }

                            // An undefined enum value or name falls through to the general
                            // conversions below instead of failing here.
                            object enumResult = Enum.Parse(type, enumValue);

                            if (type.IsEnumDefined(enumResult))
                            {
                                return enumResult;
                            }
                        }
                    }
                    catch
                    {
                    }

                    try
                    {
                        // Version does not implement IConvertible, so it is parsed from the
                        // value's text instead.
                        if (type == typeof(Version))
                        {
                            return new Version(value.ToString());
                        }
                        else if (value is IConvertible convertible)
                        {
                            return convertible.ToType(type, iFormat);
                        }
                    }
                    catch
                    {
                    }

                    // Values that are not IConvertible, or whose conversion failed, can still
                    // become strings through ToString.
                    if (type == typeof(string))
                    {
                        return value.ToString();
                    }

                    // Failures from this last attempt reach the outer catch and surface as
                    // InvalidCastException.
                    return Convert.ChangeType(value, type, iFormat);
                }
            }
            catch
            {
                throw new InvalidCastException(string.Format("Cannot convert '{0}' to {1}", value, type.Name));
            }

            return value;
        }
    }
}
