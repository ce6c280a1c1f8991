/*
 * A logging category whose name is trimmed on construction. Its Enable and Disable methods forward
 * that name to the shared LoggingCategoryManager.
 */
using System;

namespace PrileRex.Core.Logging
{
    public class LoggingCategory
    {
        public LoggingCategory(string category)
        {
            Category = category.Trim();
        }

        public string Category { get; } = string.Empty;

        public void EnableCategory()
        {
            LoggingCategoryManager.EnableCategory(Category);
        }

        public void DisableCategory()
        {
            LoggingCategoryManager.DisableCategory(Category);
        }
    }
}
