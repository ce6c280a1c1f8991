/*
 * Lists installed products from the machine-wide Uninstall registry key and sends each one as an
 * Application Insights trace. DoSoftwareInventory calls GetInstalledProducts once, then builds one
 * trace per product, all stamped with the caller's startup correlation time so they group with the
 * other startup telemetry. GetInstalledProducts reads the 64-bit registry view, then the 32-bit
 * view, each in its own try block, so a failure in one view is logged and the other view is still
 * read. The two result sets are merged and sorted by display name, and no state is kept between
 * calls.
 */
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Security.AccessControl;
using System.ServiceProcess;
using ThinKiosk.Common;
using PrileRex.Device.Interface.Client;
using PrileRex.Management.DataObjects;
using PrileRex.Management.Interface.Client.AppInsights;

namespace PrileRex.Device.Analytics
{
    class SoftwareInventory
    {
        /// <summary>
        /// Every trace carries the same timestamp and the same four context items; only the message
        /// differs from product to product.
        /// </summary>
        public static void DoSoftwareInventory(AppInsights appInsights, DateTimeOffset startupCorrelationDateTime)
        {
            DeviceAnalyticsService.Log(LogCat.Inventory, "Starting Software Inventory", DALogLevel.Debug,
              MethodBase.GetCurrentMethod().Name);

            // Channel and log category do not change per product, so they are turned into strings
            // once, outside the loop.
            string appInsightChannel = Channel.DA.ToString();
            string appInsightsLogCat = AiLogger.DEPACat.Inventory.ToString();

            var results = GetInstalledProducts();
            foreach (InstallerProduct p in results)
            {
                var trace = new AiTrace();
                trace.TimeStamp = startupCorrelationDateTime;
                // For example, DisplayName "Foo", DisplayVersion "1.2" and PerMachine give the
                // message "Foo [1.2] (PerMachine)".
                trace.Message =
                    $"{p.DisplayName} [{p.DisplayVersion}] ({p.InstallerType})";
                trace.Severity = SeverityLevel.Information;

                DeviceAnalyticsService.Log(LogCat.Inventory, "SwItem -> " + trace.Message + "]", DALogLevel.Trace,
                   "DoSoftwareInventory");


                // A new list is built for each trace, so no two traces share the same context list
                // instance.
                var properties = new List<ContextItem>();
                properties.Add(new ContextItem() { Name = "Provider", Value = "PrileRex-System-Startup" });
                properties.Add(new ContextItem() { Name = "LogSource", Value = "TkSrwSvc" });
                properties.Add(new ContextItem() { Name = "Channel", Value = appInsightChannel });
                properties.Add(new ContextItem() { Name = "LogCat", Value = appInsightsLogCat });

                trace.addContextItems = properties;
                appInsights.AddTrace(trace);
            }
        }




        /// <summary>
        /// Results are not de-duplicated, so a product listed under the same display name in both
        /// views appears twice in the returned list.
        /// </summary>
        public static List<InstallerProduct> GetInstalledProducts()
        {
            List<InstallerProduct> installerProducts = new List<InstallerProduct>();

            try
            {
                using (RegistryKey baseKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                {
                    // If the Uninstall key is missing, subKey is null, and the exception from
                    // GetSubKeyNames lands in the catch below and ends this view's scan.
                    using (RegistryKey subKey = baseKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\", RegistryKeyPermissionCheck.ReadSubTree))
                    {
                        var productIds = subKey.GetSubKeyNames();
                        foreach (string productId in productIds)
                        {
                            // Each product key is reopened by its full path from baseKey; an
                            // exception on any one product ends the scan of the whole view, and
                            // products already added are kept.
                            using (RegistryKey key = baseKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + productId, RegistryKeyPermissionCheck.ReadSubTree))
                            {
                                // Entries with no DisplayName are skipped, while a missing
                                // DisplayVersion becomes "notpresent". Both values are cast to
                                // string, so a value stored with any other type throws and ends
                                // this view's scan.
                                var displayName = key.GetValue("DisplayName", null);
                                var displayVersion = key.GetValue("DisplayVersion", "notpresent");

                                if (displayName != null)
                                {
                                    // Only HKLM is read, so every entry is PerMachine;
                                    // InstallLocation and Version are never filled here.
                                    installerProducts.Add(new InstallerProduct()
                                    {
                                        DisplayName = (string)displayName,
                                        DisplayVersion = (string)displayVersion,
                                        InstallerType = InstallerType.PerMachine,
                                    });
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.Inventory, "RegView64: " + ex.Message, DALogLevel.Error,
                       MethodBase.GetCurrentMethod().Name);
            }

            try
            {
                // Same scan as above but through the 32-bit view, which on 64-bit Windows maps to
                // the WOW6432Node entries.
                using (RegistryKey baseKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32))
                {
                    using (RegistryKey subKey = baseKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\", RegistryKeyPermissionCheck.ReadSubTree))
                    {
                        var productIds = subKey.GetSubKeyNames();
                        foreach (string productId in productIds)
                        {
                            using (RegistryKey key = baseKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + productId, RegistryKeyPermissionCheck.ReadSubTree))
                            {
                                var displayName = key.GetValue("DisplayName", null);
                                var displayVersion = key.GetValue("DisplayVersion", "notpresent");

                                if (displayName != null)
                                {
                                    installerProducts.Add(new InstallerProduct()
                                    {
                                        DisplayName = (string)displayName,
                                        DisplayVersion = (string)displayVersion,
                                        InstallerType = InstallerType.PerMachine,
                                    });
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.Inventory, "RegView32: " + ex.Message, DALogLevel.Error,
                       MethodBase.GetCurrentMethod().Name);
            }

            // Sorting runs after both views are read, so 64-bit and 32-bit entries are interleaved
            // by name; OrderBy is stable, so equal names keep their read order.
            installerProducts = installerProducts.OrderBy(x => x.DisplayName).ToList();

            DeviceAnalyticsService.Log(LogCat.Inventory, $"Software Inventory Items Found : {installerProducts.Count}", DALogLevel.Debug,
                   MethodBase.GetCurrentMethod().Name);
            return installerProducts;
        }


        /// <summary>
        /// Only DisplayName, DisplayVersion and InstallerType are set by the code above.
        /// </summary>
        public class InstallerProduct
        {
            public InstallerType InstallerType { get; set; }
            public string InstallLocation { get; set; }
            public string DisplayName { get; set; }
            public Version Version { get; set; }
            public string DisplayVersion { get; set; }
        }

        /// <summary>
        /// Values start at 1, so a default-initialised InstallerType (0) matches neither named
        /// value.
        /// </summary>
        public enum InstallerType
        {
            PerMachine = 1,
            PerUser = 2
        }
    }
}
