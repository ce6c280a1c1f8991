/*
 * Base contract for anything that decides a source against a shared execution context.
 */
namespace PrileRex.Core.DecisionEngine
{
    public abstract class DecisionValidator<TSourceType, TActionType>
        where TActionType : struct
    {
        public abstract bool Validate(TSourceType source, RuleExecutionContext<TActionType> context);
    }
}
