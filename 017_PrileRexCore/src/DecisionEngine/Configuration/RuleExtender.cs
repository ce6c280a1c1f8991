/*
 * Holds an ordered list of entries, each pairing a RuleExtenderTypes tag with a value, and offers
 * list-style lookup, add, overwrite and remove by tag. Add and AddRange ask GetCountLimitForType
 * for the tag's cap. For a tag marked Single, older entries of that tag are removed before the new
 * one is appended, so adding leaves at most one entry for such a tag. Lookups by tag scan from the
 * front, so the first matching entry is the one that is read, overwritten or removed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using PrileRex.Core.ComponentModel;


namespace PrileRex.Core.DecisionEngine.Configuration
{
    public sealed class RuleExtender<TValueType> : IEnumerable<RuleExtenderItem<TValueType>>
    {
        private readonly List<RuleExtenderItem<TValueType>> extenderValuesList = new List<RuleExtenderItem<TValueType>>();

        public RuleExtender()
        { }

        public RuleExtender(IEnumerable<RuleExtenderItem<TValueType>> source)
            => AddRange(source);

        public int Count => extenderValuesList.Count;

        public RuleExtenderItem<TValueType> this[int index]
            => extenderValuesList[index];

        /// <summary>
        /// Yields lazily, so the list is read only when the result is enumerated, and changes made
        /// before then are seen.
        /// </summary>
        public IEnumerable<TValueType> this[RuleExtenderTypes type]
        {
            get
            {
                foreach (RuleExtenderItem<TValueType> item in extenderValuesList)
                {
                    if (item.Type == type)
                        yield return item.Value;
                }
            }
        }

        public int CountOfType(RuleExtenderTypes type)
            => extenderValuesList.Count(item => item.Type == type);

        public int CountNotOfType(RuleExtenderTypes type)
            => extenderValuesList.Count(item => item.Type != type);

        public bool Contains(RuleExtenderTypes type)
            => IsValidIndex(IndexOf(type));

        /// <summary>
        /// Returns default for TValueType when no entry has the tag, for example null for string.
        /// </summary>
        public TValueType FirstOrDefault(RuleExtenderTypes type)
        {
            int index = IndexOf(type);

            if (IsValidIndex(index))
                return extenderValuesList[index].Value;
            
            return default;
        }

        public void Add(RuleExtenderItem<TValueType> value)
        {
            // A value already in the list is not added a second time, as judged by the list's own
            // equality check on the item.
            if (extenderValuesList.Contains(value))
                return;

            int limit = GetCountLimitForType(value.Type);

            if (limit == 0)
                return;

            if (limit > 0)
            {
                int count = CountOfType(value.Type);

                if (count > 0)
                {
                    // Example with a Single tag: with [Rule:a], adding Rule:b finds count 1,
                    // removes the first Rule entry, drops count to 0 and appends, leaving
                    // [Rule:b].
                    while (count >= limit)
                    {
                        int index = IndexOf(value.Type);

                        if (index >= 0)
                            extenderValuesList.RemoveAt(index);

                        count--;
                    }
                }
            }

            extenderValuesList.Add(value);
        }

        public void Add(RuleExtenderTypes type, TValueType value)
            => Add(new RuleExtenderItem<TValueType>()
            {
                Type  = type,
                Value = value
            });

        /// <summary>
        /// Works tag by tag in order of first appearance, so entries end up grouped by tag rather
        /// than in source order. values is enumerated once for the tag list and again for each tag,
        /// so it must be re-enumerable. Example on an empty extender: [Rule:a, ParentRuleData:p,
        /// Rule:b] becomes [Rule:b, ParentRuleData:p].
        /// </summary>
        public void AddRange(IEnumerable<RuleExtenderItem<TValueType>> values)
        {
            foreach (RuleExtenderTypes type in values.Select(item => item.Type).Distinct())
            {
                int limit = GetCountLimitForType(type);

                if (limit == 0)
                    continue;

                foreach (var value in values.Where(item => item.Type == type))
                {
                    if (extenderValuesList.Contains(value))
                        continue;

                    if (limit > 0)
                    {
                        int count = CountOfType(type);

                        if (count > 0)
                        {
                            while (count >= limit)
                            {
                                int index = IndexOf(type);

                                if (index >= 0)
                                    extenderValuesList.RemoveAt(index);

                                count--;
                            }
                        }
                    }

                    extenderValuesList.Add(value);
                }
            }
        }

        /// <summary>
        /// Keeps the first entry's position: later entries of the tag are removed, starting just
        /// after it, and then its value is overwritten. With no entry of the tag, it falls back to
        /// Add.
        /// </summary>
        public void Set(RuleExtenderTypes type, TValueType value)
        {
            int index = IndexOf(type);

            if (IsValidIndex(index))
            {
                RemoveAll(type, index + 1);

                extenderValuesList[index].Value = value;
            }
            else
                Add(new RuleExtenderItem<TValueType>()
                {
                    Type  = type,
                    Value = value
                });
        }
                
        /// <summary>
        /// Overwrites only when the entry at index carries the given tag, and returns false for an
        /// out-of-range index or a mismatched tag.
        /// </summary>
        public bool Replace(int index, RuleExtenderTypes type, TValueType value)
        {
            if (IsValidIndex(index) && (extenderValuesList[index].Type == type))
            {
                extenderValuesList[index].Value = value;
            
                return true;
            }

            return false;
        }

        public void Remove(RuleExtenderTypes type)
            => Remove(type, 0);

        public void Remove(RuleExtenderTypes type, int startIndex)
        {
            int index = IndexOf(type, startIndex);

            if (IsValidIndex(index))
                extenderValuesList.RemoveAt(index);
        }

        public void RemoveAll(RuleExtenderTypes type)
            => extenderValuesList.RemoveAll(item => item.Type == type);

        /// <summary>
        /// The search restarts from startIndex after each removal, because removing shifts later
        /// entries down into that range.
        /// </summary>
        public void RemoveAll(RuleExtenderTypes type, int startIndex)
        {
            int index = IndexOf(type, startIndex);

            while (IsValidIndex(index))
            {
                extenderValuesList.RemoveAt(index);

                index = IndexOf(type, startIndex);
            }
        }

        public void RemoveAt(int index)
        {
            if (IsValidIndex(index))
                extenderValuesList.RemoveAt(index);
        }

        public int IndexOf(RuleExtenderTypes type)
            => IndexOf(type, 0);

        public int IndexOf(RuleExtenderTypes type, int startIndex)
        {
            // Clamps startIndex into 0..Count: a negative start searches from the front, and a
            // start past the end returns -1 without looping.
            startIndex = Math.Max(Math.Min(startIndex, extenderValuesList.Count), 0);

            for (int i = startIndex; i < extenderValuesList.Count; i++)
            {
                if (extenderValuesList[i].Type == type)
                    return i;
            }

            return -1;
        }

        public int LastIndexOf(RuleExtenderTypes type)
            => LastIndexOf(type, extenderValuesList.Count - 1);

        public int LastIndexOf(RuleExtenderTypes type, int endIndex)
        {
            // Clamps endIndex into 0..Count-1; on an empty list the upper bound is -1, so the loop
            // does not run and -1 is returned.
            endIndex = Math.Min(Math.Max(endIndex, 0), extenderValuesList.Count - 1);

            for (int i = endIndex; i >= 0; i--)
            {
                if (extenderValuesList[i].Type == type)
                    return i;
            }

            return -1;
        }

        public void ForEach(Action<RuleExtenderItem<TValueType>> action)
            => extenderValuesList.ForEach(action);

        public IEnumerator<RuleExtenderItem<TValueType>> GetEnumerator()
            => extenderValuesList.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator()
            => extenderValuesList.GetEnumerator();

        private bool IsValidIndex(int index)
            => (index >= 0) && (index < extenderValuesList.Count);

        /// <summary>
        /// Returns 1 for a tag whose ExtenderTypeConstraint includes Single, and -1, meaning no
        /// cap, for every other tag, including a tag without the attribute.
        /// </summary>
        private int GetCountLimitForType(RuleExtenderTypes type)
        {
            if (type.TryGetAttribute(out ExtenderTypeConstraintAttribute attribute))
            {
                if (attribute.Flags.HasFlag(ExtenderTypeConstraintFlags.Single))
                    return 1;
            }

            return -1;
        }
    }
}
