using System;
using System.Collections.Generic;
using System.Linq;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Enum value category attribute.
    /// </summary>
    public static class EditorCategoryAttributeExtender
    {
        /// <summary>
        /// Gets all categories currently assigned to the generic type.
        /// </summary>
        /// <typeparam name="TUnknownType">The type to check for categories assigned.</typeparam>
        /// <returns>The collection of categories the generic type currently has assigned.</returns>
        public static IEnumerable<Object> GetCategories<TUnknownType>(this TUnknownType value) where TUnknownType : struct
        {
            // The same category declared on several attributes is returned once.
            return value.FindAttributes<EditorCategoryAttribute>().Select(attribute => attribute.Category).Distinct();
        }

        /// <summary>
        /// Gets all categories currently assigned to the collection of values.
        /// </summary>
        /// <typeparam name="TUnknownType">The generic type of the collection.</typeparam>
        /// <param name="values"></param>
        /// <returns>The collection of categories that exist in the collection.</returns>
        public static IEnumerable<Object> GetCategories<TUnknownType>(this IEnumerable<TUnknownType> values) where TUnknownType : struct
        {
            // Categories are de-duplicated within each value and then across the whole collection.
            return values.SelectMany(value => value.FindAttributes<EditorCategoryAttribute>().Select(attribute => attribute.Category).Distinct()).Distinct();
        }

        /// <summary>
        /// Filter a collection of values by category.
        /// </summary>
        /// <typeparam name="TUnknownType">The generic type of the collection of values.</typeparam>
        /// <param name="values"></param>
        /// <param name="category"></param>
        /// <returns>The collection of values filtered by the specified category.</returns>
        public static IEnumerable<TUnknownType> FilterByCategory<TUnknownType>(this IEnumerable<TUnknownType> values, Object category) where TUnknownType : struct
        {
            // A null category keeps every value; Distinct also removes repeated values from the
            // result.
            return values.Where(item => category is null ? true : item.IsCatagory(category)).Distinct();
        }

        /// <summary>
        /// Determines whether the value is assigned specified category.
        /// </summary>
        /// <typeparam name="TUnknownType">The generic type of the value.</typeparam>
        /// <param name="value">The value the category is checked on.</param>
        /// <param name="category">The category to check.</param>
        /// <returns>True if the specified category is assigned on the value; Otherwise, false is returned.</returns>
        public static Boolean IsCatagory<TUnknownType>(this TUnknownType value, Object category) where TUnknownType : struct
        {
            return value.IsCatagory(category, false);
        }

        /// <summary>
        /// Determines whether the value is assigned specified category.
        /// </summary>
        /// <typeparam name="TUnknownType">The generic type of the value.</typeparam>
        /// <param name="value">The value the category is checked on.</param>
        /// <param name="category">The category to check.</param>
        /// <param name="defaultValue">The default value to return when no category exists.</param>
        /// <returns>True if the specified category is assigned on the value; Otherwise, false is returned.</returns>
        public static Boolean IsCatagory<TUnknownType>(this TUnknownType value, Object category, Boolean defaultValue) where TUnknownType : struct
        {
            // A null category matches any value and returns true whatever defaultValue is.
            if (category is null == false)
            {
                foreach (Object item in value.GetCategories())
                {
                    if (item.Equals(category))
                    {
                        return true;
                    }
                }

                // defaultValue is returned whenever no category matches, including when the value
                // has none at all.
                return defaultValue;
            }

            return true;
        }
    }
}
