using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Threading;

namespace PrileRex.Core.Threading
{
    /// <summary>
    /// Provides methods for the execution of asynchronous actions using the managed ThreadPool implementation.
    /// </summary>
    public static class ThreadPoolInvoker
    {
        /// <summary>
        /// The pool size is fixed once per process, so later changes to the processor count are not
        /// seen; the floor of 2 means even a single-core machine gets two workers.
        /// </summary>
        static ThreadPoolInvoker()
        {
            // For example, 8 logical processors give 8 workers, while 1 processor still gives 2,
            // so the multi-threaded path remains reachable.
            ThreadPoolSize = Math.Max(2, Environment.ProcessorCount);
        }

        /// <summary>
        /// Gets a value that represents the maximum thread pool size.
        /// </summary>
        public static int ThreadPoolSize { get; }

        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">The action to perform on every item within 'source'.</param>
        public static void Invoke<TUnknownItemType>(IEnumerable<TUnknownItemType> source,
            Action<TUnknownItemType> callback)
        {
            // Passing 0 means no caller limit, so the thread count is capped only by
            // ThreadPoolSize and the item count.
            Invoke(source, callback, 0);
        }

        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">The action to perform on every item within 'source'.</param>
        /// <param name="maxThreads">The upper bounds of threads to limit the invocation to.</param>
        public static void Invoke<TUnknownItemType>(IEnumerable<TUnknownItemType> source,
            Action<TUnknownItemType> callback, int maxThreads)
        {
            // Immediately convert to array to prevent rapid state changes from altering the loop result.
            var sourceContents = source.ToArray();
            // ToArray never returns null, so the null check only guards the count; a null source
            // throws before reaching it.
            var itemCount = sourceContents?.Length ?? 0;

            // If the list is empty, no need to start an asynchronous operation.
            if (itemCount > 0)
            {
                // Assign trackable event handles to the callback process instance.
                InitialiseProcess(itemCount, maxThreads, out var threadCount, out var invokeHandles,
                    out var completionHandle);

                // Avoid asynchronous logic unless...
                if (threadCount <= 1)
                {
                    // Process synchronously.
                    foreach (var item in sourceContents)
                        callback(item);

                    // End of process.
                    return;
                }
                else
                {
                    // Define the state of the listen loop.
                    var exitFlag = false;
                    // The worker increments this counter with Interlocked, but the completion test
                    // afterwards reads it without a barrier; two workers may both see the final
                    // count and both set the completion handle, which is harmless.
                    var completedCount = 0;
                    // Holds the first exception thrown by a worker callback.
                    ExceptionDispatchInfo failure = null;

                    // Initialise local variables
                    var listenLoopCount = 0;

                    // Define the action to perform the callback, with a thread return signal.
                    var cb = new Action<ManualResetEvent, TUnknownItemType>((proxyEvent, proxyItem) =>
                    {
                        // Invoke the callback method with the argument.
                        try
                        {
                            callback(proxyItem);
                        }
                        catch (Exception ex)
                        {
                            Interlocked.CompareExchange(ref failure, ExceptionDispatchInfo.Capture(ex), null);
                        }

                        // Notify the process of an iteration was completed.
                        Interlocked.Increment(ref completedCount);

                        // End of process.
                        if (completedCount >= itemCount || exitFlag)
                        {
                            // End of process.
                            exitFlag = true;

                            // Release pending loop.
                            proxyEvent.Set();

                            // Notify process of completion.
                            completionHandle.Set();
                        }
                        else
                        {
                            // Release for next iteration.
                            proxyEvent.Set();
                        }
                    });

                    // Perform a localised collection iteration.
                    while (listenLoopCount < itemCount && !exitFlag)
                    {
                        // Wait for a worker thread to become available.
                        var threadIndex = WaitHandle.WaitAny(invokeHandles);

                        // Continue if process is still running.
                        if (!exitFlag)
                        {
                            // Declare the thread block.
                            invokeHandles[threadIndex].Reset();

                            // Invoke the callback operation asynchronously.
                            cb.BeginInvoke(invokeHandles[threadIndex], sourceContents[listenLoopCount], null, null);

                            // Increment the listen loop count.
                            Interlocked.Increment(ref listenLoopCount);
                        }
                    }

                    // Wait for process to complete.
                    CompleteProcess(invokeHandles, completionHandle);

                    // Surface the first worker exception, if any.
                    failure?.Throw();
                }
            }
        }


        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">
        /// The callback method to perform on every item within 'source'.
        /// Note, the entire operation will complete upon the first false response from 'callback'.
        /// </param>
        public static void Invoke<TUnknownItemType>(IEnumerable<TUnknownItemType> source,
            Func<TUnknownItemType, bool> callback)
        {
            // Passing 0 means no caller limit; the first false returned from callback still stops
            // new items from being dispatched.
            Invoke(source, callback, 0);
        }

        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">
        /// The callback method to perform on every item within 'source'.
        /// Note, the entire operation will complete upon the first false response from 'callback'.
        /// </param>
        /// <param name="maxThreads">The upper bounds of threads to limit the invocation to.</param>
        public static void Invoke<TUnknownItemType>(IEnumerable<TUnknownItemType> source,
            Func<TUnknownItemType, bool> callback, int maxThreads)
        {
            // Immediately convert to array to prevent rapid state changes from altering the loop result.
            var sourceContents = source.ToArray();
            // Same snapshot as the Action overloads: items are read once, so later changes to
            // source are not seen.
            var itemCount = sourceContents?.Length ?? 0;

            // If the list is empty, no need to start an asynchronous operation.
            if (itemCount > 0)
            {
                // Assign trackable event handles to the callback process instance.
                InitialiseProcess(itemCount, maxThreads, out var threadCount, out var invokeHandles,
                    out var completionHandle);

                // Avoid asynchronous logic unless...
                if (threadCount <= 1)
                {
                    // Process synchronously.
                    foreach (var item in sourceContents)
                    {
                        // if the callback operation returns false, immediately exit the loop.
                        if (!callback(item))
                            break;
                    }

                    // End of process.
                    return;
                }
                else
                {
                    // Define the state of the listen loop.
                    var exitFlag = false;
                    // This overload also finishes when exitFlag is set by a false result, so
                    // completionHandle can be set before every dispatched item has returned; items
                    // already started keep running after the method returns.
                    var completedCount = 0;
                    // Holds the first exception thrown by a worker callback.
                    ExceptionDispatchInfo failure = null;

                    // Initialise local variables
                    var listenLoopCount = 0;

                    // Define the action to perform the callback, with a thread return signal.
                    var cb = new Action<ManualResetEvent, TUnknownItemType>((proxyEvent, proxyItem) =>
                    {
                        // Invoke the callback method with the argument.
                        try
                        {
                            if (!callback(proxyItem))
                                exitFlag = true;
                        }
                        catch (Exception ex)
                        {
                            Interlocked.CompareExchange(ref failure, ExceptionDispatchInfo.Capture(ex), null);
                        }

                        // Notify the process of an iteration was completed.
                        Interlocked.Increment(ref completedCount);

                        // End of process.
                        if (completedCount >= itemCount || exitFlag)
                        {
                            // End of process.
                            exitFlag = true;

                            // Release pending loop.
                            proxyEvent.Set();

                            // Notify process of completion.
                            completionHandle.Set();
                        }
                        else
                        {
                            // Release for next iteration.
                            proxyEvent.Set();
                        }
                    });

                    // Perform a localised collection iteration.
                    while (listenLoopCount < itemCount && !exitFlag)
                    {
                        // Wait for a worker thread to become available.
                        var threadIndex = WaitHandle.WaitAny(invokeHandles);

                        // Continue if process is still running.
                        if (!exitFlag)
                        {
                            // Declare the thread block.
                            invokeHandles[threadIndex].Reset();

                            // Invoke the callback operation asynchronously.
                            cb.BeginInvoke(invokeHandles[threadIndex], sourceContents[listenLoopCount], null, null);

                            // Increment the listen loop count.
                            Interlocked.Increment(ref listenLoopCount);
                        }
                    }

                    // Wait for process to complete.
                    CompleteProcess(invokeHandles, completionHandle);

                    // Surface the first worker exception, if any.
                    failure?.Throw();
                }
            }
        }


        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <typeparam name="TUnknownArgumentType">An unrestricted value for the callback argument's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">The action to perform on every item within 'source'.</param>
        /// <param name="argument">An argument passed to 'action' upon evaluation of every item within 'source'.</param>
        public static void Invoke<TUnknownItemType, TUnknownArgumentType>(IEnumerable<TUnknownItemType> source
            , Action<TUnknownItemType, TUnknownArgumentType> callback, TUnknownArgumentType argument)
        {
            // Forwards with no thread limit; the same argument instance is passed to every
            // callback, possibly on several threads at once.
            Invoke(source, callback, argument, 0);
        }

        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <typeparam name="TUnknownArgumentType">An unrestricted value for the callback argument's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">The action to perform on every item within 'source'.</param>
        /// <param name="argument">An argument passed to 'action' upon evaluation of every item within 'source'.</param>
        /// <param name="maxThreads">The upper bounds of threads to limit the invocation to.</param>
        public static void Invoke<TUnknownItemType, TUnknownArgumentType>(IEnumerable<TUnknownItemType> source
            , Action<TUnknownItemType, TUnknownArgumentType> callback, TUnknownArgumentType argument, int maxThreads)
        {
            // Immediately convert to array to prevent rapid state changes from altering the loop result.
            var sourceContents = source.ToArray();
            // The snapshot keeps the dispatch index and item count consistent while workers run.
            var itemCount = sourceContents?.Length ?? 0;

            // If the list is empty, no need to start an asynchronous operation.
            if (itemCount > 0)
            {
                // Assign trackable event handles to the callback process instance.
                InitialiseProcess(itemCount, maxThreads, out var threadCount, out var invokeHandles,
                    out var completionHandle);

                // Avoid asynchronous logic unless...
                if (threadCount <= 1)
                {
                    // Process synchronously.
                    foreach (var item in sourceContents)
                        callback(item, argument);

                    // End of process.
                    return;
                }
                else
                {
                    // Define the state of the listen loop.
                    var exitFlag = false;
                    // Unlike the other overloads, completion here is tested only against
                    // itemCount, so CompleteProcess waits until every dispatched item has
                    // returned.
                    var completedCount = 0;
                    // Holds the first exception thrown by a worker callback.
                    ExceptionDispatchInfo failure = null;

                    // Initialise local variables
                    var listenLoopCount = 0;

                    // Define the action to perform the callback, with a thread return signal.
                    var cb = new Action<ManualResetEvent, TUnknownItemType, TUnknownArgumentType>
                    ((proxyEvent, proxyItem, proxyArgument) =>
                    {
                        // Invoke the callback method with the argument.
                        try
                        {
                            callback(proxyItem, proxyArgument);
                        }
                        catch (Exception ex)
                        {
                            Interlocked.CompareExchange(ref failure, ExceptionDispatchInfo.Capture(ex), null);
                        }

                        // Notify the process of an iteration was completed.
                        Interlocked.Increment(ref completedCount);

                        // End of process.
                        if (completedCount >= itemCount)
                        {
                            // End of process.
                            exitFlag = true;

                            // Release pending loop.
                            proxyEvent.Set();

                            // Notify process of completion.
                            completionHandle.Set();
                        }
                        else
                        {
                            // Release for next iteration.
                            proxyEvent.Set();
                        }
                    });

                    // Perform a localised collection iteration.
                    while (listenLoopCount < itemCount && !exitFlag)
                    {
                        // Wait for a worker thread to become available.
                        var threadIndex = WaitHandle.WaitAny(invokeHandles);

                        // Continue if process is still running.
                        if (!exitFlag)
                        {
                            // Declare the thread block.
                            invokeHandles[threadIndex].Reset();

                            // Invoke the callback operation asynchronously.
                            cb.BeginInvoke(invokeHandles[threadIndex], sourceContents[listenLoopCount], argument, null, null);

                            // Increment the listen loop count.
                            Interlocked.Increment(ref listenLoopCount);
                        }
                    }

                    // Wait for process to complete.
                    CompleteProcess(invokeHandles, completionHandle);

                    // Surface the first worker exception, if any.
                    failure?.Throw();
                }
            }
        }


        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <typeparam name="TUnknownArgumentType">An unrestricted value for the callback argument's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">
        /// The callback method to perform on every item within 'source'.
        /// Note, the entire operation will complete upon the first false response from 'callback'.
        /// </param>
        /// <param name="argument">An argument passed to 'callback' upon evaluation of every item within 'source'.</param>
        public static void Invoke<TUnknownItemType, TUnknownArgumentType>(IEnumerable<TUnknownItemType> source
            , Func<TUnknownItemType, TUnknownArgumentType, bool> callback, TUnknownArgumentType argument)
        {
            // Forwards with no thread limit; a false result from any item stops further dispatch.
            Invoke(source, callback, argument, 0);
        }

