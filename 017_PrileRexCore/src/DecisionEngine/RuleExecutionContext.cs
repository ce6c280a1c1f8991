/*
 * Per-evaluation state that validators share: the log, cancellation, a result action with a flag
 * that tells whether it ever changed, and lists of values and exceptions created on first use. One
 * lock guards creating and appending to both lists, as validators may run on pool threads. The
 * constructor is internal, so the engine's assembly creates every context.
 */
namespace PrileRex.Core.DecisionEngine
{
    using Logging;
    using System;
    using System.Collections.Generic;

    public sealed class RuleExecutionContext<TActionType> where TActionType : struct
    {
        private List<object> valuesList;
        private List<Exception> exceptionsList;
        private TActionType resultValue;
        private SimpleCancelToken cancelToken;
        /// <summary>
        /// One lock for both lists, shared by the lazy getters and the Add methods.
        /// </summary>
        private object syncLockObject = new object();

        /// <summary>
        /// result is the starting action; HasResult stays false until Result is set to a different
        /// value.
        /// </summary>
        internal RuleExecutionContext(ApplicationLog applicationLog, TActionType result, TActionType exceptionResult, SimpleCancelToken token)
        {
            this.Logging = applicationLog;
            this.resultValue = result;
            this.cancelToken = token;
            this.ExceptionResult = exceptionResult;
        }

        public ApplicationLog Logging { get; }
        /// <summary>
        /// A context without a token is never cancelled.
        /// </summary>
        public bool Cancelled => this.cancelToken?.Cancelled ?? false;
        public bool HasResult { get; private set; } = false;
        /// <summary>
        /// Unlike Values, this check does not create the list.
        /// </summary>
        public bool HasValues => this.valuesList == null ? false : this.valuesList.Count > 0;
        public bool HasExceptions => this.exceptionsList == null ? false : this.exceptionsList.Count > 0;
        public TActionType ExceptionResult { get; set; }
        public TActionType Result
        {
            get
            {
                return this.resultValue;
            }
            set
            {
                // Assigning the current value leaves HasResult false; once true it stays true,
                // even if Result is later set back.
                if (!this.resultValue.Equals(value))
                {
                    this.resultValue = value;
                    this.HasResult = true;
                }
            }
        }
        public List<object> Values
        {
            get
            {
                // The lock covers only creating the list; reads and writes through the returned
                // list are not locked, while AddValue appends under the lock.
                lock (this.syncLockObject)
                {
                    if (this.valuesList == null)
                    {
                        this.valuesList = new List<object>();
                    }
                    return this.valuesList;
                }
            }
        }
        public List<Exception> Exceptions
        {
            get
            {
                lock (this.syncLockObject)
                {
                    if (this.exceptionsList == null)
                    {
                        this.exceptionsList = new List<Exception>();
                    }
                    return this.exceptionsList;
                }
            }
        }

        public void AddValue(object value)
        {
            lock (this.syncLockObject)
            {
                if (this.valuesList == null)
                {
                    this.valuesList = new List<object>();
                }

                this.valuesList.Add(value);
            }
        }

        public void AddException(Exception exception)
        {
            lock (this.syncLockObject)
            {
                if (this.exceptionsList == null)
                {
                    this.exceptionsList = new List<Exception>();
                }

                this.exceptionsList.Add(exception);
            }
        }
    }
}
