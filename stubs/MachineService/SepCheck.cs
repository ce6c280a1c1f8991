// Part of the machine service stand-in: service execution prevention (SEP) through 021's runtime.
// The start-up check takes a snapshot of this machine's services, checks it with the SEP graph of the
// served profile, acts on the results and answers Init with the notification map; while SEP is on,
// the service monitor checks each change with the repeat graph and reports what the user must be told.
// 021 reads the services through Windows' service manager (advapi32), which is not on this machine:
// here a snapshot holds no services and the map has no entries.
using System;
using System.Collections.Generic;
using System.Threading;
using Newtonsoft.Json;
using PrileRex.ExecutionProtection.SEP;
using PrileRex.ExecutionProtection.SEP.Configuration;
using Shared.Comms;

namespace MachineService
{
    internal static class SepCheck
    {
        private static ServiceMonitor _monitor;

        /// <summary>Progress of the running start-up check in percent; -1 when it failed.</summary>
        public static int Progress { get; private set; } = 100;

        /// <summary>Whether monitor changes are reported to the user: off until Init turns them on (SET_SEP_NOTIFY_ENABLED).</summary>
        public static bool NotifyEnabled { get; set; }

        /// <summary>Checks every service with the start-up graph and returns the notification map.</summary>
        public static Dictionary<string, string> StartupCheck(SEP sep)
        {
            try
            {
                Progress = 0;
                var graph = SEPValidationGraph.FromProfile(sep, SEPGraphType.Startup);
                var snapshot = ServiceSnapshot.CreateSnapshot(p => Progress = p / 3, CancellationToken.None);
                var results = snapshot.ValidateSnapshot(graph, p => Progress = 33 + p / 3, CancellationToken.None);
                var notifications = ServiceResultProcessor.ProcessActions(results, p => Progress = 66 + p / 3, Logged, CancellationToken.None);
                Program.Log($"SEP start-up check: {snapshot.Count} service(s), {results.Count} action(s), {notifications.Count} notification(s)");
                Progress = 100;
                return notifications;
            }
            catch (Exception e)
            {
                Progress = -1;
                Program.Log("SEP start-up check failed: " + e.Message);
                return new Dictionary<string, string>();
            }
        }

        /// <summary>Starts the monitor while the profile's SEP is on; changes are told to every client.</summary>
        public static void StartMonitor(SEP sep)
        {
            _monitor?.Stop();
            _monitor = null;
            if (sep == null || !sep.Enabled)
                return;
            var graph = SEPValidationGraph.FromProfile(sep, SEPGraphType.Repeat);
            _monitor = new ServiceMonitor((snapshot, token) =>
            {
                var notifications = ServiceResultProcessor.ProcessActions(snapshot.ValidateSnapshot(graph, null, token), null, Logged, token);
                if (notifications.Count > 0 && NotifyEnabled)
                    Program.Broadcast(new IPCData { Command = IPCCommand.UPDATE_SEP_NOTIFY_ACTIONS, s1 = JsonConvert.SerializeObject(notifications) });
            });
            _monitor.Start();
            Program.Log("SEP service monitor started");
        }

        private static void Logged(SEPLoggingAction action, ServiceValidationResult result) => Program.Log($"SEP {action} {result.ServiceName}");
    }
}
