using System;

namespace PrileRex.Core.Logging
{
    /// <summary>
    /// Rule-graph logging: writes through <see cref="Logger.CLogger"/> under an optional category
    /// (for example "PES" or "SEP"), and only while <see cref="Enabled"/> is set. A decision graph
    /// sets Enabled from its configuration's EnableRuleLogging.
    /// </summary>
    public class ApplicationLog
    {
        /// <summary>A log with no category: its lines are never filtered by category.</summary>
        public ApplicationLog()
        {
        }

        /// <summary>A log whose lines carry the given category; a blank name gives no category.</summary>
        public ApplicationLog(string category)
        {
            if (!string.IsNullOrWhiteSpace(category))
            {
                Category = new LoggingCategory(category);
            }
        }

        /// <summary>Whether lines are written at all. On by default.</summary>
        public bool Enabled { get; set; } = true;

        /// <summary>The category written with each line, or null.</summary>
        public LoggingCategory Category { get; }

        /// <summary>The logger written to; <see cref="Logger.CLogger"/> unless replaced.</summary>
        public ILogger Logger { get; set; }

        private ILogger Target => Logger ?? PrileRex.Core.Logging.Logger.CLogger;

        /// <summary>Writes an information line.</summary>
        public void Write(string message, string method)
        {
            Write(message, LoggingSeverity.Information, method);
        }

        /// <summary>Writes a line of the given severity.</summary>
        public void Write(string message, LoggingSeverity severity, string method)
        {
            if (!Enabled)
            {
                return;
            }

            Target?.Log(message ?? string.Empty, severity, Category, method);
        }

        /// <summary>Writes a line with an exception, as an error.</summary>
        public void Write(string message, Exception ex, string method)
        {
            Write(message, ex, LoggingSeverity.Error, method);
        }

        /// <summary>Writes a line with an exception at the given severity.</summary>
        public void Write(string message, Exception ex, LoggingSeverity severity, string method)
        {
            if (!Enabled)
            {
                return;
            }

            if (ex == null)
            {
                Write(message, severity, method);
                return;
            }

            Target?.LogException(message ?? string.Empty, ex, severity, Category, method);
        }
    }
}
