using System;
using System.Collections.Generic;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Logging;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // A graph built from a configuration of rules and conditions returns the action of the
    // rules that match its source.
    public enum LaunchCondition
    {
        FileName,
        FileSize,
        [MemberName("Publisher")]
        Company,
        Ratio,
        FileVersion,
    }

    public enum LaunchAction
    {
        Allow,
        Block,
        Notify,
    }

    public sealed class LaunchRequest
    {
        public string FileName { get; set; } = "";
        public long FileSize { get; set; }
        public string Publisher { get; set; } = "";
        public decimal Ratio { get; set; }
        public Version FileVersion { get; set; } = new Version(1, 0);
    }

    public sealed class LaunchGraph : DecisionGraph<LaunchRequest, LaunchCondition, LaunchAction>
    {
        public LaunchGraph(Configuration<LaunchCondition, LaunchAction> configuration)
            : base(configuration, new ApplicationLog("LaunchGraph"))
        {
        }

        public void AddSystemRule(Rule<LaunchCondition, LaunchAction> rule)
        {
            AddRule(RuleTypes.System, rule);
        }
    }

    [Collection(CoreCollection.Name)]
    public class DecisionEngineTests
    {
        private static Condition<LaunchCondition> When(LaunchCondition type, ConditionOperator op, string data, ConditionRelationship relationship = ConditionRelationship.And)
        {
            return new Condition<LaunchCondition> { Enabled = true, Type = type, Operator = op, Data = data, Relationship = relationship };
        }

        private static Rule<LaunchCondition, LaunchAction> RuleOf(string name, LaunchAction action, params Condition<LaunchCondition>[] conditions)
        {
            return new Rule<LaunchCondition, LaunchAction> { Enabled = true, Name = name, Action = action, Conditions = new List<Condition<LaunchCondition>>(conditions) };
        }

        private static LaunchGraph GraphOf(params Rule<LaunchCondition, LaunchAction>[] rules)
        {
            return new LaunchGraph(new Configuration<LaunchCondition, LaunchAction>
            {
                Enabled = true,
                EnableRuleLogging = true,
                DefaultAction = LaunchAction.Allow,
                Rules = new List<Rule<LaunchCondition, LaunchAction>>(rules),
            });
        }

        [Fact]
        public void AllConditionsOfAnAndRuleMustMatch()
        {
            var graph = GraphOf(RuleOf("big programs", LaunchAction.Block,
                When(LaunchCondition.FileName, ConditionOperator.EndsWith, ".exe"),
                When(LaunchCondition.FileSize, ConditionOperator.MoreThan, "1000")));

            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { FileName = "setup.exe", FileSize = 5000 }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { FileName = "setup.exe", FileSize = 10 }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { FileName = "readme.txt", FileSize = 5000 }));
        }

        [Fact]
        public void AnyConditionOfAnOrRuleMatches()
        {
            var graph = GraphOf(RuleOf("installers", LaunchAction.Block,
                When(LaunchCondition.FileName, ConditionOperator.BeginsWith, "setup"),
                When(LaunchCondition.FileName, ConditionOperator.BeginsWith, "install", ConditionRelationship.Or)));

            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { FileName = "installer.msi" }));
            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { FileName = "setup64.exe" }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { FileName = "calc.exe" }));
        }

        [Fact]
        public void ConditionsBindByMemberNameAndSecondOperatorNames()
        {
            // Company binds to the Publisher property; IsEqualTo is the Is operator.
            var graph = GraphOf(RuleOf("contoso", LaunchAction.Notify,
                When(LaunchCondition.Company, ConditionOperator.IsEqualTo, "Contoso Ltd")));

            Assert.Equal(LaunchAction.Notify, graph.Validate(new LaunchRequest { Publisher = "Contoso Ltd" }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { Publisher = "Fabrikam" }));
        }

        [Fact]
        public void DecimalValuesKeepTheirFractions()
        {
            // 2.4 > 2.1; compared as whole numbers both would be 2.
            var graph = GraphOf(RuleOf("ratio", LaunchAction.Block,
                When(LaunchCondition.Ratio, ConditionOperator.MoreThan, "2.1")));

            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { Ratio = 2.4m }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { Ratio = 2.05m }));
        }

        [Fact]
        public void VersionsWithoutBuildNumbersCompareAsZero()
        {
            var graph = GraphOf(RuleOf("old client", LaunchAction.Block,
                When(LaunchCondition.FileVersion, ConditionOperator.Is, "1.2")));

            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { FileVersion = new Version(1, 2, 0, 0) }));
            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { FileVersion = new Version(1, 2, 3) }));
        }

        [Fact]
        public void SystemRulesComeBeforeUserRules()
        {
            var graph = GraphOf(RuleOf("user block", LaunchAction.Block,
                When(LaunchCondition.FileName, ConditionOperator.EndsWith, ".exe")));
            graph.AddSystemRule(RuleOf("trusted publisher", LaunchAction.Allow,
                When(LaunchCondition.Company, ConditionOperator.Is, "PrileRex")));

            Assert.Equal(LaunchAction.Allow, graph.Validate(new LaunchRequest { FileName = "agent.exe", Publisher = "PrileRex" }));
            Assert.Equal(LaunchAction.Block, graph.Validate(new LaunchRequest { FileName = "agent.exe", Publisher = "Other" }));
        }

        [Fact]
        public void ADisabledGraphGivesItsDefaultAction()
        {
            var graph = new LaunchGraph(new Configuration<LaunchCondition, LaunchAction>
            {
                Enabled = false,
                DefaultAction = LaunchAction.Notify,
                Rules = { RuleOf("any", LaunchAction.Block, When(LaunchCondition.FileName, ConditionOperator.Contains, "a")) },
            });

            Assert.False(graph.Enabled);
            Assert.Equal(LaunchAction.Notify, graph.Validate(new LaunchRequest { FileName = "a.exe" }));
        }
    }
}
