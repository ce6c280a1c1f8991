using System;
using System.Collections;
using System.Collections.Generic;

namespace PrileRex.Core.DataModel
{
    /// <summary>
    /// A list that raises <see cref="ObservableCollection.ItemAdded"/> and
    /// <see cref="ObservableCollection.ItemRemoved"/> for each item added or removed. Subclasses
    /// (the kiosk bar's window, notification and calendar lists) add their own typed Add, Remove
    /// and Clear over AddItem, RemoveItem and RemoveAll, and may read <see cref="items"/>.
    /// </summary>
    public class ObservableList<T> : ObservableCollection, IEnumerable<T>
    {
        /// <summary>The items, in the order added.</summary>
        protected readonly List<T> items = new List<T>();

        private readonly object sync = new object();

        public ObservableList()
        {
        }

        /// <summary>Number of items.</summary>
        public int Count
        {
            get { lock (sync) { return items.Count; } }
        }

        /// <summary>The item at index.</summary>
        public T this[int index]
        {
            get { lock (sync) { return items[index]; } }
        }

        /// <summary>Index of the first item that matches, or -1.</summary>
        public int FindIndex(Predicate<T> match)
        {
            lock (sync) { return items.FindIndex(match); }
        }

        /// <summary>Whether the list holds the item (by Equals).</summary>
        public bool Contains(T item)
        {
            lock (sync) { return items.Contains(item); }
        }

        public void Add(T item)
        {
            AddItem(item);
        }

        public void Remove(T item)
        {
            RemoveItem(item);
        }

        public void Clear()
        {
            RemoveAll();
        }

        /// <summary>Appends the item, then raises ItemAdded.</summary>
        protected void AddItem(T item)
        {
            lock (sync) { items.Add(item); }
            RaiseItemAdded(item);
        }

        /// <summary>Removes the first equal item, then raises ItemRemoved; nothing when absent.</summary>
        protected void RemoveItem(T item)
        {
            bool removed;
            lock (sync) { removed = items.Remove(item); }
            if (removed)
            {
                RaiseItemRemoved(item);
            }
        }

        /// <summary>Empties the list, raising ItemRemoved for each item, first to last.</summary>
        protected void RemoveAll()
        {
            T[] removed;
            lock (sync)
            {
                removed = items.ToArray();
                items.Clear();
            }

            foreach (T item in removed)
            {
                RaiseItemRemoved(item);
            }
        }

        /// <summary>Enumerates a snapshot, so handlers may change the list meanwhile.</summary>
        public IEnumerator<T> GetEnumerator()
        {
            T[] snapshot;
            lock (sync) { snapshot = items.ToArray(); }
            return ((IEnumerable<T>)snapshot).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
