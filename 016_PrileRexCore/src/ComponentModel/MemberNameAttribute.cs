using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Member name attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false, Inherited = true)]
    public sealed class MemberNameAttribute : Attribute
    {
        /// <summary>
        /// Get the name.
        /// </summary>
        ///
        /// <value>
        /// The name.
        /// </value>
        public String Name { get; } = String.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="MemberNameAttribute" /> class.
        /// </summary>
        ///
        /// <param name="name"> The name. </param>
        public MemberNameAttribute(String name)
        {
            // A null argument replaces the empty default, so Name can be null.
            this.Name = name;
        }
    }
}
