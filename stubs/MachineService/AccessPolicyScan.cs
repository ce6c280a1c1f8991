// Part of the machine service stand-in: the access-policy scan. The served profile's access
// policies are run through the decision engine (017) against this machine; each rule's progress is
// reported to Init (SCANSTARTING, SERVICESCANUPDATE, SERVICESCANCOMPLETE). A condition whose value
// only Windows gives (Windows Update, Security Centre) or that needs an address service the profile
// does not name cannot be read here: its rule reports the error and takes the graph's exception action.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net.Http;
using Newtonsoft.Json;
using PrileRex.Core.DecisionEngine;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Logging;
using Shared.Comms;
using ThinKiosk.Configuration.AccessPolicies;
using ThinKiosk.Configuration.Profile;

namespace MachineService
{
    /// <summary>What the access-policy conditions read on this machine, one member a condition type.</summary>
    public sealed class MachineAccessState
    {
        private readonly AccessPoliciesConfig _config;
        private readonly Lazy<int> _download, _upload;

        public MachineAccessState(AccessPoliciesConfig config)
        {
            _config = config;
            _download = new Lazy<int>(() => Timed(http => http.GetByteArrayAsync(_config.Bandwidth.DownloadUrl).GetAwaiter().GetResult()));
            // The upload size is in MB, as the profile editor stores it; an upload the server refuses is not done.
            _upload = new Lazy<int>(() => Timed(http => http.PostAsync(_config.Bandwidth.DownloadUrl, new ByteArrayContent(new byte[_config.Bandwidth.UploadSize * 1024 * 1024])).GetAwaiter().GetResult().EnsureSuccessStatusCode()));
        }

        public int DownloadSeconds => _download.Value;
        public int UploadSeconds => _upload.Value;
        public string PublicIPAddress => throw new NotSupportedException("no public address service is named by the profile");
        public bool PublicIPAddressChanged => throw new NotSupportedException("no public address service is named by the profile");
        public bool UpdatesOlderThan => throw WindowsOnly("Windows Update");
        public bool DefinitionUpdatesOlderThan => throw WindowsOnly("Windows Update");
        public bool SelectedUpdatesInstalled => throw WindowsOnly("Windows Update");
        public bool FailedUpdateCheck => throw WindowsOnly("Windows Update");
        public bool AntiVirusEnabled => throw WindowsOnly("Security Centre");
        public bool FirewallEnabled => throw WindowsOnly("Security Centre");

        private static Exception WindowsOnly(string host) => new PlatformNotSupportedException(host + " is a Windows host");

        private static int Timed(Action<HttpClient> transfer)
        {
            var watch = Stopwatch.StartNew();
            using (var http = new HttpClient())
                transfer(http);
            return (int)Math.Ceiling(watch.Elapsed.TotalSeconds);
        }
    }

    /// <summary>The access policies of a start-up or a repeat scan; the most severe action of the matching rules wins.</summary>
    public sealed class AccessPolicyGraph : DecisionGraph<MachineAccessState, APConditionType, ContinueAction>
    {
        private readonly bool _repeat;

        public AccessPolicyGraph(AccessPoliciesConfig config, bool repeat)
            : base(config, new ApplicationLog("AP"), new[] { ContinueAction.Close, ContinueAction.ContinueNoApplication }, false)
        {
            _repeat = repeat;
            LoadConfiguration(config);
        }

        public List<string> RuleNames => Rules.Select(r => r.Name).ToList();

        protected override bool QueryRuleLoad(Rule<APConditionType, ContinueAction> rule)
        {
            var data = rule.CustomData is string json ? JsonConvert.DeserializeObject<APAdditionalData>(json) : new APAdditionalData { IsStartup = true };
            return _repeat ? data.IsRepeat : data.IsStartup;
        }

        /// <summary>Runs the scan, telling Init of each rule's state, and returns the action for the session.</summary>
        public ContinueAction Scan(MachineAccessState state, Func<IPCData, bool> send)
        {
            send(new IPCData { Command = IPCCommand.SCANSTARTING });
            RuleProcessingStarted += rule => send(new IPCData { Command = IPCCommand.SERVICESCANUPDATE, s1 = rule.Name, i1 = (int)APState.Evaluating });
            RuleProcessingComplete += e =>
            {
                string message = e.Context.HasExceptions ? "Not evaluated: " + e.Context.Exceptions[0].GetBaseException().Message
                    : e.Event == RuleCompletionEvent.Matched && e.Rule.CustomData is string json ? JsonConvert.DeserializeObject<APAdditionalData>(json).UserMessage ?? ""
                    : "";
                send(new IPCData { Command = IPCCommand.SERVICESCANUPDATE, s1 = e.Rule.Name, i1 = (int)APState.Evaluated, s2 = message });
            };
            var result = Validate(state);
            send(new IPCData { Command = IPCCommand.SERVICESCANCOMPLETE, i1 = (int)result });
            Program.Log($"Access policy {(_repeat ? "repeat" : "start-up")} scan: {result}");
            return result;
        }
    }
}
