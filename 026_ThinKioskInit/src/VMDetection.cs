using System;
using System.Linq;
using System.ServiceProcess;

using Microsoft.Win32;

using ThinKiosk.Common;

namespace ThinKiosk.Init
{
    /// <summary>Whether this session runs inside a virtual machine, and whether the profile allows that.</summary>
    internal static class VMDetection
    {
        private static readonly string[] VirtualVendors = { "VMware", "VirtualBox", "Virtual Machine", "KVM", "QEMU", "Xen", "Parallels" };

        /// <summary>True when the BIOS names a virtual platform.</summary>
        public static bool IsVMRunning()
        {
            using (var bios = Registry.LocalMachine.OpenSubKey(@"HARDWARE\DESCRIPTION\System\BIOS"))
            {
                var text = $"{bios?.GetValue("SystemManufacturer")} {bios?.GetValue("SystemProductName")}";
                return VirtualVendors.Any(v => text.IndexOf(v, StringComparison.OrdinalIgnoreCase) >= 0);
            }
        }

        /// <summary>True when this machine hosts Hyper-V (its management service runs).</summary>
        public static bool IsHyperVParentRunning()
        {
            try
            {
                using (var service = new ServiceController("vmms"))
                {
                    return service.Status == ServiceControllerStatus.Running;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>Allowed outside a virtual machine, or on a Hyper-V host when the profile allows that.</summary>
        public static bool IsVMAllowed()
        {
            if (!IsVMRunning())
            {
                return true;
            }
            return Globals.TKProfile.EndPointSecurity.VMDetection.AllowHyperVParent && IsHyperVParentRunning();
        }
    }
}