        /// <summary>
        /// Iterates the items within 'source' and performs the 'callback' on each asynchronously, using
        /// the managed ThreadPool.
        /// </summary>
        /// <typeparam name="TUnknownItemType">An unrestricted value for the collection item's datatype.</typeparam>
        /// <typeparam name="TUnknownArgumentType">An unrestricted value for the callback argument's datatype.</typeparam>
        /// <param name="source">The source collection to iterate.</param>
        /// <param name="callback">
        /// The callback method to perform on every item within 'source'.
        /// Note, the entire operation will complete upon the first false response from 'callback'.
        /// </param>
        /// <param name="argument">An argument passed to 'callback' upon evaluation of every item within 'source'.</param>
        /// <param name="maxThreads">The upper bounds of threads to limit the invocation to.</param>
        public static void Invoke<TUnknownItemType, TUnknownArgumentType>(IEnumerable<TUnknownItemType> source
            , Func<TUnknownItemType, TUnknownArgumentType, bool> callback, TUnknownArgumentType argument, int maxThreads)
        {
            // Immediately convert to array to prevent rapid state changes from altering the loop result.
            var sourceContents = source.ToArray();
            // The snapshot keeps the dispatch index and item count consistent while workers run.
            var itemCount = sourceContents?.Length ?? 0;

            // If the list is empty, no need to start an asynchronous operation.
            if (itemCount > 0)
            {
                // Assign trackable event handles to the callback process instance.
                InitialiseProcess(itemCount, maxThreads, out var threadCount, out var invokeHandles,
                    out var completionHandle);

                // Avoid asynchronous logic unless...
                if (threadCount <= 1)
                {
                    // Process synchronously.
                    foreach (var item in sourceContents)
                    {
                        // If the callback operation returns false, immediately exit the loop.
                        if (!callback(item, argument))
                            break;
                    }

                    // End of process.
                    return;
                }
                else
                {
                    // Define the state of the listen loop.
                    var exitFlag = false;
                    // Completion is signalled either when all items finish or on the first false
                    // result, whichever comes first.
                    var completedCount = 0;
                    // Holds the first exception thrown by a worker callback.
                    ExceptionDispatchInfo failure = null;

                    // Initialise local variables
                    var listenLoopCount = 0;

                    // Define the action to perform the callback, with a thread return signal.
                    var cb = new Action<ManualResetEvent, TUnknownItemType, TUnknownArgumentType>
                    ((proxyEvent, proxyItem, proxyArgument) =>
                    {
                        // Invoke the callback method with the argument.
                        try
                        {
                            if (!callback(proxyItem, proxyArgument))
                                exitFlag = true;
                        }
                        catch (Exception ex)
                        {
                            Interlocked.CompareExchange(ref failure, ExceptionDispatchInfo.Capture(ex), null);
                        }

                        // Notify the process of an iteration was completed.
                        Interlocked.Increment(ref completedCount);

                        // End of process.
                        if (completedCount >= itemCount || exitFlag)
                        {
                            // End of process.
                            exitFlag = true;

                            // Release pending loop.
                            proxyEvent.Set();

                            // Notify process of completion.
                            completionHandle.Set();
                        }
                        else
                        {
                            // Release for next iteration.
                            proxyEvent.Set();
                        }
                    });

                    // Perform a localised collection iteration.
                    while (listenLoopCount < itemCount && !exitFlag)
                    {
                        // Wait for a worker thread to become available.
                        var threadIndex = WaitHandle.WaitAny(invokeHandles);

                        // Continue if process is still running.
                        if (!exitFlag)
                        {
                            // Declare the thread block.
                            invokeHandles[threadIndex].Reset();

                            // Invoke the callback operation asynchronously.
                            cb.BeginInvoke(invokeHandles[threadIndex], sourceContents[listenLoopCount], argument, null, null);

                            // Increment the listen loop count.
                            Interlocked.Increment(ref listenLoopCount);
                        }
                    }

                    // Wait for process to complete.
                    CompleteProcess(invokeHandles, completionHandle);

                    // Surface the first worker exception, if any.
                    failure?.Throw();
                }
            }
        }

