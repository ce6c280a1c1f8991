using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.ExecutionProtection.SEP;
using PrileRex.ExecutionProtection.SEP.Configuration;
using Xunit;

namespace ThinKiosk.Tests.ExecutionProtection
{
    [Collection("ExecutionProtection")]
    public class ServiceSweepTests
    {
        // a snapshot as CreateSnapshot builds it from the SCM (which this host lacks)
        private static ServiceSnapshot Snapshot(params ServiceInformation[] services)
        {
            var ctor = typeof(ServiceSnapshot).GetConstructors(BindingFlags.NonPublic | BindingFlags.Instance)[0];
            return (ServiceSnapshot)ctor.Invoke(new object[] { services.ToDictionary(s => s.Name) });
        }

        private static ServiceInformation Service(string name, uint pid) =>
            new ServiceInformation { Name = name, DisplayName = name, State = ServiceControllerStatus.Running, ProcessId = pid };

        [Fact]
        public void ComparedSnapshotsHoldTheChangedAndNewServices()
        {
            var first = Snapshot(Service("a", 1), Service("b", 2), Service("gone", 4));
            var second = Snapshot(Service("a", 1), Service("b", 3), Service("c", 5));
            var diff = ServiceSnapshot.CompareSnapshaots(first, second, CancellationToken.None);
            Assert.Equal(new[] { "b", "c" }, diff.ServiceNames.OrderBy(n => n));
        }

        [Fact]
        public void ValidatedSnapshotReportsOnlyServicesWithAnAction()
        {
            var sep = new SEP { Enabled = true };
            sep.Rules.Add(ValidationGraphTests.Rule(SEPRuleAction.StopNotify, SEPConditionType.ServiceName, ConditionOperator.Is, "eptestsvc"));
            var graph = SEPValidationGraph.FromProfile(sep, SEPGraphType.Repeat);
            var snapshot = Snapshot(Service(ValidationGraphTests.ServiceName, 7), Service("othersvc", 8));

            var results = snapshot.ValidateSnapshot(graph, null, CancellationToken.None);

            var result = Assert.Single(results);
            Assert.Equal(SEPRuleAction.StopNotify, result.Action);
            Assert.Equal(ValidationGraphTests.ImagePath, result.FileName);
        }

        [Fact]
        public void ProcessedActionsNotifyWhatCouldNotBeDone()
        {
            var results = new List<ServiceValidationResult>
            {
                new ServiceValidationResult { ServiceName = "n", DisplayName = "Notify", Action = SEPRuleAction.NotifyRestart },
                new ServiceValidationResult { ServiceName = "s", DisplayName = "Stop", Action = SEPRuleAction.StopNotify, State = ServiceControllerStatus.Running, ProcessId = 42 },
                new ServiceValidationResult { ServiceName = "d", DisplayName = "Done", Action = SEPRuleAction.Stop, State = ServiceControllerStatus.Stopped },
                new ServiceValidationResult { ServiceName = "i", DisplayName = "Ignored", Action = SEPRuleAction.Ignore },
            };
            var logged = new List<string>();
            var progress = new List<int>();

            // "s" is running and the SCM cannot stop it here, so the user is told instead
            var notifications = ServiceResultProcessor.ProcessActions(results, progress.Add, (action, result) => logged.Add(action + " " + result.ServiceName), CancellationToken.None);

            Assert.Equal(new Dictionary<string, string> { { "Notify", "Restart Service" }, { "Stop", "Stop Service" } }, notifications);
            Assert.Equal(new[] { "NotifyUser n", "StopService d", "NotifyUser s" }.OrderBy(s => s), logged.OrderBy(s => s));
            Assert.Equal(100, progress.Last());
        }
    }
}
