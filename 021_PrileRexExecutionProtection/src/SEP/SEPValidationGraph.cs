using Newtonsoft.Json;
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.DecisionEngine;
using PrileRex.ExecutionProtection.Internal;
using System.Collections.Generic;
using System;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// SEP validation graph class
    /// </summary>
    public sealed class SEPValidationGraph : DecisionGraph<SEPDataSource, SEPConditionType, SEPRuleAction>
    {
        #region Fields

        // ThumbprintFlag
        private bool isUsingThumbprint;
        #endregion
        #region Constructors

        /// <summary>
        /// Hidden default constructor
        /// </summary>
        private SEPValidationGraph() :
            base(null)
        {
            // Configured disabled graph 
        }

        /// <summary>
        /// Internal constructor
        /// </summary>
        /// <param name="configuration"></param>
        private SEPValidationGraph(Configuration.SEP configuration, SEPGraphType graphType) :
            base(configuration, SEPGlobals.Log)
        {
            // Default action always allows so that the SEP never results in erroneous blocks if there are partial successes
            // but errors took place
            DefaultAction = SEPRuleAction.Ignore;

            // Make sure we have a profile configured
            if (configuration != null)
            {
                switch (graphType)
                {
                    case SEPGraphType.Startup:
                        IsStartup = true;
                        break;

                    case SEPGraphType.Repeat:
                        IsRepeat = true;
                        break;

                    case SEPGraphType.Logout:
                        IsLogout = true;
                        break;
                }

                // force use of thread pool
                UseThreadPool = true;                

                // load base configuration into the graph
                LoadConfiguration(configuration);

                // always add a rule to allow prilerex services that are running as ourselves
                SEPAdditionalData customData = new SEPAdditionalData()
                {
                    IsStartup = IsStartup,
                    IsRepeat = IsRepeat,
                    IsLogout = IsLogout
                };

                // An unsigned entry assembly has no thumbprint, and an empty one would match every unsigned service.
                string thumbprint = CertificateHelper.GetPrileRexThumbprint();
                if (thumbprint.Length > 0)
                AddRule(RuleTypes.System, new Rule<SEPConditionType, SEPRuleAction>()
                {
                    Enabled = true,
                    Name = "Verified Prilerex Services (Auto Added)",
                    Action = SEPRuleAction.Ignore,

                    Conditions =
                    {
                        new Condition<SEPConditionType>()
                        {
                            // Services signed with the PrileRex thumbprint are allowed, so the
                            // product never stops its own services.
                            Enabled = true,
                            Relationship = ConditionRelationship.And,
                            Type = SEPConditionType.DigitalCertificateThumbprint,
                            Operator = ConditionOperator.Is,
                            Data = thumbprint
                        }
                    },
                    CustomData = JsonConvert.SerializeObject(customData)
                });

                // Store if we are using thumbprint
                isUsingThumbprint = IsUsingThumbprint();
            }
        }

        #endregion
        #region Properties

        /// <summary>
        /// Determines if the graph is a startup graph
        /// </summary>
        public bool IsStartup { get; set; }

        /// <summary>
        /// Determines if the graph is a repeat graph
        /// </summary>
        public bool IsRepeat { get; set; }

        /// <summary>
        /// Determines if the graph is a logout graph
        /// </summary>
        public bool IsLogout { get; set; }
        /// <summary>
        /// If rule evaluation throws, the service is allowed rather than stopped.
        /// </summary>
        public override SEPRuleAction ExceptionAction => SEPRuleAction.Ignore;

        #endregion
        #region Methods

        /// <summary>
        /// True when a loaded condition reads the signature (thumbprint, issuer, trust, Microsoft or OS binary),
        /// so the data sources must verify certificates.
        /// </summary>
        private bool IsUsingThumbprint()
        {
            return ActiveConditions.Exists(type => type.ToString().StartsWith("DigitalCertificate") || type == SEPConditionType.MicrosoftSigned || type == SEPConditionType.WindowsOSBinary);
        }

        /// <summary>
        /// Run validation on a given service
        /// </summary>
        /// <param name="profile"></param>
        /// <returns></returns>
        public static SEPValidationGraph FromProfile(Configuration.SEP profile, SEPGraphType graphType)
        {
            // If the profile is enabled then configure it otherwise return an disabled graph
            if (profile.Enabled)
                return new SEPValidationGraph(profile, graphType);

            return new SEPValidationGraph();
        }

        /// <summary>
        /// Run validation on a given service
        /// </summary>
        /// <param name="profile"></param>
        /// <returns></returns>
        public SEPRuleAction Validate(ServiceInformation service, out SEPDataSource source)
        {
            // nullify
            source = null;

            try
            {
                if (Enabled)
                {
                    // log the activity
                    ApplicationLog.Write("Starting SEP validation for service \"" + service.DisplayName + "\"", nameof(Validate));

                    // Create the data source
                    source = new SEPDataSource(service, isUsingThumbprint);

                    // log the activity
                    ApplicationLog.Write("Service mapped to file \"" + source.ImageName + "\"", nameof(Validate));

                    // log the activity
                    if (source.SharedService)
                    {
                        ApplicationLog.Write("WARNING: Shared service found - cannot force stop", nameof(Validate));
                    }

                    // Only create validate process if it can be found
                    if (source.Exists)
                    {
                        // Do validation
                        SEPRuleAction result = base.Validate(source);

                        // Log result
                        if (!PassiveMode)
                        {
                            ApplicationLog.Write("Validation result:  **" + result.GetDescription() + "**", nameof(Validate));

                            // Return the result
                            return result;
                        }
                        else
                        {
                            ApplicationLog.Write("Passive mode is active:  result = " + result.GetDescription(), nameof(Validate));
                            ApplicationLog.Write("Passive mode is active:  **No action taken**", nameof(Validate));
                        }
                    }
                    else
                    {
                        ApplicationLog.Write("Service binary was not found:  **No action taken**", nameof(Validate));
                    }
                }
            }
            catch (Exception ex)
            {
                ApplicationLog.Write("Errors were generated whlie validating SEP graph", ex, nameof(Validate));
            }

            // Always allow
            return SEPRuleAction.Ignore;
        }

        /// <summary>
        /// Rules tagged with custom data load only into a graph of a matching type. Untagged rules
        /// load into startup and repeat graphs but never into logout graphs.
        /// </summary>
        protected override bool QueryRuleLoad(Rule<SEPConditionType, SEPRuleAction> rule)
        {
            // See if the rule contains extended SEP data in the custom data value as this will have information if the
            // rules was loaded into a startup, repeat, or logout graph
            if (rule.CustomData is string data)
            {
                try
                {
                    SEPAdditionalData additional = JsonConvert.DeserializeObject<SEPAdditionalData>(data);

                    return
                    (
                        ((IsStartup && additional.IsStartup)) ||
                        ((IsRepeat && additional.IsRepeat)) ||
                        ((IsLogout && additional.IsLogout))
                    );
                }
                catch
                {
                    // Any bad JSON in a rule makes the rule load fail, and the original exception
                    // is dropped.
                    throw new Exception("This was an error loading SEP data for this rule");
                }
            }
            else
            {
                // If there is no data then allow this rule to always pass
                return (!IsLogout);
            }
        }

        /// <summary>
        /// When several rules match, one action is chosen by priority: force restart, restart,
        /// force stop, stop, start, and then notify only. The with-notify form wins within each
        /// level. For example, Stop combined with NotifyStop gives
        /// StopNotify.
        /// </summary>
        protected override SEPRuleAction CompileResults(List<SEPRuleAction> results, RuleTypes resultsType, SEPRuleAction defaultAction)
        {
            #region Process Results

            // Check if any services must be stopped and started
            bool hasRestart = false;
            bool hasForceRestart = false;
            bool hasNotfyRestart = false;
            bool hasStop = false;
            bool hasForceStop = false;
            bool hasNotfyStop = false;
            bool hasStart = false;
            bool hasNotfyStart = false;

            results.ForEach((result) =>
            {
                hasRestart |= ((result == SEPRuleAction.Restart) || (result == SEPRuleAction.RestartNotify));
                hasForceRestart |= ((result == SEPRuleAction.ForceRestart) || (result == SEPRuleAction.ForceRestartNotify));
                // NotifyRestart counts as a restart notification, so NotifyRestart together with
                // Restart gives RestartNotify.
                hasNotfyRestart |= ((result == SEPRuleAction.NotifyRestart) || (result == SEPRuleAction.RestartNotify) || (result == SEPRuleAction.ForceRestartNotify));

                hasStop |= ((result == SEPRuleAction.Stop) || (result == SEPRuleAction.StopNotify));
                hasForceStop |= ((result == SEPRuleAction.ForceStop) || (result == SEPRuleAction.ForceStopNotify));
                hasNotfyStop |= ((result == SEPRuleAction.NotifyStop) || (result == SEPRuleAction.StopNotify) || (result == SEPRuleAction.ForceStopNotify));

                hasStart |= ((result == SEPRuleAction.Start) || (result == SEPRuleAction.StartNotify));
                hasNotfyStart |= ((result == SEPRuleAction.NotifyStart) || (result == SEPRuleAction.StartNotify));
            });

            // If force restart and notify is specified - return it
            if (hasForceRestart && hasNotfyRestart)
                return SEPRuleAction.ForceRestartNotify;

            // If force restart is specified - return it
            if (hasForceRestart)
                return SEPRuleAction.ForceRestart;

            // If restart and notify is specified - return it
            if (hasRestart && hasNotfyRestart)
                return SEPRuleAction.RestartNotify;

            // If restart is specified - return it
            if (hasRestart)
                return SEPRuleAction.Restart;

            // If force stop and notify is specified - return it
            if (hasForceStop && hasNotfyStop)
                return SEPRuleAction.ForceStopNotify;

            // If force stop is specified - return it
            if (hasForceStop)
                return SEPRuleAction.ForceStop;

            // If stop and notify is specified - return it
            if (hasStop && hasNotfyStop)
                return SEPRuleAction.StopNotify;

            // If stop is specified - return it
            if (hasStop)
                return SEPRuleAction.Stop;

            // If start and notify is specified - return it
            if (hasStart && hasNotfyStart)
                return SEPRuleAction.StartNotify;

            // If start is specified - return it
            if (hasStart)
                return SEPRuleAction.Start;

            // If notify (service) is specified - return it
            if (hasNotfyRestart)
                return SEPRuleAction.NotifyRestart;

            // If notify (process) is specified - return it
            if (hasNotfyStop)
                return SEPRuleAction.NotifyStop;

            // If notify (process) is specified - return it
            if (hasNotfyStart)
                return SEPRuleAction.NotifyStart;

            #endregion

            // return default action
            return SEPRuleAction.Ignore;
        }

        #endregion
    }
}
