/*
 * Finds out whether a Windows Installer product is registered under a given upgrade code. It
 * checks the current user's hive first and the machine-wide hive second, and records which one
 * matched. It then fills an InstallerProduct with the display name, version and install location
 * from the matching Uninstall or per-user InstallProperties key. The registry stores these GUIDs
 * in the packed form that ReverseGuid produces, so every lookup converts the GUID first.
 */
using System;
using System.Linq;
using System.Security.Principal;
using System.Text;
using Microsoft.Win32;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// Class to check if a verison of ThinManager EndPoint is already installed
    /// </summary>
    public class Installer
    {
        /// <summary>
        /// installerProduct is always a new instance, even when false is returned. Only the first
        /// value name under the upgrade-code key is taken as the product code, so any further
        /// products registered under the same upgrade code are ignored.
        /// </summary>
        public static bool IsProductInstalled(Guid upgradeCode, out InstallerProduct installerProduct)
        {
            var installerFound = false;
            installerProduct = new InstallerProduct();

            var upgradeCodeKeyName = ReverseGuid(upgradeCode);

            string productCode = null;

            using (var hkcu = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32))
            using (var uck = hkcu.OpenSubKey(
                @"SOFTWARE\Microsoft\Installer\UpgradeCodes\" + upgradeCodeKeyName,
                RegistryKeyPermissionCheck.ReadSubTree))
            {
                if (uck != null)
                {
                    string[] valueNames = uck.GetValueNames();
                    if (valueNames.Length > 0)
                    {
                        installerFound = true;
                        installerProduct.InstallerType = InstallerType.PerUser;
                        productCode = valueNames[0];
                    }
                }
            }

            // The machine-wide key is consulted only when no per-user entry was found, so a
            // per-user registration wins over a machine-wide one.
            if (!installerFound)
            {
                using (var hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                using (var uck = hklm.OpenSubKey(
                    @"SOFTWARE\Classes\Installer\UpgradeCodes\" + upgradeCodeKeyName,
                    RegistryKeyPermissionCheck.ReadSubTree))
                {
                    if (uck != null)
                    {
                        string[] valueNames = uck.GetValueNames();
                        if (valueNames.Length > 0)
                        {
                            installerFound = true;
                            installerProduct.InstallerType = InstallerType.PerMachine;
                            productCode = valueNames[0];
                        }
                    }
                }
            }
            
            if (installerFound)
            {
                // We need to find out the display info.
                string rPc = ReverseGuid(new Guid(productCode));
                // The value name holds the packed product code. Parsing it and applying
                // ReverseGuid again restores the usual GUID, because the chunk reversal is its own
                // inverse, and braces are then added to form the Uninstall key name. A value name
                // that is not 32 hex digits makes the Guid constructor throw FormatException.
                rPc = $@"{{{new Guid(rPc)}}}";
                // Per-machine products are read from the 64-bit view first, and from the 32-bit
                // view only when that key does not exist.
                if (installerProduct.InstallerType == InstallerType.PerMachine)
                {
                    if (!GetProductDetails(RegistryView.Registry64,
                        @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + rPc, installerProduct))
                    {
                        GetProductDetails(RegistryView.Registry32,
                            @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + rPc, installerProduct);
                    }
                }
                else
                {
                    // Per-user products are read from the UserData key under the current user's
                    // SID, using the packed product code unchanged.
                    string userSid = WindowsIdentity.GetCurrent().User.ToString();
                    GetProductDetails(RegistryView.Registry64,
                        @"SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData\" + userSid + @"\Products\" +
                        productCode + @"\InstallProperties", installerProduct);
                }
            }

            return installerFound;
        }

        /// <summary>
        /// Returns true once the key exists, even if none of the three values is present. Missing
        /// values leave the existing properties untouched. DisplayVersion goes through the Version
        /// parser, so "10.4.2" parses, while a string with one part or non-numeric parts throws.
        /// </summary>
        private static bool GetProductDetails(RegistryView registryView, string keyName,
            InstallerProduct installerProduct)
        {
            bool found = false;
            using (var hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, registryView))
            using (var uck = hklm.OpenSubKey(
                keyName,
                RegistryKeyPermissionCheck.ReadSubTree))
            {
                if (uck != null)
                {
                    found = true;

                    object value = uck.GetValue("DisplayName");
                    if (value != null)
                    {
                        installerProduct.DisplayName = (string) value;
                    }

                    value = uck.GetValue("DisplayVersion");
                    if (value != null)
                    {
                        installerProduct.Version = new Version((string) value);
                    }

                    value = uck.GetValue("InstallLocation");
                    if (value != null)
                    {
                        installerProduct.InstallLocation = (string) value;
                    }
                }
            }

            return found;
        }

        /// <summary>
        /// Splits the 32 hex digits into chunks of 8, 4, 4 and then eight chunks of 2, reverses
        /// each chunk and uppercases the result. For example, 12345678-9abc-def0-1234-56789abcdef0
        /// becomes 87654321CBA90FED21436587A9CBED0F.
        /// </summary>
        private static string ReverseGuid(Guid value)
        {
            int[] sizes = {8, 4, 4, 2, 2, 2, 2, 2, 2, 2, 2};
            var source = value.ToString().Replace("-", "");
            var target = new StringBuilder();
            int offset = 0;
            foreach (int size in sizes)
            {
                target.Append(
                    new string(
                        source.Substring(offset, size)
                            .Reverse()
                            .ToArray()
                    )
                );
                offset += size;
            }

            return target.ToString().ToUpper();
        }
    }
}
