/*
 * Builds a graph of decision rules from a configuration, runs every rule against a source object
 * and reduces the actions the rules produce to a single action. The main protected constructor
 * sets the log, the auto-compile filter and the threading mode, then LoadConfiguration turns
 * configured rules into DecisionRule objects through CreateRules, CreateRule and CreateValidators;
 * mixed AND/OR conditions are grouped into OR containers along the way. Validate hands each rule
 * to ThreadPoolInvoker, collects actions per RuleTypes group in a dictionary guarded by a lock,
 * then chooses an auto-compile filter match, a single distinct action, or the majority from
 * CompileResults. Virtual hooks let a subclass skip rules, handle extenders, veto rule outcomes
 * and rewrite the final result. The cancel token is replaced on each Validate run, so Cancel only
 * affects the run in progress.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Logging;
using PrileRex.Core.Threading;
namespace PrileRex.Core.DecisionEngine
{
    /// <summary>
    /// TConditionType and TActionType are value types, so action results can be collected, compared
    /// with Contains and Distinct, and used as dictionary keys by value.
    /// </summary>
    public class DecisionGraph<TSourceType, TConditionType, TActionType> where TConditionType : struct where TActionType : struct
    {
        /// <summary>
        /// Backing field for ApplicationLog; the property creates an instance on first read, so
        /// code that reads the property never gets null from it.
        /// </summary>
        private ApplicationLog applicationLog;
        /// <summary>
        /// Stays null until Validate runs with at least one rule, which is why Cancel uses a
        /// null-conditional call; each such run replaces it with a fresh token.
        /// </summary>
        private SimpleCancelToken cancelToken;
        /// <summary>
        /// Seeded in the main constructor from ThreadModelAttribute.IsMultiThreaded for
        /// TSourceType; it also decides the last argument given to ThreadPoolInvoker.Invoke in
        /// Validate.
        /// </summary>
        private bool useThreadPoolFlag;

        #region -- Constructors --

        /// <summary>
        /// Loads nothing, so Enabled stays false and Validate returns DefaultAction, which is the
        /// default value of TActionType, until a subclass loads a configuration.
        /// </summary>
        public DecisionGraph()
        {
        }

        /// <summary>
        /// With two nulls this call binds to the overload taking a log and a filter, so the
        /// configuration is loaded.
        /// </summary>
        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration)
              : this(configuration, null, null)
        {
        }

        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, bool loadConfig)
              : this(configuration, null, null, loadConfig)
        {
        }

        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, ApplicationLog log)
            : this(configuration, log, null, true)
        {
        }

        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, ApplicationLog log, bool loadConfig)
            : this(configuration, log, null, loadConfig)
        {
        }

        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, TActionType[] autoCompileFilter)
            : this(configuration, null, autoCompileFilter, true)
        {
        }

        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, ApplicationLog log, TActionType[] autoCompileFilter)
            : this(configuration, log, autoCompileFilter, true)
        {
        }

        /// <summary>
        /// Does nothing when configuration is null, leaving the log to be created lazily and the
        /// threading flag false. A null log is replaced with a new ApplicationLog by the property
        /// setter, so the Enabled assignment that follows always has an instance to work on. The
        /// threading flag is set before LoadConfiguration so that every rule created from the
        /// configuration inherits it.
        /// </summary>
        protected DecisionGraph(Configuration<TConditionType, TActionType> configuration, ApplicationLog log, TActionType[] autoCompileFilter, bool loadConfig)
        {
            if (configuration != null)
            {
                this.ApplicationLog = log;
                this.ApplicationLog.Enabled = configuration.EnableRuleLogging;
                // A null filter keeps the empty array default, so the filter check in Validate
                // finds no entries.
                if (autoCompileFilter != null)
                    this.AutoCompileFilter = autoCompileFilter;

                this.useThreadPoolFlag = ThreadModelAttribute.IsMultiThreaded<TSourceType>();
                if(loadConfig)
                    this.LoadConfiguration(configuration);
            }
        }
        #endregion

        #region -- Delegates --

        /// <summary>
        /// Raised once per rule before it is evaluated, possibly on a pool thread; exceptions
        /// thrown by handlers are swallowed in Validate.
        /// </summary>
        public event Action<DecisionRule<TSourceType, TActionType>> RuleProcessingStarted;
        /// <summary>
        /// Raised from NotifyRuleProcessingComplete, so a subclass that overrides that method
        /// decides whether handlers see the event.
        /// </summary>
        public event Action<RuleCompletionEventArgs<TSourceType, TActionType>> RuleProcessingComplete;
        /// <summary>
        /// Raised on the thread that called Validate, after the cancelled run has been logged.
        /// </summary>
        public event Action RuleProcessingCancelled;
        #endregion

        #region -- Public Methods --

        /// <summary>
        /// Enable/disable graph validation
        /// </summary>
        public bool Enabled { get; protected set; }

        /// <summary>
        /// Represents the minimum action that should be taken.
        /// </summary>
        public TActionType DefaultAction { get; protected set; }

        /// <summary>
        /// Represents the exception action.
        /// Allows the graph to have an exception flag handle differently from other user rule(s).
        /// </summary>
        /// <remarks>
        /// Due to the generic design of this object this function uses the DefaultAction as its source.
        /// Parent class should spec this out.
        /// </remarks>
        public virtual TActionType ExceptionAction
        {
            // Each rule's RuleExecutionContext receives this value, so with no override a rule
            // that throws yields the same action as no match at all.
            get { return DefaultAction; }
        }

        /// <summary>
        /// Gives priority actions: when any collected action appears in this array, that action
        /// wins over the counting logic in Validate, and earlier array entries win over later ones
        /// within the same result group.
        /// </summary>
        public TActionType[] AutoCompileFilter { get; protected set; } = new TActionType[] { };

        /// <summary>
        /// Replaced wholesale by LoadConfiguration; AddRule appends to the current list.
        /// </summary>
        public List<DecisionRule<TSourceType, TActionType>> Rules { get; private set; } = new List<DecisionRule<TSourceType, TActionType>>();

        /// <summary>
        /// Holds each distinct condition type used by the loaded rules; filled by CreateRules and
        /// widened by AddRule.
        /// </summary>
        public List<TConditionType> ActiveConditions { get; private set; } = new List<TConditionType>();

        /// <summary>
        /// Holds each distinct action of the loaded rules; a disabled configuration leaves this
        /// list untouched.
        /// </summary>
        public List<TActionType> ActiveActions { get; private set; } = new List<TActionType>();

        /// <summary>
        /// indicates that the rules should use the thread pool during validation.
        /// </summary>
        public bool UseThreadPool
        {
            get
            {
                return this.useThreadPoolFlag;
            }
            set
            {
               // Only a real change is pushed to the existing rules; rules created later read the
               // current value in CreateRule.
               if (value != this.useThreadPoolFlag)
                {
                    this.useThreadPoolFlag = value;
                    this.Rules.ForEach(rule => { rule.UseThreadPool = value; });
                }
            }
        }

        /// <summary>
        /// Indicates if the graph runs in passive mode
        /// </summary>
        public bool PassiveMode { get; protected set; }

        /// <summary>
        /// Gets or sets the logging object for this instance and renders the evaluation logging
        /// </summary>
        public ApplicationLog ApplicationLog
        {
            get { return this.applicationLog ?? (this.applicationLog = new ApplicationLog()); }
            protected internal set
            {
                // A null assignment installs a fresh log instead, keeping the getter and the
                // constructor's Enabled assignment free of null checks.
                if (value != null)
                    this.applicationLog = value;
                else
                    this.applicationLog = new ApplicationLog();
            }
        }

        public void Cancel()
        {
            // Only sets the token's flag; Validate checks it before each rule starts and once more
            // after all rules return.
            this.cancelToken?.Cancel();
        }


        /// <summary>
        /// Queries the rules to determine how to handle a specific object.
        /// </summary>
        public TActionType Validate(TSourceType source)
        {
            // Both locals start at DefaultAction; result keeps that value unless some rule outcome
            // selects another action.
            var defaultAction = this.DefaultAction;
            var result = defaultAction;
            // A disabled graph returns DefaultAction directly and does not call
            // NotifyGraphProcessingComplete.
            if (this.Enabled == false)
            {
                this.ApplicationLog.Write(string.Format("{0} disabled - using default action: {1}", this.ApplicationLog?.Category?.Category ?? "Graph", PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result).ToUpper()), "Validate");
            }
            else
            {
                // Reported to NotifyGraphProcessingComplete; it is set only when collected rule
                // results chose the returned action.
                var validated = false;
                if (this.Rules.Count > 0)
                {
                    // Both groups are added up front so indexing by rule.RuleType and the later
                    // count checks need no key lookups.
                    var results = new Dictionary<RuleTypes, List<TActionType>>();
                    results.Add(RuleTypes.System, new List<TActionType>());
                    results.Add(RuleTypes.User, new List<TActionType>());

                    this.ApplicationLog.Write(string.Format("Starting graph validation for {0} rules", this.Rules.Count), "Validate");
                    // A new token per run means a Cancel from an earlier run does not carry over.
                    this.cancelToken = new SimpleCancelToken();
                    //results are grouped by the rule type
                    ThreadPoolInvoker.Invoke(this.Rules, (rule) =>
                    {
                        // Once cancelled, rules that have not started are skipped; the context
                        // also carries the token, so the rule itself may see it.
                        if (!this.cancelToken.Cancelled)
                        {
                            // A failing start handler must not stop the rule from being evaluated.
                            try { this.RuleProcessingStarted?.Invoke(rule); } catch { }
                            //RuleExecutionContext is used to track the evaluation of the rule's validators
                            var e = new RuleExecutionContext<TActionType>(this.ApplicationLog, rule.Action, this.ExceptionAction, this.cancelToken);
                            // Stays NotMatched unless the rule validates; the base
                            // QueryExtenderValidate declines, so with no override a match stays
                            // Matched.
                            var eventToFire = RuleCompletionEvent.NotMatched;
                            try
                            {
                                if (rule.Validate(source, e))
                                {
                                    eventToFire = RuleCompletionEvent.Matched;
                                    //check for the existence of an extender
                                    this.ApplicationLog.Write("starting extender validation", "Validate");
                                    bool extenderResult = false;
                                    if (QueryExtenderValidate(rule, source, e, out extenderResult))
                                    {
                                        // A subclass that handled the extender reports its outcome
                                        // through extenderResult, which picks between the two
                                        // extender events.
                                        eventToFire = extenderResult ? RuleCompletionEvent.MatchedExtender : RuleCompletionEvent.NotMatchedExtender;
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                // The exception is kept on the context instead of escaping, so the
                                // remaining rules still run and this rule takes the error path
                                // below.
                                e.Exceptions.Add(ex);
                                this.ApplicationLog.Write("Rule validation result: Exception=" + ex.Message, "Validate");
                            }
                            // The error path is taken whenever the context holds exceptions,
                            // whether they were added by the catch above or recorded on the
                            // context in some other way.
                            if (eventToFire == RuleCompletionEvent.Error || e.HasExceptions)
                            {
                                // Returning false from the override drops this rule's outcome from
                                // the results entirely.
                                if (this.NotifyRuleProcessingComplete(RuleCompletionEvent.Error, rule, source, e))
                                {
                                    // The lambda may run on several threads at once, so every
                                    // write to the shared results dictionary is made under this
                                    // lock.
                                    lock (results) results[rule.RuleType].Add(e.ExceptionResult);
                                    this.ApplicationLog.Write("Rule validation result: action=" + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(this.ExceptionAction), "Validate");
                                }
                            }
                            else if (this.NotifyRuleProcessingComplete(eventToFire, rule, source, e))
                            {
                                // A rule that did not match still contributes when its context
                                // holds a result; a NotMatchedExtender outcome contributes only in
                                // that case.
                                if (eventToFire == RuleCompletionEvent.Matched || eventToFire == RuleCompletionEvent.MatchedExtender || e.HasResult)
                                {
                                    lock (results) results[rule.RuleType].Add(e.Result);
                                    this.ApplicationLog.Write("Rule validation result: action=" + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(e.Result), "Validate");
                                }
                            }
                        }
                    }, this.UseThreadPool ? 0 : 1);
                    // A cancel that lands at any point during the run discards all collected
                    // results, and the default action is returned.
                    if (!this.cancelToken.Cancelled)
                    {
                        if (results[RuleTypes.System].Count > 0 || results[RuleTypes.User].Count > 0)
                        {
                            //force the correct order to be returned.
                            var autoCompileMatch = false;
                            // Example: with a filter of {A, B} and a group holding [C, B], A is
                            // absent and B is present, so B is returned and the counting step
                            // below is skipped. Groups are visited in the dictionary's enumeration
                            // order and the first group with any filter match decides.
                            if (this.AutoCompileFilter != null && this.AutoCompileFilter.Length > 0)
                            {
                                foreach (var i in results.Keys)
                                {
                                    foreach (var act in this.AutoCompileFilter)
                                    {
                                        if (results[i].Contains(act))
                                        {
                                            result = act;
                                            validated = true;
                                            autoCompileMatch = true;
                                            this.ApplicationLog.Write(string.Format("Validation result: {0} rule => {1}", i, PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result)), "Validate");
                                            break;
                                        }
                                    }
                                    if (autoCompileMatch)
                                        break;
                                }
                            }

                            // The first group that has any results decides the outcome; an empty
                            // group is passed over because its distinct count is zero.
                            if (!autoCompileMatch)
                            {
                                foreach (var i in results)
                                {
                                    // Example: [X, X, X] has one distinct action, so X is returned
                                    // as is; [X, Y, X] has two, so CompileResults picks the most
                                    // frequent.
                                    var validatedResultsCount = i.Value.Distinct().Count();
                                    if (validatedResultsCount == 1)
                                    {
                                        result = i.Value[0];
                                        validated = true;
                                        this.ApplicationLog.Write(string.Format("Validation result: {0} rule => {1}", i.Key, PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result)), "Validate");
                                        break;
                                    }
                                    else if (validatedResultsCount > 1)
                                    {
                                        this.ApplicationLog.Write("Compiling all validation results", "Validate");
                                        result = this.CompileResults(i.Value, i.Key, defaultAction);
                                        validated = true;
                                        this.ApplicationLog.Write(string.Format("Validation result: {0} rule => {1}", i.Key, PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result)), "Validate");
                                        break;
                                    }
                                }
                            }
                        }
                        else
                            this.ApplicationLog.Write("No rules matched - using default action: " + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result).ToUpper(), "Validate");
                    }
                    else
                    {
                        // The cancelled path still goes on to NotifyGraphProcessingComplete, with
                        // validated left false.
                        this.ApplicationLog.Write("Rule processing was cancelled - returning default action: " + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result).ToUpper(), "Validate");
                        this.RuleProcessingCancelled?.Invoke();
                    }
                }
                else
                {
                    this.ApplicationLog.Write("No rules defined - using default action: " + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(result).ToUpper(), "Validate");
                }
                // Runs for every enabled graph, whether rules matched, none matched, none were
                // defined or the run was cancelled, and its return value replaces the result.
                result = this.NotifyGraphProcessingComplete(source, result, validated);
            }
            return result;
        }

        /// <summary>
        /// Compiles the rule results based on the max validated actions.
        /// </summary>
        protected virtual TActionType CompileResults(List<TActionType> results, RuleTypes resultsType, TActionType defaultAction)
        {
            //begin compiling results
            var validationResults = new Dictionary<TActionType, int>();
            // Counts how often each action occurs; for example [A, B, A] gives A:2 and B:1.
            foreach (var j in results)
            {
                if (validationResults.ContainsKey(j))
                    validationResults[j]++;
                else
                    validationResults.Add(j, 1);
            }
            // defaultAction is returned only when results is empty, because any entry has a count
            // of at least 1.
            var result = defaultAction;
            var resultCount = 0;
            foreach (var i in validationResults)
            {
                // Strictly greater means a tie keeps the action met first while enumerating the
                // counts; with A:1 and B:1, whichever comes first stays the result.
                if (i.Value > resultCount)
                {
                    result = i.Key;
                    resultCount = i.Value;
                }
            }
            return result;
        }

        #endregion

        #region -- Function Overrides --

        /// <summary>
        /// The base version loads every non-null rule; CreateRules calls it only for enabled
        /// configured rules, and AddRule does not call it.
        /// </summary>
        protected virtual bool QueryRuleLoad(Rule<TConditionType, TActionType> rule)
        {
            return (rule != null);
        }

        /// <summary>
        /// This function allows the parent class to take over the Rule Extender pattern - ie.: the parent class processes the extender
        /// as oppossed to allowing us to process it - maintains the responsibility of the rule invoker.
        /// </summary>
        protected virtual bool QueryExtenderValidate(DecisionRule<TSourceType, TActionType> rule, TSourceType source, RuleExecutionContext<TActionType> context, out bool extenderResult)
        {
            // The base version declines, so Validate keeps the plain Matched event and the
            // extender is left to the rule.
            extenderResult = false;
            return false;
        }

        /// <summary>
        /// The base version does nothing. The callback builds a DecisionRule from a nested Rule
        /// with the same rule type and shared condition list, and returns null for a disabled
        /// nested rule or one without usable conditions.
        /// </summary>
        protected virtual void LoadExtender(
            Rule<TConditionType, TActionType> sourceRule, 
            DecisionRule<TSourceType, TActionType> targetRule, 
            Func<Rule<TConditionType, TActionType>, DecisionRule<TSourceType, TActionType>> createCallback)
        {
        }

        /// <summary>
        /// Called when a specific rule has finsihed processing
        /// </summary>
        protected virtual bool NotifyRuleProcessingComplete(RuleCompletionEvent result, DecisionRule<TSourceType, TActionType> rule, TSourceType source, RuleExecutionContext<TActionType> context)
        {
            // The base version always returns true, so every outcome is recorded in Validate's
            // results.
            var completionEventArgs = new RuleCompletionEventArgs<TSourceType, TActionType>(rule, result, context);
            RuleProcessingComplete?.Invoke(completionEventArgs);
            return true;
        }

        /// <summary>
        /// Pass-through hook; a subclass can rewrite the final action using the source and whether
        /// the rules decided it.
        /// </summary>
        protected virtual TActionType NotifyGraphProcessingComplete(TSourceType source, TActionType result, bool validated)
        {
            return result;
        }
        #endregion

        #region Rule Graph Load

        /// <summary>
        /// Loads the graph from a configuration
        /// </summary>
        /// <param name="configuration"></param>
        protected virtual void LoadConfiguration(Configuration<TConditionType, TActionType> configuration)
        {
            // A null configuration leaves the current state unchanged.
            if (configuration != null)
            {
                this.ApplicationLog.Write("Loading graph from configuration -> Graph is " + (configuration.Enabled ? "Enabled" : "Disabled"), "LoadConfiguration");
                //get the configuration
                this.Enabled = configuration.Enabled;
                this.PassiveMode = configuration.PassiveMode;
                this.DefaultAction = configuration.DefaultAction;
                // A disabled configuration clears Rules and ActiveConditions but leaves
                // ActiveActions as it was.
                if (configuration.Enabled)
                {
                    this.ApplicationLog.Write("Default Action is " + PrileRex.Core.ComponentModel.EditorDescriptionAttributeExtender.GetDescription(configuration.DefaultAction).ToUpper(), "LoadConfiguration");
                    List<TConditionType> conditionTypes;
                    List<TActionType> actionTypes;
                    // CreateRules fills both out lists, which then replace the active lists, so
                    // anything added earlier through AddRule is discarded.
                    this.Rules = this.CreateRules(configuration, this.ApplicationLog, out conditionTypes, out actionTypes);
                    this.ActiveConditions = conditionTypes;
                    this.ActiveActions = actionTypes;
                }
                else
                {
                    this.Rules = new List<DecisionRule<TSourceType, TActionType>>();
                    this.ActiveConditions = new List<TConditionType>();
                }
            }
        }

        /// <summary>
        /// Adds a rule to the graph at runtime
        /// </summary>
        /// <param name="rule"></param>
        protected virtual void AddRule(RuleTypes ruleTypes, Rule<TConditionType, TActionType> rule)
        {
            // Collects only this rule's condition types, which are then merged into
            // ActiveConditions.
            var conditionTypes = new List<TConditionType>();
            try
            {
                // The caller's rule type is used here, which is how System rules can enter the
                // graph; configured rules are always User rules. Neither rule.Enabled nor
                // QueryRuleLoad is checked on this path.
                var newRule = this.CreateRule(ruleTypes, rule, this.ApplicationLog, conditionTypes);
                if (newRule != null)
                {
                    this.Rules.Add(newRule);
                    //only add the condition type
                    this.ActiveConditions = this.ActiveConditions.Union<TConditionType>(conditionTypes.AsEnumerable<TConditionType>()).Distinct<TConditionType>().ToList<TConditionType>();
                    if (!this.ActiveActions.Contains(newRule.Action))
                        this.ActiveActions.Add(newRule.Action);
                }
            }
            catch (Exception ex)
            {
                // The exception is logged rather than thrown, so a rule that fails to build is
                // simply absent from the graph.
                this.ApplicationLog.Write("Exception manually adding rule '" + rule.Name + "' -> " + ex.GetType().Name, ex, "AddRule");
            }
        }

        /// <summary>
        /// Each configured rule is built inside its own try block, so one failing rule is logged
        /// and skipped while the rest still load.
        /// </summary>
        private List<DecisionRule<TSourceType, TActionType>> CreateRules(Configuration<TConditionType, TActionType> configuration, ApplicationLog log, out List<TConditionType> conditionTypes, out List<TActionType> actionTypes)
        {
            var rules = new List<DecisionRule<TSourceType, TActionType>>();
            var conditionTypesUsed = new List<TConditionType>();
            var actionTypesUsed = new List<TActionType>();
            log.Write(string.Format("Creating graph for {0} rules", configuration.Rules.Count), "CreateRules");
            configuration.Rules.ForEach((rule) =>
            {
                log.Write("Creating rule -> " + rule.Name, "CreateRules");
                try
                {
                    if (rule.Enabled)
                    {
                        if (QueryRuleLoad(rule))
                        {
                            // Every configured rule becomes a User rule, and the shared
                            // conditionTypesUsed list collects condition types across all rules.
                            var newRule = this.CreateRule(RuleTypes.User, rule, log, conditionTypesUsed);
                            if (newRule != null)
                            {
                                rules.Add(newRule);
                                // Duplicates are allowed here and removed after the loop.
                                actionTypesUsed.Add(newRule.Action);
                            }
                            else
                            {
                                // A null from CreateRule means no enabled condition produced a
                                // validator, which is logged the same way as a disabled rule.
                                log.Write("Rule is DISABLED", "CreateRules");
                            }
                        }
                        else
                            log.Write("Rule is not applicable", "CreateRules");
                    }
                    else
                        log.Write("Rule is DISABLED", "CreateRules");
                }
                catch (Exception ex)
                {
                    log.Write("Exception creating '" + rule.Name + "' (rule will be DISABLED) -> " + ex.GetType().Name, ex, "CreateRules");
                }
            });
            // Distinct gives each condition type and action once; CreateValidators already avoids
            // duplicate condition types, so only actions really need it.
            conditionTypes = conditionTypesUsed.Distinct().ToList();
            actionTypes = actionTypesUsed.Distinct().ToList();
            return rules;
        }

        /// <summary>
        /// Returns null when the rule has no usable validators; otherwise the rule starts with AND
        /// between its validators and an extender if the configured rule has one. Exceptions are
        /// passed on to the caller.
        /// </summary>
        private DecisionRule<TSourceType, TActionType> CreateRule(RuleTypes ruleTypes, Rule<TConditionType, TActionType> rule, ApplicationLog log, List<TConditionType> conditionTypes)
        {
            try
            {
                // Condition types are added to conditionTypes only for conditions whose validator
                // was built.
                var validators = CreateValidators(rule.Conditions, log, conditionTypes);
                if (validators.Count > 0)
                {
                    DecisionRule<TSourceType, TActionType> dR = new DecisionRule<TSourceType, TActionType>()
                    {
                        Name = rule.Name,
                        RuleType = ruleTypes,
                        UseThreadPool = this.UseThreadPool,
                        Relationship = ConditionRelationship.And,
                        Action = rule.Action,
                        CustomData = rule.CustomData,
                        IgnoreEmptyExtender = rule.IgnoreEmptyExtender
                    };
                    if (validators.Count == 1)
                    {
                        dR.Validators.Add(validators[0].Value);
                    }
                    else if (validators.Count > 1)
                    {
                        // Each relationship links a condition to the one before it, so the first
                        // condition's relationship is skipped when counting.
                        var andCount = validators.Skip(1).Where(item => item.Key == ConditionRelationship.And).Count();
                        var orCount = validators.Skip(1).Where(item => item.Key == ConditionRelationship.Or).Count();
                        //checks for non mixed, i.e.: all AND's; all OR's
                        if (andCount == 0 || orCount == 0)
                        {
                            validators.ForEach((validator) =>
                            {
                                dR.Validators.Add(validator.Value);
                            });
                            // Here the count is at least 2, so Math.Min yields index 1 and the
                            // rule takes the second condition's relationship; for [A, B(Or),
                            // C(Or)] it becomes Or.
                            dR.Relationship = validators[Math.Min(validators.Count, 1)].Key;
                        }
                        else
                        {
                            // Mixed AND/OR: a run of conditions joined by OR is wrapped in an OR
                            // container, and the rule ANDs its parts. Example: [A, B(Or), C(And),
                            // D(Or)]: at A the next is Or, so container 1 opens with A; B joins it
                            // and, since C is And, the container closes. At C the next is Or, so
                            // container 2 opens with C and D joins it, giving (A OR B) AND (C OR
                            // D).
                            DecisionValidatorContainer<TSourceType, TActionType> validatorContainer = null;
                            for (int i = 0; i < validators.Count; i++)
                            {
                                var nextIndex = i + 1;
                                // FindNextIndex returns the first match at or after nextIndex, so
                                // comparing the result with nextIndex tests whether the very next
                                // validator has that relationship.
                                var and = FindNextIndex(ConditionRelationship.And, nextIndex, validators);
                                var or = FindNextIndex(ConditionRelationship.Or, nextIndex, validators);
                                if (or == nextIndex && validatorContainer == null)
                                {
                                    validatorContainer = new DecisionValidatorContainer<TSourceType, TActionType>()
                                    {
                                        UseThreadPool = dR.UseThreadPool,
                                        Relationship = ConditionRelationship.Or
                                    };
                                    dR.Validators.Add(validatorContainer);
                                }

                                if (validatorContainer != null)
                                {
                                    validatorContainer.Validators.Add(validators[i].Value);
                                }
                                else
                                    dR.Validators.Add(validators[i].Value);


                                // Closing here means the next validator goes straight onto the
                                // rule, unless it opens a new OR container itself.
                                if (and == nextIndex)
                                    validatorContainer = null;
                            }
                        }
                    }
                    // The nested rules are built through the callback, which uses the
                    // applicationLog field rather than the log argument.
                    if (rule.IsExtenderAvailable())
                    {
                        dR.Extender = new RuleExtender<object>();
                        this.LoadExtender(rule, dR, (newRule) =>
                        {
                            //recurse here via function call pointer
                            return (newRule.Enabled) ? this.CreateRule(ruleTypes, newRule, this.applicationLog, conditionTypes) : null; ;
                        });
                    }

                    return dR;
                }
                // A rule without validators is not created; callers log it as disabled.
                return null;
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Only enabled conditions are used; a condition whose validator cannot be built is logged
        /// and left out, and the rule loads with the remaining ones.
        /// </summary>
        private List<KeyValuePair<ConditionRelationship, DecisionValidator<TSourceType, TActionType>>> CreateValidators(List<Condition<TConditionType>> conditions, ApplicationLog log, List<TConditionType> conditionTypes)
        {
            var validators = new List<KeyValuePair<ConditionRelationship, DecisionValidator<TSourceType, TActionType>>>();
            conditions.Where(item => item.Enabled).ToList().ForEach((condition) =>
            {
                try
                {
                    // The accessor factory is chosen by the condition type and builds the operator
                    // from the condition's operator and data; each validator is paired with its
                    // relationship to the previous condition.
                    var validator = new KeyValuePair<ConditionRelationship, DecisionValidator<TSourceType, TActionType>>(condition.Relationship,
                        PropertyAccessorFactory<TSourceType, TConditionType, TActionType>.Get(condition.Type, log).CreateOperator(condition.Operator, condition.Data, log));
                    validators.Add(validator);
                    if (!conditionTypes.Contains(condition.Type))
                        conditionTypes.Add(condition.Type);
                }
                catch (Exception ex)
                {
                    log.Write("Validation condition NOT loaded due to exception", ex, LoggingSeverity.Exception, "CreateValidators");
                }
            });
            return validators;
        }

        /// <summary>
        /// Scans from startIndex to the end and returns the index of the first validator with the
        /// given relationship, or -1 when there is none.
        /// </summary>
        private int FindNextIndex(ConditionRelationship relationship, int startIndex, List<KeyValuePair<ConditionRelationship, DecisionValidator<TSourceType, TActionType>>> validators)
        {
            for (int i = startIndex; i < validators.Count; i++)
            {
                if (validators[i].Key == relationship)
                    return i;
            }
            return -1;
        }
        #endregion
    }
}
