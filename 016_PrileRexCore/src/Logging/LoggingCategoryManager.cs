/*
 * Process-wide registry of enabled category names that Logger checks before writing anything. Null
 * or blank names always count as enabled. Stored names match exactly, with case counted, because
 * List.Contains and Remove use ordinal string equality.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace PrileRex.Core.Logging
{
    internal static class LoggingCategoryManager
    {
        private static List<string> categories = new List<string>();
        private static bool allCategoriesAreEnabled = false;

        public static bool IsEnabled(LoggingCategory category)
        {
            return IsEnabled(category?.Category);
        }

        public static bool IsEnabled(string category)
        {
            return allCategoriesAreEnabled || string.IsNullOrWhiteSpace(category) || categories.Contains(category);
        }

        public static void EnableCategory(LoggingCategory category)
        {
            EnableCategory(category?.Category);
        }

        public static void EnableCategory(string category)
        {
            // Skips names that already count as enabled, so each name is stored at most once and
            // blank names are never stored.
            if (!IsEnabled(category))
            {
                categories.Add(category);
            }
        }

        public static void DisableCategory(LoggingCategory category)
        {
            DisableCategory(category?.Category);
        }

        public static void DisableCategory(string category)
        {
            // Blank names cannot be disabled; Remove deletes the single stored copy of the name.
            if (!string.IsNullOrWhiteSpace(category) && IsEnabled(category))
            {
                categories.Remove(category);
            }
        }

        /// <summary>
        /// Clears every enabled name, so afterwards only uncategorized messages pass IsEnabled.
        /// </summary>
        public static void DisableAllCategories()
        {
            allCategoriesAreEnabled = false;
            categories.Clear();
        }
    }
}
