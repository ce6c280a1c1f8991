/*
 * Builds one WinEventWatcher per XPath query in the configuration and starts and stops them as a
 * group; each watcher uploads matching Windows event log records as traces. Queries whose XPath
 * fails to compile are logged and skipped, so they never get a watcher. ResolveSID is a shared
 * helper that the watchers use to turn a user SID into an account name.
 */
using System.Diagnostics.Eventing.Reader;
using PrileRex.Management.DataObjects;
using PrileRex.Device.Analytics.Properties;
using System.Collections.Generic;
using System.Security.Principal;
using System.Xml.XPath;
using System;

namespace PrileRex.Device.Analytics
{
    internal class WinEventService : IService
    {
        private DeviceAnalyticsConfiguration _config;
        private AppInsights _ai;

        public string ServiceName { get; } = "WinEventService";

        List<WinEventWatcher> watchers = new List<WinEventWatcher>();

        public WinEventService(DeviceAnalyticsConfiguration config, AppInsights appInsights)
        {
            _config = config;
            _ai = appInsights;

            // For all the Xpath queries defined, create a watcher.
            foreach (XPathQuery join in _config.WinEventService.XPathQuerys)
            {
                try
                {
                    // Compiling serves as validation: a malformed query throws here and is caught
                    // below, so no watcher is added for it.
                    XPathExpression exp = XPathExpression.Compile(join.XpathSelect);
                    WinEventWatcher w = new WinEventWatcher(_ai)
                    {
                        LogName = join.Path,
                        XPathSelect = exp.Expression,
                        Description = join.Name,
                    };
                    watchers.Add(w);
                }
                catch (Exception ex)
                {
                    DeviceAnalyticsService.Log(LogCat.WinEvent, "xpath error for: " + join.XpathSelect + " reason: " + ex.Message, DALogLevel.Error);
                }
            }
        }
        public void Start()
        {
            DeviceAnalyticsService.Log(LogCat.WinEvent, "*** Initialize WinEvent Service ***", DALogLevel.Info);

            foreach (WinEventWatcher w in watchers)
            {
                DeviceAnalyticsService.Log(LogCat.WinEvent, "Starting WinEvent Watcher -> " + w.Description, DALogLevel.Info);
                w.Start();
            }
        }

        public void Stop()
        {
            try
            {
                // The try covers the whole loop, so an exception from one watcher ends the loop
                // and is discarded.
                foreach (WinEventWatcher w in watchers)
                {
                    DeviceAnalyticsService.Log(LogCat.WinEvent, "Stopping WinEvent Watcher -> " + w.Description, DALogLevel.Info);
                    w.Stop();
                }
            }
            catch { }
        }

        public static string ResolveSID(string sid)
        {            
            try
            {
                // Windows Rule: whenever a SID is not defined or known we get S-1-X-X-A-B-C-D-E
                return new SecurityIdentifier(sid).Translate(typeof(NTAccount)).ToString();
            }
            catch
            {
                return sid;
            }
        }

        
    }
}
