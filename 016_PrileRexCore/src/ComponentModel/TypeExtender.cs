using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Extensions for Type.
    /// </summary>
    public static class TypeExtender
    {
        /// <summary>
        /// Numeric type flags.
        /// </summary>
        [Flags]
        public enum NumericType
        {
            /// <summary>
            /// Non numeric.
            /// </summary>
            None = 0,

            /// <summary>
            /// Signed numeric type.
            /// </summary>
            Signed = 1,

            /// <summary>
            /// Integer numeric type.
            /// </summary>
            Integer = 2,

            /// <summary>
            /// Precision numeric type.
            /// </summary>
            Precision = 4 | Signed,

            /// <summary>
            /// Signed integer numeric type.
            /// </summary>
            SignedInteger = Integer | Signed
        }

        /// <summary>
        /// Is type numeric.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        ///
        /// <returns>
        /// true if numeric type, false if not.
        /// </returns>
        public static Boolean IsNumericType(this Type type)
        {
            // Nullable numeric types count as numeric, because GetNumericType unwraps them.
            return type.GetNumericType() != NumericType.None;
        }

        /// <summary>
        /// Is Type an integer numeric type.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        ///
        /// <returns>
        /// true if numeric integer type, false if not.
        /// </returns>
        public static Boolean IsIntegerType(this Type type)
        {
            return type.GetNumericType().HasFlag(NumericType.Integer);
        }

        /// <summary>
        /// Is Type a precision numeric type.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        ///
        /// <returns>
        /// true if numeric type, false if not.
        /// </returns>
        public static Boolean IsPrecisionType(this Type type)
        {
            // Precision includes the Signed bit, so HasFlag here needs both bits set; a signed
            // integer type has only Signed and returns false.
            return type.GetNumericType().HasFlag(NumericType.Precision);
        }

        /// <summary>
        /// Is Type a signed numeric type.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        ///
        /// <returns>
        /// true if numeric type, false if not.
        /// </returns>
        public static Boolean IsNumericSignedType(this Type type)
        {
            // Float, double and decimal report signed as well, because Precision carries the
            // Signed bit.
            return type.GetNumericType().HasFlag(NumericType.Signed);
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
        public static Type ToType(this ValueTypes type)
        {
            return EditorTypeAttribute.ToType(type);
        }

        /// <summary>
        /// Get the numeric type.
        /// </summary>
        ///
        /// <param name="type"> The Type to act on. </param>
        ///
        /// <returns>
        /// The NumericType of the type.
        /// </returns>
        public static NumericType GetNumericType(this Type type)
        {
            // A null type yields None rather than throwing.
            if (type is null == false)
            {
                // For example int? is classified as Int32, giving SignedInteger.
                if (type.IsGenericType && (type.GetGenericTypeDefinition() == typeof(Nullable<>)))
                {
                    return Nullable.GetUnderlyingType(type).GetNumericType();
                }

                // Enums report the type code of their underlying type, so an int-based enum
                // classifies as SignedInteger; char, bool and other codes give None.
                switch (Type.GetTypeCode(type))
                {
                    case TypeCode.SByte:
                    case TypeCode.Int16:
                    case TypeCode.Int32:
                    case TypeCode.Int64:
                        return NumericType.SignedInteger;

                    case TypeCode.Byte:
                    case TypeCode.UInt16:
                    case TypeCode.UInt32:
                    case TypeCode.UInt64:
                        return NumericType.Integer;

                    case TypeCode.Single:
                    case TypeCode.Double:
                    case TypeCode.Decimal:
                        return NumericType.Precision;
                }
            }

            return NumericType.None;
        }
    }
}
