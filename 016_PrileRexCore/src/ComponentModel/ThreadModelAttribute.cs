using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Marks code as being safe for multi-phreaded code application. EG. Static or singles.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = true)]
    public sealed class ThreadModelAttribute : Attribute
    {
        /// <summary>
        /// Is thread model.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        ///
        /// <returns>
        /// true if multi thread model, false if not.
        /// </returns>
        public static Boolean IsMultiThreaded<TUnknownType>()
        {
            // The attribute's presence alone decides the result.
            return typeof(TUnknownType).TryGetAttribute(out ThreadModelAttribute attribute) && attribute != null;
        }
    }
}
