using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// The default enumeration attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Enum, AllowMultiple = false, Inherited = true)]
    public sealed class EditorDefaultAttribute : Attribute
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="EditorDefaultAttribute" /> class.
        /// </summary>
        /// <param name="value">The value.</param>
        ///
        /// <exception cref="TypeInitializationException">Thrown when a Type Initialization error
        ///  condition occurs.</exception>
        public EditorDefaultAttribute(Object value)
        {
            // A null default is rejected, so Value is never null on a constructed attribute.
            if (value is null == false)
            {
                Value = value;
            }
            else
            {
                throw new TypeInitializationException("EditorDefaultAttribute", new ArgumentNullException("value"));
            }
        }

        /// <summary>
        /// Default Value for associated enumeration
        /// </summary>
        public Object Value { get; }
    }
}
