using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.Logging
{
    /// <summary>
    /// Logging severity level.
    /// </summary>
    public enum LoggingSeverity : int
    {
        /// <summary>None specified. Will be defaulted to information</summary>
        None = 0,

        /// <summary>Information only exceptions</summary>
        Notification = 1,

        /// <summary>Fatal error type exception. EG Total service/application comprimise.</summary>
        FatalError = 2,

        /// <summary>Error type exceptions. EG OLEDB Errors/SMTP Errors</summary>
        Error = 3,

        /// <summary>Warning type of exceptions. EG. HTTP 404 Errors</summary>
        Warning = 4,

        /// <summary>General information exceptions.</summary>
        Information = 5,

        /// <summary>Debugging detail, below Information.</summary>
        Debug = 6,

        /// <summary>Verbose detail, below Debug.</summary>
        Verbose = 7,

        /// <summary>The most detailed level; as a threshold it lets every line through.</summary>
        Debug3 = 8,

        /// <summary>Another name for FatalError.</summary>
        Critical = FatalError,

        /// <summary>Another name for Error, used for caught exceptions.</summary>
        Exception = Error,

        /// <summary>Another name for Warning.</summary>
        Warn = Warning,

        /// <summary>Another name for Warning.</summary>
        TSWarn = Warning,

        /// <summary>Another name for Information.</summary>
        Info = Information,

        /// <summary>Another name for Notification: a line worth seeing whatever the threshold.</summary>
        Interesting = Notification,
    }

    /// <summary>
    /// ILogger logging interface.
    /// </summary>
    public interface ILogger
    {
        /// <summary>
        /// Set the stack offset used for stack tracing.
        /// </summary>
        ///
        /// <value>
        /// The stack offset.
        /// </value>
        Int32 StackOffset { get; set; }

        /// <summary>
        /// Is stack tracing enabled?
        /// </summary>
        ///
        /// <value>
        /// true if stack trace, false if not.
        /// </value>
        Boolean StackTracing { get; set; }

        /// <summary>
        /// Set the severity filter used for callbacks. EG. Output a specific severity to the console.
        /// </summary>
        ///
        /// <value>
        /// The logging severity.
        /// </value>
        LoggingSeverity LoggingSeverity { get; set; }

        /// <summary>
        /// Get the product name. EG. The Application or Service name.
        /// </summary>
        ///
        /// <value>
        /// The name of the product.
        /// </value>
        String ProductName { get; set; }

        /// <summary>
        /// Enable logging. If not configured a file name will be: %TEMP%\ApplicationName.log.
        /// </summary>
        void EnableTracing();

        /// <summary>
        /// Disable logging. This will disable all logging enabled by the <see cref="EnableTracing" />.
        /// </summary>
        void DisableTracing();

        /// <summary>
        /// Enumerates the handled/unhandled exceptions displayed in the Tracing output window.
        /// </summary>
        void EnableConsoleTracing();

        /// <summary>
        /// Disable listening for the tracing output window to output in the Tracing output window.
        /// </summary>
        void DisableConsoleTracing();

        /// <summary>
        /// Enable tracing to a file.
        /// </summary>
        ///
        /// <param name="fileName"> Filename of the file. </param>
        /// <param name="append"> True to append. </param>
        ///
        /// <returns>
        /// true if it succeeds, false if it fails.
        /// </returns>
        Boolean EnableFileTracing(String fileName, Boolean append);

        /// <summary>
        /// Disable tracing to a file.
        /// </summary>
        ///
        /// <returns>
        /// true if it succeeds, false if it fails.
        /// </returns>
        Boolean DisableFileTracing();

        /// <summary>
        /// Enable callback function.
        /// </summary>
        ///
        /// <param name="logCallback"> The callback. </param>
        void EnableCallback(Logger.LogCallback logCallback);

        /// <summary>
        /// Disable callback function.
        /// </summary>
        void DisableCallback();

        /// <summary>
        /// Enable a logging category.
        /// </summary>
        ///
        /// <param name="category"> Logging category. </param>
        void EnableCategory(String category);

        /// <summary>
        /// Enable a logging category.
        /// </summary>
        ///
        /// <param name="category"> Logging category. </param>
        void EnableCategory(LoggingCategory category);

        /// <summary>
        /// Disable a logging category.
        /// </summary>
        ///
        /// <param name="category"> Logging category. </param>
        void DisableCategory(String category);

        /// <summary>
        /// Disable a logging category.
        /// </summary>
        ///
        /// <param name="category"> Logging category. </param>
        void DisableCategory(LoggingCategory category);

        /// <summary>
        /// Write a message to the log. The message will have a severity of <see cref="LoggingSeverity.Information" />.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        void Log(String message, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write a message to the log. The message will have a severity of <see cref="LoggingSeverity.Information" />.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        /// <param name="category"> Logging category. The category is used for filtering. </param>
        void Log(String message, LoggingCategory category, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write a message to the log.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        /// <param name="severity"> Severity of message. </param>
        void Log(String message, LoggingSeverity severity, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write a message to the log.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        /// <param name="severity"> Severity of message. </param>
        /// <param name="category"> Logging category. The category is used for filtering. </param>
        void Log(String message, LoggingSeverity severity, LoggingCategory category, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write an exception to the trace log.
        /// </summary>
        ///
        /// <param name="Ex"> Exception to log. </param>
        /// <param name="severity"> Severity of message. </param>
        void LogException(Exception Ex, LoggingSeverity severity, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write an exception to the trace log.
        /// </summary>
        ///
        /// <param name="Ex"> Exception to log. </param>
        /// <param name="severity"> Severity of message. </param>
        /// <param name="category"> Logging category. The category is used for filtering. </param>
        void LogException(Exception Ex, LoggingSeverity severity, LoggingCategory category, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write an exception to the trace log.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        /// <param name="Ex"> Exception to log. </param>
        /// <param name="severity"> Severity of message. </param>
        void LogException(String message, Exception Ex, LoggingSeverity severity, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);

        /// <summary>
        /// Write an exception to the trace log.
        /// </summary>
        ///
        /// <param name="message"> Text message to log. </param>
        /// <param name="Ex"> Exception to log. </param>
        /// <param name="severity"> Severity of message. </param>
        /// <param name="category"> Logging category. The category is used for filtering. </param>
        void LogException(String message, Exception Ex, LoggingSeverity severity, LoggingCategory category, [System.Runtime.CompilerServices.CallerMemberName]String callerMemberName = null);
    }
}
