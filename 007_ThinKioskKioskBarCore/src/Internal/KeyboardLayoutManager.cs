/*
 * Builds and caches the keyboard layouts that GetKeyboardLayoutList reports, keeping only those
 * matched to a registry entry under Keyboard Layouts whose key name ends with the layout's
 * four-digit hex id. A display name is resolved from the entry's indirect resource string, or else
 * its Layout Text, or else the id itself. The static constructor fills the list on first use.
 * Update later clears and refills the same list object, so Items always exposes the current
 * contents. Selecting a layout sets the system default input language, broadcasts a change
 * request, then re-marks which cached entry is the default.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ThinKiosk.KioskBar.Core.Internal
{
    internal static class KeyboardLayoutManager
    {
        /// <summary>
        /// Items hands out this instance directly, so callers see the Clear and refill that Update
        /// performs.
        /// </summary>
        private static readonly List<KeyboardLayoutInformation> layouts = new List<KeyboardLayoutInformation>();

        static KeyboardLayoutManager()
        {
            Update();
        }

        public static IReadOnlyList<KeyboardLayoutInformation> Items => layouts;

        public static void Update()
        {
            layouts.Clear();
            // Called first with a zero size and null buffer to get the count, then again to fill a
            // buffer of that size.
            var iCountLayouts = NativeMethods.GetKeyboardLayoutList(0, null);
            var keyboardLayouts = new nint[iCountLayouts];
            // If the second call returns a different count, for example because the layout list
            // changed between the calls, nothing is added and the list stays empty.
            if (NativeMethods.GetKeyboardLayoutList(keyboardLayouts.Length, keyboardLayouts) == iCountLayouts)
            {
                using (var keyboardLayoutsKey = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Keyboard Layouts", false))
                {
                    var keyboardLayoutRegistrySubKeys = keyboardLayoutsKey.GetSubKeyNames();
                    for (var layoutIndex = 0; layoutIndex < keyboardLayouts.Length; layoutIndex++)
                    {
                        var layoutInformationId = LayoutHandleToId(keyboardLayouts[layoutIndex]);
                        // Handle 0x04090409 gives id "0409", which matches a key such as
                        // "00000409". The first name in registry order ending with those digits is
                        // taken.
                        var registrySubKey = keyboardLayoutRegistrySubKeys
                            .FirstOrDefault(subKey => subKey.EndsWith(layoutInformationId, StringComparison.OrdinalIgnoreCase));
                        // A layout with no matching key, or one rejected by
                        // TryCreateLayoutInformation, is left out of the list.
                        if (!string.IsNullOrWhiteSpace(registrySubKey) && TryCreateLayoutInformation(keyboardLayouts[layoutIndex],
                                                                                                     keyboardLayoutsKey,
                                                                                                     registrySubKey,
                                                                                                     out var layoutInformation))
                        {
                            layouts.Add(layoutInformation);
                        }
                    }
                }
            }
        }

        public static void SelectKeyboardLayout(KeyboardLayoutInformation layoutInformation)
        {
            if(layoutInformation != null)
            {
                // SPIF_UPDATEINIFILE writes the new default to the user profile, and the broadcast
                // then asks open windows to switch.
                NativeMethods.SystemParametersInfo(NativeMethods.SystemParametersActions.SPI_SETDEFAULTINPUTLANG,
                                                   0,
                                                   layoutInformation.Handle,
                                                   NativeMethods.SystemParametersUpdateFlags.SPIF_UPDATEINIFILE);

                NativeMethods.PostMessage(NativeMethods.HWND_BROADCAST,
                                          NativeMethods.WindowMessages.WM_INPUTLANGCHANGEREQUEST,
                                          IntPtr.Zero,
                                          layoutInformation.Handle);

                // Flags are recomputed by comparing ids with the calling thread's current layout,
                // so at most entries with that id are marked default.
                var defaultLayoutId = LayoutHandleToId(NativeMethods.GetKeyboardLayout(0));
                foreach (var layout in layouts)
                {
                    layout.IsDefault = layout.Id.Equals(defaultLayoutId, StringComparison.OrdinalIgnoreCase);
                }
            }
        }

        /// <summary>
        /// Keeps only the low word of the handle as four uppercase hex digits, so 0x04090409
        /// becomes "0409".
        /// </summary>
        private static string LayoutHandleToId(nint hkl)
        {
            return (((IntPtr)hkl).ToInt32() & 0xffff).ToString("X4");
        }

        private static bool TryCreateLayoutInformation(nint layoutId, RegistryKey key, string subKey, out KeyboardLayoutInformation layoutInformation)
        {
            layoutInformation = null;
            if (layoutId != IntPtr.Zero && key != null && !string.IsNullOrWhiteSpace(subKey))
            {
                // The current layout is read on every call, so each item is compared with the
                // layout in effect when it is created.
                var defaultLayoutId = LayoutHandleToId(NativeMethods.GetKeyboardLayout(0));
                var itemId = LayoutHandleToId(layoutId);
                // Starts as the hex id so the item still has a name when neither registry value
                // can be used.
                var displayName = itemId;
                using (var layoutKey = key.OpenSubKey(subKey, false))
                {
                    // Expected in the indirect form "@file,-id", for example "@input.dll,-5000",
                    // which the two parsers split into "input.dll" and 5000.
                    var layoutDisplayName = (string)layoutKey?.GetValue("Layout Display Name", string.Empty);
                    if (!string.IsNullOrWhiteSpace(layoutDisplayName) 
                        && TryParseFilename(layoutDisplayName, out var layoutFileName)
                        && TryParseResourceId(layoutDisplayName, out var layoutResourceId))
                    {
                        // GetString returns null on any failure, and the id is then kept.
                        displayName = NativeResource.GetString(layoutFileName, layoutResourceId) ?? displayName;
                    }
                    
                    // Falls back to the plain Layout Text value when the resolved name is blank.
                    if(string.IsNullOrWhiteSpace(displayName))
                    {
                        displayName = (string)layoutKey?.GetValue("Layout Text", string.Empty) ?? displayName;
                    }
                }

                layoutInformation = new KeyboardLayoutInformation()
                {
                    Handle = layoutId,
                    SafeHandle = (((IntPtr)layoutId).ToInt32() & 0xffff),
                    Id = itemId,
                    IsDefault = itemId.Equals(defaultLayoutId, StringComparison.OrdinalIgnoreCase),
                    DisplayName = displayName
                };
                return true;
            }

            return false;
        }

        private static bool TryParseFilename(string value, out string filename)
        {
            filename = string.Empty;
            if (!string.IsNullOrWhiteSpace(value))
            {
                // The last comma is used, so a file path that contains commas stays whole.
                var commaIndex = value.LastIndexOf(',');
                if (commaIndex >= 0)
                {
                    // Drops the leading "@" marker of the indirect string along with surrounding
                    // spaces. A result that is only whitespace counts as failure.
                    filename = value.Substring(0, commaIndex).TrimStart('@').Trim();
                    return !string.IsNullOrWhiteSpace(filename);
                }
            }
            
            return false;
        }

        private static bool TryParseResourceId(string value, out uint resourceId)
        {
            resourceId = 0;
            if (!string.IsNullOrWhiteSpace(value))
            {
                var commaIndex = value.LastIndexOf(',');
                if (commaIndex >= 0 && int.TryParse(value.Substring(commaIndex + 1).Trim(), out int id))
                {
                    // Resource ids are written negated, so -5000 becomes 5000. Zero is rejected as
                    // no id.
                    resourceId = (uint)Math.Abs(id);
                    return resourceId != 0;
                }
            }

            return false;
        }
    }
}
