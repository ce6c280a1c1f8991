/*
 * Subscribes to one Windows event log through an XPath filter and turns every new matching record
 * into an AiTrace handed to AppInsights. Start creates an EventLogWatcher from LogName and
 * XPathSelect and enables it. The library then calls EventLogEventRead for each record written;
 * that handler counts the record and builds the trace through MakeTraceEvent. Stop disables and
 * disposes the watcher.
 */
using System;
using System.Diagnostics.Eventing.Reader;
using PrileRex.Device.Analytics.Properties;
using System.Collections.Generic;

namespace PrileRex.Device.Analytics
{
    internal class WinEventWatcher
    {
        private AppInsights _ai;

        /// <summary>
        /// LogName and XPathSelect must be set before Start, which reads them to build the query.
        /// </summary>
        public string LogName { get; set; }
        public string XPathSelect { get; set; }
        public string XPathSuppress { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// Number of non-null records received since construction.
        /// </summary>
        public int EventListCounter { get; private set; }

        public WinEventWatcher(AppInsights appInsights)
        {
            _ai = appInsights;
        }

        EventLogWatcher watcher;
        public void Start()
        {
            try
            {
                // Only EventLogReadingException is caught here; any other exception thrown while
                // creating or enabling the watcher reaches the caller.
                EventLogQuery elq = new EventLogQuery(LogName, PathType.LogName, XPathSelect);
                watcher = new EventLogWatcher(elq);
                watcher.EventRecordWritten += new EventHandler<EventRecordWrittenEventArgs>(EventLogEventRead);
                watcher.Enabled = true;
                DeviceAnalyticsService.Log(LogCat.WinEvent, "Event Watcher for " + LogName + " started..", DALogLevel.Info);
            }
            catch (EventLogReadingException e)
            {
                DeviceAnalyticsService.Log(LogCat.WinEvent, "Error reading the log " + LogName + " : " + e.Message, DALogLevel.Error);
            }
        }

        private void EventLogEventRead(object obj, EventRecordWrittenEventArgs arg)
        {
            // Null records are logged at debug level and are neither counted nor uploaded.
            if (arg.EventRecord != null)
            {                
                DeviceAnalyticsService.Log(LogCat.WinEvent, string.Format("Received From {0}, id {1}", 
                    arg.EventRecord.LogName,
                    arg.EventRecord.Id), DALogLevel.Debug);

                // Keep track
                EventListCounter++;

                // Upload to Azure
                AiTrace t = MakeTraceEvent(arg.EventRecord);                
                // The trace is uploaded even when MakeTraceEvent failed part way and returned a
                // partly filled trace.
                _ai.AddTrace(t);                
            }
            else
            {
                DeviceAnalyticsService.Log(LogCat.WinEvent, "The event instance was null.", DALogLevel.Debug);
            }
        }

        private AiTrace MakeTraceEvent(EventRecord eventInstance)
        {
            // Grab some common data from the XML
            EventLogPropertySelector logNamesXpath = new EventLogPropertySelector(
                new string[] {
                "Event/System/Security/@UserID",
                "Event/System/TimeCreated/@SystemTime",
                "Event/System/EventID",
                "Event/System/EventRecordID",
                "Event/System/Level",
                "Event/System/Provider/@Name" });

            // Values come back in selector order: 0 UserID, 1 SystemTime, 2 EventID, 3
            // EventRecordID, 4 Level, 5 Provider name. Only indexes 0, 4 and 5 are read below.
            IList<object> sysProperties;
            AiTrace ai = new AiTrace();
            
            try
            {
                // Get specific XML element data
                sysProperties = ((EventLogRecord)eventInstance).GetPropertyValues(logNamesXpath);

                // Populate some standard trace defaults
                ai.Message = eventInstance.FormatDescription() ?? "The description for Event cannot be found.";
                // The level arrives as a number, e.g. 3, which is parsed to int and mapped by
                // AppInsights.LogLevelToAi. A missing level makes ToString throw and lands in the
                // catch.
                string l = sysProperties[4].ToString();
                ai.Severity = AppInsights.LogLevelToAi(int.Parse(l));

                // Add any custom context
                List<ContextItem> logExt = new List<ContextItem>()
                { 
                    new ContextItem() { Name = "LogSource" , Value = "WinEvent"},
                    new ContextItem() { Name = "EventId", Value = eventInstance.Id.ToString()},
                    new ContextItem() { Name = "Channel", Value = eventInstance.LogName }
                };

                // Win event data from XML
                if (sysProperties[0] != null) { logExt.Add(new ContextItem() { Name = "User", Value = WinEventService.ResolveSID(sysProperties[0].ToString()) }); }
                // User and Provider are added only when present; the user SID is resolved to an
                // account name, with the raw SID as the fallback.
                if (sysProperties[5] != null) { logExt.Add(new ContextItem() { Name = "Provider", Value = sysProperties[5].ToString() }); }
                // Add custom context extensions to the AI Trace event
                ai.addContextItems = logExt;
            }
            catch (Exception ex)
            {
                // On failure the trace keeps whatever was set before the exception, possibly only
                // the message or nothing, with default severity and no context items.
                DeviceAnalyticsService.Log(LogCat.WinEvent, "Couldn't render event!, may not have XML representation - " + ex.Message, DALogLevel.Error);
            }
            return ai;
        }

        public void Stop()
        {            
            DeviceAnalyticsService.Log(LogCat.WinEvent, $"EventLog Watcher {LogName} stopping..", DALogLevel.Info);
            // The null checks cover Stop without a successful Start; the subscription is turned
            // off before its resources are released.
            if (watcher != null) { watcher.Enabled = false; }
            if (watcher != null) { watcher.Dispose(); }
        }
    }
}
