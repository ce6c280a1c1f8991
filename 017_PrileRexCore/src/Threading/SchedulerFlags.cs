/*
 * DynamicInterval also sets the MoveSchedule bit, so a HasFlag(MoveSchedule) test is true for it
 * too.
 */
using System;

namespace PrileRex.Core.Threading
{
    [Flags]
    public enum SchedulerFlags
    {
        Execute       = 0,
        SkipInterval  = (1 << 0),
        MoveSchedule  = (1 << 1),
        DynamicInterval = ((1 << 1) | (1 << 2))
    }
}
