using System;

namespace PrileRex.Core.Internal
{
    /// <summary>
    /// Version equality for rule conditions. A component left out of a version (Build or Revision
    /// of -1) counts as 0, so "1.2" is the same version as "1.2.0.0"; "1.2" and "1.2.3" differ.
    /// </summary>
    internal static class VersionComparer
    {
        public static bool CompareEquals(Version first, Version second)
        {
            if (ReferenceEquals(first, second))
            {
                return true;
            }

            if (first is null || second is null)
            {
                return false;
            }

            return Normalise(first).Equals(Normalise(second));
        }

        public static bool CompareNotEquals(Version first, Version second)
        {
            return !CompareEquals(first, second);
        }

        private static Version Normalise(Version version)
        {
            return new Version(
                Math.Max(version.Major, 0),
                Math.Max(version.Minor, 0),
                Math.Max(version.Build, 0),
                Math.Max(version.Revision, 0));
        }
    }
}
