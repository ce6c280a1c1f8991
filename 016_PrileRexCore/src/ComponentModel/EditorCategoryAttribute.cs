/*
 * Tags a field with one or more category objects; the constructor throws ArgumentNullException
 * when the category is null.
 */
using System;

namespace PrileRex.Core.ComponentModel
{
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = true, Inherited = true)]
    public sealed class EditorCategoryAttribute : Attribute
    {
        public EditorCategoryAttribute(Object category)
        {
            if(category != null)
            {
                Category = category;
            }
            else
            {
                throw new ArgumentNullException("category", "Categroy cannot be null.");
            }
        }
        public Object Category { get; }
    }
}
