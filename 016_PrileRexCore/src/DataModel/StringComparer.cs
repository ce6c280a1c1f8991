/*
 * Matches text against filters that use a wildcard delimiter, "*" by default. Comparison is
 * case-insensitive in the current culture unless another StringComparison is given. The array
 * overloads succeed on the first filter that matches. A filter without the delimiter must equal
 * the text. With it, the filter is split into pieces that must all be found in order: the first as
 * a prefix, the middle ones searched left to right, and the last as a suffix.
 * DefaultWildcardDelimiter is static, so changing it affects every overload that omits the
 * delimiter.
 */
using System;
using System.Linq;

namespace PrileRex.Core.DataModel
{
    public static class StringComparer
    {
        public static string DefaultWildcardDelimiter { get; set; } = "*";

        public static bool Compare(string text, string[] filters)
        {
            return Compare(text, filters, DefaultWildcardDelimiter, StringComparison.CurrentCultureIgnoreCase);
        }

        public static bool Compare(string text, string[] filters, string wildcardDelimiter)
        {
            return Compare(text, filters, wildcardDelimiter, StringComparison.CurrentCultureIgnoreCase);
        }

        public static bool Compare(string text, string[] filters, StringComparison comparison)
        {
            return Compare(text, filters, DefaultWildcardDelimiter, comparison);
        }

        public static bool Compare(string text, string[] filters, string wildcardDelimiter, StringComparison comparison)
        {
            // Filters are tried in array order and the first match returns; an empty array matches
            // nothing.
            foreach (string filter in filters)
            {
                if (Compare(text, filter, wildcardDelimiter, comparison))
                {
                    return true;
                }
            }
            return false;
        }

        public static bool Compare(string text, string filter)
        {
            return Compare(text, filter, DefaultWildcardDelimiter, StringComparison.CurrentCultureIgnoreCase);
        }

        public static bool Compare(string text, string filter, string wildcardDelimiter)
        {
            return Compare(text, filter, wildcardDelimiter, StringComparison.CurrentCultureIgnoreCase);
        }

        public static bool Compare(string text, string filter, StringComparison comparison)
        {
            return Compare(text, filter, DefaultWildcardDelimiter, comparison);
        }

        public static bool Compare(string text, string filter, string wildcardDelimiter, StringComparison comparison)
        {
            if (filter.Contains(wildcardDelimiter))
            {
                // Example: "ab*cd*ef" splits into ab, cd and ef. "*x" gives an empty first piece,
                // and "x*" an empty last piece.
                string[] simple_filters = filter.Split(new string[] { wildcardDelimiter }, StringSplitOptions.None);
                bool[] simple_boolean_indicatior = new bool[simple_filters.Length];

                int MaxPosition = simple_filters.Length - 1;
                int SeekPosition = 0;

                // Leading and trailing spaces of the text are ignored for every wildcard filter.
                text = text.Trim();

                // Only the middle pieces are trimmed here; the first is trimmed where it is
                // compared, and the last is never trimmed.
                for (int i = 1; i < MaxPosition; i++)
                {
                    simple_filters[i] = simple_filters[i].Trim();
                }

                // A blank first piece, from a filter that starts with the delimiter, puts no
                // constraint on the start of the text.
                if (!string.IsNullOrWhiteSpace(simple_filters[0].Trim()))
                {
                    simple_boolean_indicatior[0] = text.StartsWith(simple_filters[0].Trim(), comparison);
                    SeekPosition += simple_filters[0].Length;
                }
                else
                {
                    simple_boolean_indicatior[0] = true;
                }
                // Example: text "abXcd" and filter "ab*cd" give pieces ab and cd, with MaxPosition
                // 1. The middle loop does not run, and SeekPosition is 2 after the prefix. The
                // suffix check needs 5 - 2 = 3 >= 2 and an ending of cd, so it matches.
                if (MaxPosition > 0)
                {
                    for (int i = 1; i < MaxPosition; i++)
                    {
                        if (!string.IsNullOrWhiteSpace(simple_filters[i]))
                        {
                            int index = -1;
                            // SeekPosition is never negative, because it only takes values from
                            // lengths and found indexes, but it may pass the end of the text.
                            if (SeekPosition >= 0 && SeekPosition <= text.Length)
                            {
                                index = text.IndexOf(simple_filters[i], SeekPosition, comparison);
                            }
                            // A missing middle piece marks its slot false and leaves SeekPosition
                            // where it was; the overall result is then false.
                            simple_boolean_indicatior[i] = index >= 0;
                            if (index >= 0)
                            {
                                // The next piece is searched after the end of this match, so
                                // pieces never overlap: "abc" does not match "a*bc*c".
                                SeekPosition = index + simple_filters[i].Length;
                            }
                        }
                        else 
                        {
                            // Blank middle pieces, such as the one from adjacent delimiters in
                            // "a**b", match anything.
                            simple_boolean_indicatior[i] = true;
                        }

                    }
                    if (!string.IsNullOrWhiteSpace(simple_filters[MaxPosition]))
                    {
                        // The last piece is not trimmed. It must end the text and start at or
                        // after the end of the pieces before it, so "ab" does not match "ab*b".
                        simple_boolean_indicatior[MaxPosition] = text.Length - simple_filters[MaxPosition].Length >= SeekPosition &&
                            text.EndsWith(simple_filters[MaxPosition], comparison);
                    }
                    else
                    {
                        simple_boolean_indicatior[MaxPosition] = true;
                    }
                }

                // True only when every piece's slot was set true.
                return simple_boolean_indicatior.Count(item => item == true) == simple_filters.Length;
            }
            else
            {
                // No delimiter means whole-text equality under the chosen comparison, with no
                // trimming.
                return text.Equals(filter, comparison);
            }
        }
    }
}
