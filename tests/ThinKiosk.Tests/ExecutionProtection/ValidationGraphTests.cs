using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.ExecutionProtection.AEP;
using PrileRex.ExecutionProtection.Common;
using PrileRex.ExecutionProtection.PES;
using PrileRex.ExecutionProtection.PES.Configuration;
using PrileRex.ExecutionProtection.SEP;
using PrileRex.ExecutionProtection.SEP.Configuration;
using Xunit;

namespace ThinKiosk.Tests.ExecutionProtection
{
    // one collection: graphs of one source type share a static accessor cache that is not built for parallel loads
    [Collection("ExecutionProtection")]
    public class ValidationGraphTests
    {
        internal const string ServiceName = "EpTestSvc";
        internal static readonly string ImagePath = Path.Combine(Path.GetTempPath(), "ep_tests", "eptool.exe");

        static ValidationGraphTests()
        {
            // a service as the SCM registers it: its binary and its key under HKLM
            Directory.CreateDirectory(Path.GetDirectoryName(ImagePath));
            File.WriteAllText(ImagePath, "binary");
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Services\" + ServiceName))
            {
                key.SetValue("ImagePath", "\"" + ImagePath + "\" -k test");
                key.SetValue("ObjectName", "LocalSystem");
            }
        }

        internal static Rule<TC, TA> Rule<TC, TA>(TA action, TC type, ConditionOperator op, string data) where TC : struct where TA : struct
        {
            return new Rule<TC, TA>
            {
                Enabled = true,
                Name = action.ToString(),
                Action = action,
                Conditions = { new Condition<TC> { Enabled = true, Type = type, Operator = op, Data = data } }
            };
        }

        private static PESRuleAction ValidateProcess(ProcessProperties properties, params Rule<PESConditionType, PESRuleAction>[] rules)
        {
            var pes = new PES { Enabled = true };
            pes.Rules.AddRange(rules);
            return PESValidationGraph.FromProfile(pes).Validate(ImagePath, properties, out AEPDataSource source);
        }

        internal static SEPRuleAction ValidateService(SEPGraphType graphType, SEPRuleAction defaultAction, params Rule<SEPConditionType, SEPRuleAction>[] rules)
        {
            var sep = new SEP { Enabled = true, DefaultAction = defaultAction };
            sep.Rules.AddRange(rules);
            return SEPValidationGraph.FromProfile(sep, graphType).Validate(new ServiceInformation { Name = ServiceName, DisplayName = "EP Test" }, out SEPDataSource source);
        }

        [Fact]
        public void ProcessGetsTheActionOfTheMatchingRule()
        {
            Assert.Equal(PESRuleAction.CreateThread, ValidateProcess(new ProcessProperties(),
                Rule(PESRuleAction.CreateThread, PESConditionType.ImageName, ConditionOperator.EndsWith, "eptool.exe")));
        }

        [Fact]
        public void ProcessMatchingNoRuleGetsNone()
        {
            Assert.Equal(PESRuleAction.None, ValidateProcess(new ProcessProperties(),
                Rule(PESRuleAction.CreateThread, PESConditionType.ImageName, ConditionOperator.EndsWith, "other.exe")));
        }

        [Fact]
        public void ProcessMatchingManyRulesGetsTheUnionOfTheirFlags()
        {
            Assert.Equal(PESRuleAction.CreateThread | PESRuleAction.VirtualMemoryRead, ValidateProcess(new ProcessProperties { IsServiceProcess = true },
                Rule(PESRuleAction.CreateThread, PESConditionType.ImageName, ConditionOperator.EndsWith, "eptool.exe"),
                Rule(PESRuleAction.VirtualMemoryRead, PESConditionType.IsServiceProcess, ConditionOperator.Is, "true")));

            // the rules run on the thread pool: each validation keeps every matched rule's flag
            var flags = Enumerable.Range(1, 8).Select(bit => (PESRuleAction)(1u << bit)).ToArray();
            var rules = flags.Select(flag => Rule(flag, PESConditionType.ImageName, ConditionOperator.EndsWith, "eptool.exe")).ToArray();
            for (int run = 0; run < 100; run++)
                Assert.Equal(flags.Aggregate((all, flag) => all | flag), ValidateProcess(new ProcessProperties(), rules));
        }

        [Fact]
        public void ServiceGetsTheActionOfTheMatchingRule()
        {
            Assert.Equal(SEPRuleAction.StopNotify, ValidateService(SEPGraphType.Startup, SEPRuleAction.Ignore,
                Rule(SEPRuleAction.StopNotify, SEPConditionType.ImageName, ConditionOperator.Is, ImagePath)));
        }

        [Fact]
        public void ServiceMatchingNoRuleGetsTheDefaultAction()
        {
            Assert.Equal(SEPRuleAction.NotifyStop, ValidateService(SEPGraphType.Startup, SEPRuleAction.NotifyStop,
                Rule(SEPRuleAction.Stop, SEPConditionType.ServiceName, ConditionOperator.Is, "othersvc")));
        }

        [Fact]
        public void ServiceWhoseRuleThrowsIsLeftRunning()
        {
            Assert.Equal(SEPRuleAction.Ignore, ValidateService(SEPGraphType.Startup, SEPRuleAction.Ignore,
                Rule(SEPRuleAction.ForceStop, SEPConditionType.ServiceName, ConditionOperator.RegExpression, "[")));
        }

        [Theory]
        [InlineData(SEPRuleAction.Stop, SEPRuleAction.NotifyStop, SEPRuleAction.StopNotify)]
        [InlineData(SEPRuleAction.Stop, SEPRuleAction.ForceRestart, SEPRuleAction.ForceRestart)]
        public void ServiceMatchingTwoRulesGetsThePriorityAction(SEPRuleAction first, SEPRuleAction second, SEPRuleAction expected)
        {
            Assert.Equal(expected, ValidateService(SEPGraphType.Repeat, SEPRuleAction.Ignore,
                Rule(first, SEPConditionType.ServiceName, ConditionOperator.Is, "eptestsvc"),
                Rule(second, SEPConditionType.LogonUser, ConditionOperator.Is, "LocalSystem")));
        }

        [Fact]
        public void LogoutGraphLoadsOnlyRulesTaggedForLogout()
        {
            var untagged = Rule(SEPRuleAction.Stop, SEPConditionType.ServiceName, ConditionOperator.Is, "eptestsvc");
            var tagged = Rule(SEPRuleAction.Start, SEPConditionType.ServiceName, ConditionOperator.Is, "eptestsvc");
            tagged.CustomData = "{\"IsLogout\":true,\"IsStartup\":false,\"IsRepeat\":false}";
            Assert.Equal(SEPRuleAction.Ignore, ValidateService(SEPGraphType.Logout, SEPRuleAction.Ignore, untagged));
            Assert.Equal(SEPRuleAction.Start, ValidateService(SEPGraphType.Logout, SEPRuleAction.Ignore, untagged, tagged));
        }
    }
}
