/*
 * Looks up the device's public IP address, asks WHOIS which organization owns it, and reports that
 * organization's name and id to AppInsights as a single "internet_provider" metric. Any exception
 * along the way is caught and logged at error level rather than propagating.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using PrileRex.Device.Network;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
    internal class ISPDiscovery
    {
        /// <summary>
        /// Being async void, the method hands control back to its caller at the first incomplete
        /// await and returns no task to wait on, so its completion shows up only in the log or in
        /// the added metric.
        /// </summary>
        public static async void DoIspDiscovery(DeviceAnalyticsConfiguration config, AppInsights appInsights, DateTimeOffset startUpCorrelationDateTime, ManualResetEvent manualResetEvent, CancellationToken cancellationToken)
        {
            DeviceAnalyticsService.Log(LogCat.ISPDiscovery,"Starting ISP Discovery", DALogLevel.Debug, nameof(DoIspDiscovery));

            try
            {

                string publicIp = NetUtil.GetPublicAddress();

                DeviceAnalyticsService.Log(LogCat.ISPDiscovery, $"Got {publicIp} as publicIp", DALogLevel.Info, nameof(DoIspDiscovery));

                var response = await WhoisClient.QueryAsync(publicIp);

                DeviceAnalyticsService.Log(LogCat.ISPDiscovery, "DoIspDiscovery found nm: " + response.OrganizationName + ", id: " + response.OrgId, DALogLevel.Info, nameof(DoIspDiscovery));

                List<ContextItem> contextItems = new List<ContextItem>();

                contextItems.Add(new ContextItem()
                {
                    Name = "ispOrgName",
                    Value = response.OrganizationName

                });

                contextItems.Add(new ContextItem()
                {
                    Name = "ispOrgId",
                    Value = response.OrgId

                });

                // A Sum of 1 records one observation, stamped with the startup correlation time
                // passed in rather than the time of the lookup.
                AiMetric metric = new AiMetric()
                {
                    TimeStamp = startUpCorrelationDateTime,
                    Name = "internet_provider",
                    Sum = 1,
                    addContextItems = contextItems
                };

                appInsights.AddMetric(metric);

            }
            catch (Exception x)
            {
                // Only the exception message is logged, not its stack trace.
                DeviceAnalyticsService.Log(LogCat.ISPDiscovery, x.Message, DALogLevel.Error, nameof(DoIspDiscovery));
            }
        }
    }
}
