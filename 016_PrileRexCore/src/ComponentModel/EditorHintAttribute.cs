using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// The editor hint attribute.
    /// </summary>
    /// <seealso cref="Attribute" />
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false, Inherited = true)]
    public sealed class EditorHintAttribute : Attribute
    {
        /// <summary>
        /// Get the text.
        /// </summary>
        ///
        /// <value>
        /// The text.
        /// </value>
        public String Text { get; } = String.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="EditorHintAttribute" /> class.
        /// </summary>
        ///
        /// <param name="text"> The text. </param>
        public EditorHintAttribute(String text)
        {
            // A null argument replaces the empty default, so Text can be null.
            this.Text = text;
        }
    }
}
