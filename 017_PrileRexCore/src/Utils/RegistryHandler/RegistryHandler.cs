using System;
using System.Collections.Generic;
using Microsoft.Win32;

namespace PrileRex.Core.Utils.RegistryHandler
{
    /// <summary>
    /// Opens the hive that the helpers below name with their first argument: true for
    /// HKEY_LOCAL_MACHINE, false for HKEY_CURRENT_USER. The use64BitView argument asks for the
    /// 64-bit view of the registry on 64-bit Windows; otherwise the process's own view is used
    /// (a 32-bit process then sees the Wow6432Node copy of SOFTWARE).
    /// </summary>
    internal static class RegistryRoot
    {
        public static RegistryKey Open(bool localMachine, bool use64BitView)
        {
            RegistryHive hive = localMachine ? RegistryHive.LocalMachine : RegistryHive.CurrentUser;
            if (use64BitView && System.Environment.Is64BitOperatingSystem)
            {
                try
                {
                    return RegistryKey.OpenBaseKey(hive, RegistryView.Registry64);
                }
                catch (PlatformNotSupportedException)
                {
                }
                catch (NotImplementedException)
                {
                }
            }

            return localMachine ? Registry.LocalMachine : Registry.CurrentUser;
        }

        public static string Describe(bool localMachine, string keyPath, string valueName)
        {
            return (localMachine ? @"HKLM\" : @"HKCU\") + keyPath + (valueName == null ? string.Empty : " [" + valueName + "]");
        }
    }

    /// <summary>
    /// Reads registry values. A key or value that does not exist throws
    /// <see cref="KeyNotFoundException"/>: the callers catch it and fall back to a default, or to
    /// another key.
    /// </summary>
    public static class GetValue
    {
        /// <summary>Reads a value as an integer (a DWORD, or text that holds a number).</summary>
        public static int GetIntValue(bool localMachine, string keyPath, string valueName, bool use64BitView = false)
        {
            object value = Read(localMachine, keyPath, valueName, use64BitView);
            if (value is int i)
            {
                return i;
            }

            if (value is long l)
            {
                return unchecked((int)l);
            }

            return Convert.ToInt32(value);
        }

        /// <summary>Reads a value as text; a multi-string value comes back as its lines.</summary>
        public static string GetStringValue(bool localMachine, string keyPath, string valueName, bool use64BitView = false)
        {
            object value = Read(localMachine, keyPath, valueName, use64BitView);
            if (value is string[] lines)
            {
                return string.Join(System.Environment.NewLine, lines);
            }

            return Convert.ToString(value);
        }

        private static object Read(bool localMachine, string keyPath, string valueName, bool use64BitView)
        {
            using (RegistryKey key = RegistryRoot.Open(localMachine, use64BitView).OpenSubKey(keyPath ?? string.Empty, false))
            {
                if (key == null)
                {
                    throw new KeyNotFoundException("Registry key not found: " + RegistryRoot.Describe(localMachine, keyPath, null));
                }

                object value = key.GetValue(valueName ?? string.Empty);
                if (value == null)
                {
                    throw new KeyNotFoundException("Registry value not found: " + RegistryRoot.Describe(localMachine, keyPath, valueName));
                }

                return value;
            }
        }
    }

    /// <summary>
    /// Writes registry values. Returns true once written, false when the key does not exist and
    /// createKey is false. Other failures (e.g. access denied) throw.
    /// </summary>
    public static class SetValue
    {
        /// <summary>Writes a DWORD value.</summary>
        public static bool SetIntValue(bool localMachine, string keyPath, string valueName, int value, bool use64BitView = false, bool createKey = true)
        {
            return Write(localMachine, keyPath, valueName, value, RegistryValueKind.DWord, use64BitView, createKey);
        }

        /// <summary>Writes a string (REG_SZ) value.</summary>
        public static bool SetStringValue(bool localMachine, string keyPath, string valueName, string value, bool use64BitView = false, bool createKey = true)
        {
            return Write(localMachine, keyPath, valueName, value ?? string.Empty, RegistryValueKind.String, use64BitView, createKey);
        }

        private static bool Write(bool localMachine, string keyPath, string valueName, object value, RegistryValueKind kind, bool use64BitView, bool createKey)
        {
            RegistryKey root = RegistryRoot.Open(localMachine, use64BitView);
            using (RegistryKey key = createKey ? root.CreateSubKey(keyPath ?? string.Empty) : root.OpenSubKey(keyPath ?? string.Empty, true))
            {
                if (key == null)
                {
                    return false;
                }

                key.SetValue(valueName ?? string.Empty, value, kind);
                return true;
            }
        }
    }

    /// <summary>Deletes registry values and keys.</summary>
    public static class Delete
    {
        /// <summary>
        /// Deletes a value. True when it is gone afterwards (including when it, or its key, did
        /// not exist).
        /// </summary>
        public static bool DeleteValue(bool localMachine, string keyPath, string valueName, bool use64BitView = false)
        {
            using (RegistryKey key = RegistryRoot.Open(localMachine, use64BitView).OpenSubKey(keyPath ?? string.Empty, true))
            {
                if (key == null)
                {
                    return true;
                }

                key.DeleteValue(valueName ?? string.Empty, false);
                return key.GetValue(valueName ?? string.Empty) == null;
            }
        }

        /// <summary>
        /// Deletes the key subKeyName under keyPath, with everything below it when recursive is
        /// set (otherwise a key that has subkeys is not deleted). A key that does not exist counts
        /// as deleted when missingIsDeleted is set. Returns whether the key is gone; failures give
        /// false.
        /// </summary>
        public static bool DeleteKey(bool localMachine, string keyPath, string subKeyName, bool use64BitView = false, bool recursive = true, bool missingIsDeleted = true)
        {
            try
            {
                using (RegistryKey parent = RegistryRoot.Open(localMachine, use64BitView).OpenSubKey(keyPath ?? string.Empty, true))
                {
                    if (parent == null)
                    {
                        return missingIsDeleted;
                    }

                    using (RegistryKey existing = parent.OpenSubKey(subKeyName, false))
                    {
                        if (existing == null)
                        {
                            return missingIsDeleted;
                        }
                    }

                    if (recursive)
                    {
                        parent.DeleteSubKeyTree(subKeyName, false);
                    }
                    else
                    {
                        parent.DeleteSubKey(subKeyName, false);
                    }

                    using (RegistryKey left = parent.OpenSubKey(subKeyName, false))
                    {
                        return left == null;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
