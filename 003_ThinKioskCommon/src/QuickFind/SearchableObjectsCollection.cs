/*
 * Keeps an ordered list of searchable sources that ignores null and duplicate adds, indexes and
 * enumerates it read-only, and reports the distinct categories of its members.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace ThinKiosk.Common.QuickFind
{
    public sealed class SearchableObjectsCollection : IReadOnlyList<ISearchableObject>
    {
        private List<ISearchableObject> searchableObjectsList = new List<ISearchableObject>();

        public int Count => searchableObjectsList.Count;

        public ISearchableObject this[int index] => searchableObjectsList[index];

        /// <summary>
        /// Computed on each read; two sources with the same category yield it once, in the order of
        /// first occurrence.
        /// </summary>
        public IEnumerable<string> Categories => (from item in searchableObjectsList select item.Category).Distinct();

        public void Add(ISearchableObject item)
        {
            if (item != null)
            {
                // Contains uses the list's equality, so adding an instance already present leaves
                // a single entry.
                if (!searchableObjectsList.Contains(item))
                {
                    searchableObjectsList.Add(item);
                }
            }
        }

        /// <summary>
        /// A null or absent item is ignored without error.
        /// </summary>
        public void Remove(ISearchableObject item)
        {
            if (item != null)
            {
                if (searchableObjectsList.Contains(item))
                {
                    searchableObjectsList.Remove(item);
                }
            }
        }

        public void Clear()
        {
            searchableObjectsList.Clear();
        }

        public IEnumerator<ISearchableObject> GetEnumerator() => searchableObjectsList.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => searchableObjectsList.GetEnumerator();
    }
}
