/*
 * Records the native and managed identity of the thread that constructs it, with a cancellation
 * source that Cancel trips; Dispose clears both and makes the token read as
 * CancellationToken.None.
 */
using System;
using System.Threading;

using PrileRex.Core.Internal;

namespace PrileRex.Core.Threading
{
    public sealed class ThreadContext : IDisposable
    {
        private CancellationTokenSource cancellationToken = new CancellationTokenSource();

        /// <summary>
        /// Both values come from the calling thread, so construct this on the thread it describes.
        /// </summary>
        public ThreadContext()
        {
            ThreadId = NativeMethods.GetCurrentThreadId();
            Thread = Thread.CurrentThread;
        }

        ~ThreadContext()
        {
            Dispose();
        }

        public void Dispose()
        {
            cancellationToken?.Dispose();

            cancellationToken = null;
            ThreadId = 0;
            Thread = null;
        }

        public uint ThreadId { get; private set; }

        public Thread Thread { get; private set; }

        public CancellationToken CancellationToken => cancellationToken?.Token ?? CancellationToken.None;

        public void Cancel()
        {            
            // Does nothing once disposed, since the source is then null.
            cancellationToken?.Cancel();
        }
    }
}
