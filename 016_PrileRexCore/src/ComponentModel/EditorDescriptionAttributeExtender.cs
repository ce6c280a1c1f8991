using System;
using System.Collections.Generic;
using System.Linq;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Enumeration description attribute extender.
    /// </summary>
    public static class EditorDescriptionAttributeExtender
    {
        /// <summary>
        /// Convert an enumeration array to a list of descriptions.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="values"> The values. </param>
        ///
        /// <returns>
        /// An enumerable list of string descriptions.
        /// </returns>
        public static IEnumerable<String> GetDescriptions<TUnknownType>(this Array values)
        {
            // The array must really be a TUnknownType[]; another element type makes the cast
            // throw.
            return ((TUnknownType[])values).Select(value => EditorDescriptionAttribute.ToString(value));
        }

        /// <summary>
        /// Convert an enumeration collection to a list of descriptions.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="values"> The values. </param>
        ///
        /// <returns>
        /// An enumerable list of string descriptions.
        /// </returns>
        public static IEnumerable<String> GetDescriptions<TUnknownType>(this IEnumerable<TUnknownType> values)
        {
            return values.Select(value => EditorDescriptionAttribute.ToString(value));
        }

        /// <summary>
        /// Converts an enumeration to a description.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Enumeration to convert. </param>
        ///
        /// <returns>
        /// The description for the enumeration type definition.
        /// </returns>
        public static String GetDescription<TUnknownType>(this TUnknownType value)
        {
            return EditorDescriptionAttribute.ToString(value);
        }

        /// <summary>
        /// Convert string description to a enum value.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="description"> Enumeration description to convert. </param>
        ///
        /// <returns>
        /// The EnumType for the description definition.
        /// </returns>
        public static TUnknownType ToValue<TUnknownType>(this String description) where TUnknownType : struct
        {
            // Text matches either the description or the member name, ignoring case. When nothing
            // matches, the default value is returned, which is the zero member.
            return ((TUnknownType[])Enum.GetValues(typeof(TUnknownType))).FirstOrDefault(value => description.Equals(EditorDescriptionAttribute.ToString(value), StringComparison.OrdinalIgnoreCase) || description.Equals(value.ToString(), StringComparison.OrdinalIgnoreCase));
        }
    }
}
