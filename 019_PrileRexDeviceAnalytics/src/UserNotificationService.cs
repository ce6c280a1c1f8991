/*
 * Periodically checks for CPU, memory and network latency alarms and, when any are found, adds
 * warning traces through AppInsights and pushes one combined message to the user through a
 * callback. A timer set from the configuration runs DoUserNotifications on each tick. Each run
 * resets the per-run alarm state, queries LocalAnalytics with LastAckTimestamp as the reference
 * time, then builds the title, body and footer. SetUserNotificationReset moves that reference time
 * to now, so later checks use the moment the user acknowledged. Start and Stop only start and stop
 * the timer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Management;
using System.Timers;
using Microsoft.ApplicationInsights.DataContracts;
using PrileRex.Device.Analytics.Properties;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
    internal class UserNotificationService : IService
    {
        private DeviceAnalyticsConfiguration _config;
        private AppInsights _ai;
        private LocalStorage _ls;
        /// <summary>
        /// Invoked with the composed message parts, only when at least one alarm kind is active in
        /// a run.
        /// </summary>
        private DeviceAnalyticsService.MsgCallback _msgCallback;

        public List<PingTarget> PingTargets { get; set; }
        /// <summary>
        /// Reference time handed to every LocalAnalytics check; it holds MinValue until
        /// SetUserNotificationReset is first called.
        /// </summary>
        public DateTimeOffset LastAckTimestamp { get; private set; }
        public string ServiceName { get; } = "UserNotificationService";
        /// <summary>
        /// System.Timers.Timer: Elapsed fires on a thread-pool thread and, with the default
        /// AutoReset, repeats every interval.
        /// </summary>
        Timer Timer = new Timer();

        //
        // used across here to register/track user alert events 
        //
        private DateTimeOffset _dto;
        /// <summary>
        /// Recomputed on every run; these flags decide which parts of the message body are written.
        /// </summary>
        private bool _cpuInAlarm;
        private bool _memInAlarm;
        private List<ContextItem> _latencyViolations;
        /// <summary>
        /// Running counts across all runs. The network total grows by the number of latency
        /// violations and the system total by one per CPU or memory alarm; neither is reset in this
        /// class.
        /// </summary>
        private int _netAlarmsTotal;
        private int _sysAlarmsTotal;
        private string _logChannel = Channel.DA.ToString();
        private string _locCat = AiLogger.DEPACat.UserNotify.ToString();

        public UserNotificationService(DeviceAnalyticsConfiguration config, AppInsights appInsights, LocalStorage localStorage,
            DeviceAnalyticsService.MsgCallback msgCallback)
        {
            _config = config;
            _ai = appInsights;
            _ls = localStorage;
            _msgCallback = msgCallback;
            PingTargets = _config.PingService.PingTarget;

            LastAckTimestamp = DateTimeOffset.MinValue;     // baseline time to start from

            // Converts seconds from config to milliseconds, e.g. 30 becomes 30000; a value of zero
            // or less makes the Interval setter throw.
            Timer.Interval = 1000 * _config.UserNotifications.CheckIntervalSec;
            Timer.Elapsed += On_TimerElapsed;
        }

        private void On_TimerElapsed(object source, ElapsedEventArgs e)
        {
            DeviceAnalyticsService.Log(LogCat.UserNotify, "Timer Elapsed ***", DALogLevel.Debug);            

            DoUserNotifications();
        }

        private void DoUserNotifications()
        {
            // One timestamp shared by every trace raised in this run.
            _dto = DateTimeOffset.UtcNow;

            //
            // Check if anything is in alarm state, cpu, mem, latency.
            // Use the AckTimestamp as a still valid reference time to
            // query/compare against.
            //
            _latencyViolations = new List<ContextItem>();
            _cpuInAlarm = false;
            _memInAlarm = false;

            #region systemMetrics
            // When disabled, both flags stay false and no CPU or memory trace or body text is
            // produced. The latency check below runs regardless of this setting.
            if (_config.UserNotifications.EnableCpuMemory)
            {
                //
                // cpu and mem
                //
                if (LocalAnalytics.IsCpuInAlarm(_config, LastAckTimestamp))
                { 
                    DeviceAnalyticsService.Log(LogCat.UserNotify, "IsCpuInAlarm is true", DALogLevel.Debug);
                    _cpuInAlarm = true;

                    // send an event to AI with a tag so that we can notify about violations
                    AiTrace at = new AiTrace
                    {
                        TimeStamp = _dto,
                        Severity = SeverityLevel.Warning,
                        Message = "User Notification Triggered for CPU In Alarm state",
                        addContextItems = new List<ContextItem>
                        {
                            new ContextItem { Name = "Provider" , Value = "PrileRex-User-Notifications"},
                            new ContextItem { Name = "LogSource", Value = "TkSrwSvc" },
                            new ContextItem { Name = "Channel", Value = _logChannel },
                            new ContextItem { Name = "LogCat", Value = _locCat },
                            new ContextItem { Name = "EventId", Value = "100" },
                        }
                    };
                    // EventId 100 marks CPU alarms; the memory and latency traces below use 101
                    // and 110 so the three kinds can be told apart.
                    _ai.AddTrace(at);

                    _sysAlarmsTotal++;
                }

                if (LocalAnalytics.IsMemInAlarm(_config, LastAckTimestamp))
                {
                    DeviceAnalyticsService.Log(LogCat.UserNotify, "IsMemInAlarm is true", DALogLevel.Debug);
                    _memInAlarm = true;

                    // send an event to AI with a tag so that we can notify about violations
                    AiTrace at = new AiTrace
                    {
                        TimeStamp = _dto,
                        Severity = SeverityLevel.Warning,
                        Message = "User Notification Triggered for MEM In Alarm state",
                        addContextItems = new List<ContextItem>
                        {
                            new ContextItem { Name = "Provider" , Value = "PrileRex-User-Notifications"},
                            new ContextItem { Name = "LogSource", Value = "TkSrwSvc" },
                            new ContextItem { Name = "Channel", Value = _logChannel },
                            new ContextItem { Name = "LogCat", Value = _locCat },
                            new ContextItem { Name = "EventId", Value = "101" },
                        }
                    };
                    _ai.AddTrace(at);

                    _sysAlarmsTotal++;
                }
            }
            #endregion

            #region PingChecks
            //
            // Latency, Packet loss
            //
            string s2_simple = string.Empty;
            string s2_detail = string.Empty;
            // Each returned item's Name goes into the simple string and its Name with Value into
            // the detailed one; an empty list means no network alarm this run.
            _latencyViolations = LocalAnalytics.GetCurrentLatencyAlarms(_config, LastAckTimestamp, PingTargets);
            if (_latencyViolations.Count > 0)
            {
                // rebuild strings for latency messages
                try
                {
                    foreach (ContextItem ci in _latencyViolations)
                    {
                        // Example: items A=120 and B=300 give s2_simple "[A] [B] " and s2_detail
                        // "[A | 120] [B | 300] ".
                        s2_simple += "[" + ci.Name + "] ";
                        s2_detail += "[" + ci.Name + " | " + ci.Value + "] ";
                    }
                    
                    DeviceAnalyticsService.Log(LogCat.UserNotify, string.Format("latencyViolations: count:{0} -> {1}", 
                        _latencyViolations.Count, s2_detail), DALogLevel.Debug);

                    // send an event to AI with a tag so that we can notify about violations
                    AiTrace at = new AiTrace
                    {
                        TimeStamp = _dto,
                        Severity = SeverityLevel.Warning,
                        Message = "User Notification Triggered for latency In Alarm state " + s2_detail,
                        addContextItems = new List<ContextItem>
                        {
                            new ContextItem { Name = "Provider" , Value = "PrileRex-User-Notifications"},
                            new ContextItem { Name = "LogSource", Value = "TkSrwSvc" },
                            new ContextItem { Name = "Channel", Value = _logChannel },
                            new ContextItem { Name = "LogCat", Value = _locCat },
                            new ContextItem { Name = "EventId", Value = "110" },
                        }
                    };
                    _ai.AddTrace(at);

                    _netAlarmsTotal += _latencyViolations.Count;
                }
                catch (Exception ex)
                {
                    // An exception here is only logged. The count check below still reports
                    // Network Health, using whatever s2_simple had built so far.
                    DeviceAnalyticsService.Log(LogCat.UserNotify, ex.Message, DALogLevel.Error);
                }
            }
            #endregion

            string title = _config.UserNotifications.MessageTitle;       // config;
            string body_s1 = string.Empty;
            string body_s2 = string.Empty;
            string footer = _config.UserNotifications.MessageFooter;        // config;
            // The two error lines are never filled in this method and are passed on empty.
            string body_err1 = string.Empty;
            string body_err2 = string.Empty;

            // Number of active alarm kinds, at most three; the callback fires only when it is
            // above zero.
            int cnt = 0;

            if (_cpuInAlarm == true) { cnt++; body_s1 = "CPU Use High"; }
            // Parts are joined with " | ", so CPU and network alarms together give "CPU Use High |
            // Network Health".
            if (_memInAlarm == true) { cnt++; if(body_s1.Length > 0) { body_s1 += " | "; } body_s1 += "Memory Use High"; }
            if (_latencyViolations.Count > 0) 
            { 
                cnt++; 
                if(body_s1.Length > 0) { body_s1 += " | "; } body_s1 += "Network Health";

                // if detailed messages are selected add more verbose details                
                if(_config.UserNotifications.EnableDetailedMessages)
                {
                    // Set only when detailed messages are enabled; for the example above, body_s2
                    // becomes "Network Alerts: [A] [B] ".
                    body_s2 = "Network Alerts: ";
                    body_s2 += s2_simple;
                }
            }
            if (cnt > 0)
            {
                // Nothing is sent when no alarm is active, so a quiet run produces no user
                // notification.
                _msgCallback(Shared.Comms.IPCCommand.GenericMessage, title, body_s1, body_s2, footer, body_err1, body_err2);
            }
        }

        public void SetUserNotificationReset()
        {
            // Later runs pass this time to the LocalAnalytics checks, so they use the
            // acknowledgement as their reference instead of the previous value.
            LastAckTimestamp = DateTimeOffset.UtcNow;
        }

        public void Start()
        {
            // Only begins the periodic checks; the first run happens one interval after Start.
            Timer.Start();
        }

        public void Stop()
        {
            Timer.Stop();
        }
    }
}
