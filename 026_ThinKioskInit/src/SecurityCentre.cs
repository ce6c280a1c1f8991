using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace ThinKiosk.Init
{
    /// <summary>The health of the Windows Security Centre providers (wscapi).</summary>
    internal static class SecurityCentre
    {
        public enum WSC_SECURITY_PROVIDER_HEALTH
        {
            WSC_SECURITY_PROVIDER_HEALTH_GOOD,
            WSC_SECURITY_PROVIDER_HEALTH_NOTMONITORED,
            WSC_SECURITY_PROVIDER_HEALTH_POOR,
            WSC_SECURITY_PROVIDER_HEALTH_SNOOZE
        }

        /// <summary>The providers in the order their results are reported: firewall, updates, antivirus, antispyware.</summary>
        private static readonly (int Id, string Name)[] Providers =
        {
            (0x1, "Firewall"), (0x2, "Automatic Updates"), (0x4, "Antivirus"), (0x8, "Antispyware")
        };

        /// <summary>One result per provider; a provider that cannot be read counts as not monitored.</summary>
        public static List<WSC_SECURITY_PROVIDER_HEALTH> GetSecurityCentreStatus()
        {
            var results = new List<WSC_SECURITY_PROVIDER_HEALTH>();
            foreach (var provider in Providers)
            {
                var health = WSC_SECURITY_PROVIDER_HEALTH.WSC_SECURITY_PROVIDER_HEALTH_NOTMONITORED;
                try
                {
                    if (WscGetSecurityProviderHealth(provider.Id, out var value) == 0)
                    {
                        health = value;
                    }
                }
                catch (Exception) { }
                results.Add(health);
            }
            return results;
        }

        public static string SecurityProviderToString(WSC_SECURITY_PROVIDER_HEALTH health) =>
            health.ToString().Replace("WSC_SECURITY_PROVIDER_HEALTH_", string.Empty);

        /// <summary>The names of the providers whose health is poor.</summary>
        public static List<string> GetBadHealthProducts()
        {
            var status = GetSecurityCentreStatus();
            var bad = new List<string>();
            for (int i = 0; i < Providers.Length; i++)
            {
                if (status[i] == WSC_SECURITY_PROVIDER_HEALTH.WSC_SECURITY_PROVIDER_HEALTH_POOR)
                {
                    bad.Add(Providers[i].Name);
                }
            }
            return bad;
        }

        [DllImport("wscapi.dll")]
        private static extern int WscGetSecurityProviderHealth(int providers, out WSC_SECURITY_PROVIDER_HEALTH health);
    }
}
