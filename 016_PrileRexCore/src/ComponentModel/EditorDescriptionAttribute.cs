using System;
using System.Linq;
using System.Text;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Enumeration description attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public sealed class EditorDescriptionAttribute : Attribute
    {
        /// <summary>
        /// Get the description.
        /// </summary>
        ///
        /// <value>
        /// The description.
        /// </value>
        public String Description { get; } = String.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="EditorDescriptionAttribute" /> class.
        /// </summary>
        ///
        /// <param name="description"> The description. </param>
        public EditorDescriptionAttribute(String description)
        {
            this.Description = description;
        }

        /// <summary>
        /// Convert Enum To String. 
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> Enumeration to convert. </param>
        ///
        /// <returns>
        /// A Description/value as a string or the value.ToString().
        /// </returns>
        public static String ToString<TUnknownType>(TUnknownType value)
        {
            // Flags enums build a comma-separated list of every defined member whose bits are all
            // set in the value.
            if (typeof(TUnknownType).TryGetAttribute(out System.FlagsAttribute flag))
            {
                StringBuilder stringBuilder = new StringBuilder();
                // Both the value and each defined member are widened to long so that every
                // underlying enum size is compared the same way.
                long flagValue = Convert.ToInt64(value);

                foreach (TUnknownType definedValue in typeof(TUnknownType).GetEnumValues())
                {
                    long flagDefinedValue = Convert.ToInt64(definedValue);
                    String displayText = default(String);
                    bool isSingle = false;

                    /// Zero values should be returned only when no other definitions exist.
                    /// It may still be included with the others if the flags include zero.
                    if (flagDefinedValue == 0)
                    {
                        // A zero member is shown only when the whole value is zero, because its
                        // mask would match every value.
                        if (flagValue == 0)
                            displayText = definedValue.ToString();
                    }

                    /// Greater than zero or above values should be checked as flags.
                    /// Defined values that do not match the flag are ignored.
                    else if ((flagValue & flagDefinedValue) == flagDefinedValue)
                    {
                        // The separator is written only after text already exists, so the first
                        // name has no leading comma.
                        if (stringBuilder.Length > 0)
                            stringBuilder.Append(", ");

                        displayText = definedValue.ToString();

                        EditorDescriptionAttribute attribute;
                        // A blank description falls back to the member name.
                        if (definedValue.TryGetAttribute(out attribute) && !string.IsNullOrWhiteSpace(attribute.Description))
                        {
                            displayText = attribute.Description;
                        }
                    }

                    /// Append the text to the output and definitions that do not have a value.
                    if (displayText != null)
                    {
                        stringBuilder.Append(displayText);

                        // isSingle is never set in this method, so the loop always visits every
                        // defined value.
                        if (isSingle)
                            break;
                    }
                }

                /// Output the value flags.
                return stringBuilder.ToString();
            }
            else
            {
                /// Examine an attribute defined on the field.
                EditorDescriptionAttribute attribute;
                // For a non-flags value without a description, or with a blank one, ToString
                // supplies the text.
                if (value.TryGetAttribute(out attribute) && !string.IsNullOrWhiteSpace(attribute.Description))
                {
                    return attribute.Description;
                }

                /// Return the default behavior.
                return value.ToString();
            }
        }
    }
}
