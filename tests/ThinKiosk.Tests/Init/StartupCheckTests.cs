using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using IdentityProvider;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.SEP.Configuration;
using Shared.Comms;
using ThinKiosk.Common;
using ThinKiosk.Configuration.AccessPolicies;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Init;
using ThinKiosk.Tests.MachineService;
using Xunit;

namespace ThinKiosk.Tests.Init
{
    /// <summary>Init's start-up checks (026) as the machine service answers them.</summary>
    public class StartupCheckTests
    {
        [Fact]
        public void AccessPolicyScanRunsAtTheServiceAndEndsWithTheMatchingRulesAction()
        {
            using (var idp = new IdentityProviderServer())
            {
                var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
                profile.AccessPolicies.Enabled = true;
                profile.AccessPolicies.Bandwidth.DownloadUrl = idp.OktaDiscoveryUrl;
                profile.AccessPolicies.Rules.Add(new Rule<APConditionType, ContinueAction>
                {
                    Enabled = true, Name = "Quick network", Action = ContinueAction.Close, CustomData = "{'IsStartup':true,'UserMessage':'Closed on a quick network'}",
                    Conditions = { new Condition<APConditionType> { Enabled = true, Type = APConditionType.DownloadSeconds, Operator = ConditionOperator.LessThan, Data = "60" } }
                });
                profile.AccessPolicies.Rules.Add(new Rule<APConditionType, ContinueAction>
                {
                    Enabled = true, Name = "Firewall off", Action = ContinueAction.ContinueNoApplication, CustomData = "{'IsStartup':true}",
                    Conditions = { new Condition<APConditionType> { Enabled = true, Type = APConditionType.FirewallEnabled, Operator = ConditionOperator.Is, Data = "False" } }
                });
                Globals.TKProfile = profile;
                AppInit.ServiceComms = new ProcessComms(ServiceHost.Start(profile, ServiceHost.LdapAccounts()), () => { }, PipeCallbackService.PipeCallback);
                try
                {
                    Assert.True(APUserHandler.IsAccessPoliciesEnabled(false));
                    var context = (APUserContext)typeof(APUserHandler).GetField("userContext", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
                    var scan = Task.Run(() => APUserHandler.PerformStartupScan());
                    for (int i = 0; i < 100 && !context.Items.Values.All(v => v.Item1 == APState.Evaluated); i++)
                        Thread.Sleep(200);

                    Assert.Equal((APState.Evaluated, "Closed on a quick network"), context.Items["Quick network"]);
                    Assert.Equal("Not evaluated: Security Centre is a Windows host", context.Items["Firewall off"].Item2);
                    Thread.Sleep(500);
                    context.Instance.Invoke(() =>
                    {
                        // Under Mono a second thread's loop ends only through its context's main form (see WindowInstanceTests).
                        const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
                        var mwf = typeof(Application).GetNestedType("MWFThread", any)?.GetProperty("Current", any).GetValue(null);
                        var loop = (ApplicationContext)mwf?.GetType().GetProperty("Context", any).GetValue(mwf);
                        if (loop != null) loop.MainForm = context.Instance.Window;
                        context.Instance.Window.Close();
                    });
                    Assert.True(scan.Wait(20000));
                    Assert.Equal(ContinueAction.Close, scan.Result);
                }
                finally
                {
                    AppInit.ServiceComms.Close();
                }
            }
        }

        [Fact]
        public void SepStartupCheckWaitsForTheServicesNotificationMap()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.EndPointSecurity.SEP.Enabled = true;
            profile.EndPointSecurity.SEP.DisplayMessage = true;
            profile.EndPointSecurity.SEP.Rules.Add(new Rule<SEPConditionType, SEPRuleAction>
            {
                Enabled = true, Name = "Stop the spooler", Action = SEPRuleAction.StopNotify,
                Conditions = { new Condition<SEPConditionType> { Enabled = true, Type = SEPConditionType.ServiceName, Operator = ConditionOperator.Is, Data = "spooler" } }
            });
            Globals.TKProfile = profile;
            Globals.IsEnterprisePlusLicensed = true; // a test may set the flags behind the licence check
            AppInit.ServiceComms = new ProcessComms(ServiceHost.Start(profile, ServiceHost.LdapAccounts()), () => { }, PipeCallbackService.PipeCallback);
            try
            {
                // Without the service's ON_SEP_STARTUP_CHECK_COMPLETE the check waits 120 s and ends in Shutdown.
                var actions = typeof(SEPUserHandler).GetField("startupNotifyActions", BindingFlags.NonPublic | BindingFlags.Static);
                var check = Task.Run(() => SEPUserHandler.RequestStartupCheck());
                Assert.True(check.Wait(20000));
                Assert.Equal(ContinueAction.Continue, check.Result);
                Assert.Empty((System.Collections.Generic.Dictionary<string, string>)actions.GetValue(null)); // Mono lists no services
            }
            finally
            {
                Globals.IsEnterprisePlusLicensed = false;
                AppInit.ServiceComms.Close();
            }
        }
    }
}
