/*
 * Declares writing to the event log at a given severity, with a settable EventLogSeverity;
 * AllowEventlogWarnings can be set but not read.
 */
namespace PrileRex.Core.Logging
{
    public interface ILoggerEventLog
    {
        LoggingSeverity EventLogSeverity { get; set; }

        bool AllowEventlogWarnings { set; }


        void EventLog(
            string         source, 
            string         message, 
            LoggingSeverity severity,
            int            eventId, 
            bool           overrideSeverity = false);
    }
}