        /// <summary>
        /// Produces one signalled handle per worker slot, so WaitAny returns at once for each idle
        /// slot. Handles are created only when threadCount is above 1; otherwise they stay null and
        /// the caller runs synchronously.
        /// </summary>
        private static void InitialiseProcess(int itemCount, int maxThreads, out int threadCount
            , out ManualResetEvent[] invokeHandles, out ManualResetEventSlim completionHandle)
        {
            // A negative maxThreads is treated the same as 0, meaning no limit.
            var asyncThreadCount = Math.Max(0, maxThreads);
            // For example, with ThreadPoolSize 8: maxThreads 0 gives 8, maxThreads 3 gives 3, and
            // maxThreads 20 gives 8.
            var pendingThreadCount = asyncThreadCount > 0 ? Math.Min(ThreadPoolSize, asyncThreadCount) : ThreadPoolSize;

            // Define source collection and thread count for operation.
            threadCount = Math.Min(itemCount, pendingThreadCount);

            // Set default out values
            invokeHandles = null;
            // The null outputs are only read on the synchronous path, which never touches them.
            completionHandle = null;

            // Only utilise completion handles for iterations on multiple threads.
            if (threadCount > 1)
            {
                // Assign a tracking signal for every thread instance.
                invokeHandles = new ManualResetEvent[threadCount];
                // The completion handle starts unsignalled, so CompleteProcess blocks until a
                // worker observes the end condition.
                completionHandle = new ManualResetEventSlim(false);

                // Assign trackable handles.
                for (var loop = 0; loop < threadCount; loop++)
                    invokeHandles[loop] = new ManualResetEvent(true);
            }
        }

        /// <summary>
        /// This must only be called on the multi-threaded path; with null handles it would throw.
        /// Handles are disposed after the wait, but a worker that finished early on a false result
        /// may still call Set on its own handle.
        /// </summary>
        private static void CompleteProcess(ManualResetEvent[] invokeHandles, ManualResetEventSlim completionHandle)
        {
            // Wait for any existing asynchronous operation to complete.
            completionHandle.Wait();

            // Dispose of thread handles;
            for (int loop = 0; loop < invokeHandles.Length; loop++)
                invokeHandles[loop].Dispose();

            // Dispose of completion handle.
            completionHandle.Dispose();
        }
    }
}
