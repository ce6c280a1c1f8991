/*
 * Combines child validators into one result. Each child runs through ThreadPoolInvoker, its result
 * goes into a list guarded by a lock, and the group passes when all or any of them matched,
 * according to Relationship. An exception from a child is recorded in the context and counts as a
 * non-match. Containers can nest, forming a tree that shares one context and one UseThreadPool
 * setting pushed downward.
 */
namespace PrileRex.Core.DecisionEngine
{
    using DecisionEngine.Configuration;
    using Logging;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Threading;

    public class DecisionValidatorContainer<TSourceType, TActionType> : DecisionValidator<TSourceType, TActionType>
        where TActionType : struct
    {
        private bool useThreadPoolFlag = false;

        public List<DecisionValidator<TSourceType, TActionType>> Validators { get; set; } = new List<DecisionValidator<TSourceType, TActionType>>();
        public ConditionRelationship Relationship { get; set; }
        public bool UseThreadPool
        {
            get { return this.useThreadPoolFlag; }
            set
            {
                // Propagates only on a change and only to the children present now; validators
                // added later keep their own setting.
                if (value != this.useThreadPoolFlag)
                {
                    this.useThreadPoolFlag = value;
                    this.Validators.ForEach((DecisionValidator<TSourceType, TActionType> validator) =>
                    {
                        if (validator is DecisionValidatorContainer<TSourceType, TActionType> container)
                        {
                            container.UseThreadPool = value;
                        }
                    });
                }
            }
        }

        public override bool Validate(TSourceType source, RuleExecutionContext<TActionType> context)
        {
            bool useResult = false;

            context.Logging.Write($"Starting group validation: Comparing {this.Validators.Count} validators", nameof(Validate));

            // An empty group or an already cancelled context yields false, even when Relationship
            // is All.
            if ((this.Validators.Count > 0) && !context.Cancelled)
            {
                List<bool> results = new List<bool> { };

                ThreadPoolInvoker.Invoke(this.Validators, (DecisionValidator<TSourceType, TActionType> validator) =>
                {
                    // A child skipped after cancellation adds no result, so an All group can no
                    // longer reach the full count and fails.
                    if (!context.Cancelled)
                    {
                        try
                        {
                            bool validatorResult = validator.Validate(source, context);
                            // The results list is shared by children that may run on pool threads,
                            // so every append is locked.
                            lock (results)
                            {
                                results.Add(validatorResult);
                            }
                        }
                        catch (Exception ex)
                        {
                            // The exception is kept in the context and the child counts as not
                            // matched, so one failure does not stop its siblings.
                            context.AddException(ex);
                            lock (results)
                            {
                                results.Add(false);
                            }
                            context.Logging.Write(@"Validation exception", ex, nameof(Validate));
                        }
                    }
                }, this.UseThreadPool ? 0 : 1);

                int count = results.Count((bool value) => value);

                context.Logging.Write($"Matched {count} {this.Relationship.ToString().ToUpper()} validators", nameof(Validate));

                // Example: with 3 validators and 2 matches, All gives false and any other
                // Relationship gives true; only All is tested explicitly.
                useResult = this.Relationship == ConditionRelationship.All
                     ? count == this.Validators.Count
                     : count > 0;

                context.Logging.Write($"Group validation result = {useResult}", nameof(Validate));
            }

            return useResult;
        }
    }
}
