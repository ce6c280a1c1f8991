/*
 * Hands an admin action from the thread that receives it to a waiting handler: the caller sets
 * ActionType, Signal sets EventStart and blocks until EventComplete is set, then Result and
 * TimedOut are read.
 */
using System.Threading;
using PrileRex.Management.Interface;

namespace ThinKiosk.Init
{
    internal class RequestAction
    {
        public AutoResetEvent EventStart { get; set; } = new AutoResetEvent(false);
        public AutoResetEvent EventComplete { get; set; } = new AutoResetEvent(false);
        public void Signal()
        {
            EventComplete.Reset();
            EventStart.Set();
            EventComplete.WaitOne();
        }
        public AdminAction ActionType { get; set; }
        public bool Result { get; set; }
        public bool TimedOut { get; set; }
        public object Data { get; set; }
    }
}
