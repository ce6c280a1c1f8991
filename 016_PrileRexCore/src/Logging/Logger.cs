/*
 * Formats log messages as comma-separated lines and sends them to up to four outputs: Trace, the
 * console, a CSV file and one caller-supplied callback. Every Log and LogException overload goes
 * through InternalLog, which drops messages of a disabled category, and then TraceIt, which builds
 * the line only when some output is on. A message is written when its severity value is not
 * greater than the LoggingSeverity threshold. While that threshold is above None and at most
 * Warning, messages above it are held in a 50-line backlog that is written just before the next
 * message of Warning or lower. Closing the file, backlog access and file writes share one lock.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading;

namespace PrileRex.Core.Logging
{
    public class Logger : ILogger
    {
        /// <summary>
        /// Cap on held-back lines; when the cap is reached, the oldest lines are dropped first.
        /// </summary>
        private const int BacklogQueueSize = 50;

        /// <summary>
        /// Shared instance for callers that do not create a logger of their own.
        /// </summary>
        public static ILogger CLogger = new Logger();
        /// <summary>
        /// Read once for the whole type and stamped on every line as P:&lt;id&gt;.
        /// </summary>
        private static int _pid = Process.GetCurrentProcess().Id;

        private string _productName = "PrileRex";

        private bool _tracingEnabled;
        private bool _fileTracingEnabled;
        private bool _consoleTracingEnabled;
        private bool _stackTraceEnabled;
        /// <summary>
        /// Threshold behind the LoggingSeverity property. The constructor sets it to Error, and a
        /// message is written only when its severity value is not greater than this.
        /// </summary>
        private LoggingSeverity _tracingSeverity;
        /// <summary>
        /// Severity used by the Log overloads that take none. It is set to Information in the
        /// constructor and changed nowhere else in this class.
        /// </summary>
        private LoggingSeverity _defaultLogSeverity;
        // Each backlogged line keeps what the callback is handed for it.
        private Queue<(string Line, DateTime Time, int Tid, LoggingSeverity Severity, string Category, string Method, string Message)> _backlogQueue = new Queue<(string, DateTime, int, LoggingSeverity, string, string, string)>();

        /// <summary>
        /// Extra stack frames to skip when the method name is taken from the stack. It is only used
        /// when StackTracing is on and no caller name was supplied.
        /// </summary>
        private int _stackOffset;
        private StreamWriter _sw;
        private FileStream _fs;
        /// <summary>
        /// Taken around closing the file, every backlog access and every file write, so a write and
        /// a close never overlap.
        /// </summary>
        private object _fsLock;

        public Logger()
        {
            _tracingSeverity = LoggingSeverity.Error;
            _defaultLogSeverity = LoggingSeverity.Information;
            _stackOffset = 0;
            _fsLock = new object();
        }

        // Set the stack offset Dynamically.  Will Override default setting (Compile time)
        public int StackOffset
        {
            get { return _stackOffset; }
            set { _stackOffset = value; }
        }

        public LoggingSeverity LoggingSeverity
        {
            get { return _tracingSeverity; }
            set { _tracingSeverity = value; }
        }

        public bool StackTracing
        {
            get { return _stackTraceEnabled; }
            set { _stackTraceEnabled = value; }
        }

        /// <summary>
        /// Written into each line and passed to the callback. Lines already in the backlog keep the
        /// old name in their text, while their callback receives the current name.
        /// </summary>
        public string ProductName { get => _productName; set => _productName = value; }

        public void EnableTracing()
        {
            _tracingEnabled = true;
        }

        public void DisableTracing()
        {
            _tracingEnabled = false;
        }

        public void EnableConsoleTracing()
        {
            _consoleTracingEnabled = true;
        }

        public void DisableConsoleTracing()
        {
            _consoleTracingEnabled = false;
        }

        /// <summary>
        /// Receives the parts of each written line separately. The category and method are
        /// unpadded, and the message is the escaped text, possibly quoted or space-prefixed.
        /// </summary>
        public delegate void LogCallback(DateTime dtLogTime, int pid, int tid, string productName, LoggingSeverity severity, string category, string methodName, string message);
        private LogCallback _logCallback;

        public void EnableCallback(LogCallback logCallback)
        {
            // Replaces any earlier callback, because only one is held.
            _logCallback = logCallback;
        }

        public void DisableCallback()
        {
            _logCallback = null;
        }

        public bool EnableFileTracing(string fileName, bool append)
        {
            try
            {
                // A call while a file is already open keeps the current file and ignores fileName
                // and append.
                if (_fileTracingEnabled)
                {
                    return true;
                }

                // Open File for Writing, Append is True, Create New otherwise
                FileMode m = append ? FileMode.Append : FileMode.Create;
                // FileShare.Read lets other readers open the log while this logger writes to it.
                _fs = new FileStream(fileName, m, FileAccess.Write, FileShare.Read, 4096);
                _sw = new StreamWriter(_fs);
                _sw.AutoFlush = true;  // Always Flush streamWriter

                // Write csv Header Line
                _sw.WriteLine(
                    "Date/Time ," +
                    "Pid ," +
                    "Tid ," +
                    "Product ," +
                    "Severity".PadRight(15) + " ," +
                    "Category".PadRight(15) + " ," +
                    "Method".PadRight(23) + " ," +
                    "Message"
                    );

                // Set only after the header is written, so a failed open leaves file tracing off.
                _fileTracingEnabled = true;
                return true;
            }
            catch (Exception Ex)
            {
                // The failure goes through this same logger, reaching whichever other outputs are
                // enabled.
                LogException(Ex, LoggingSeverity.Error);
                return false;
            }
        }

        public bool DisableFileTracing()
        {
            try
            {
                // Calling this while file tracing is already off counts as success.
                if (!_fileTracingEnabled)
                {
                    return true;
                }

                // Taken so that no line is mid-write while the writer and stream are closed.
                lock (_fsLock)
                {
                    // Close File
                    _sw.Close();
                    _sw.Dispose();
                    _sw = null;
                    _fs.Close();
                    _fs.Dispose();
                    _fs = null;

                    _fileTracingEnabled = false;
                }

                return true;
            }
            catch (Exception Ex)
            {
                LogException(Ex, LoggingSeverity.Error);
                return false;
            }
        }

        public void EnableCategory(string category)
        {
            // Categories live in the shared static manager, so enabling one here affects every
            // Logger instance.
            LoggingCategoryManager.EnableCategory(category);
        }

        public void EnableCategory(LoggingCategory category)
        {
            LoggingCategoryManager.EnableCategory(category);
        }

        public void DisableCategory(string category)
        {
            LoggingCategoryManager.DisableCategory(category);
        }

        public void DisableCategory(LoggingCategory category)
        {
            LoggingCategoryManager.DisableCategory(category);
        }

        /// <summary>
        /// [CallerMemberName] supplies the calling member's name, so the stack-frame lookup in
        /// TraceIt runs only when a caller passes null explicitly.
        /// </summary>
        public void Log(string message, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message, _defaultLogSeverity, null, callerMemberName);
        }

        public void Log(string message, LoggingCategory category, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message, _defaultLogSeverity, category, callerMemberName);
        }

        public void Log(string message, LoggingSeverity severity, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message, severity, null, callerMemberName);
        }

        public void Log(string message, LoggingSeverity severity, LoggingCategory category, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message, severity, category, callerMemberName);
        }

        public void LogException(Exception Ex, LoggingSeverity severity, [CallerMemberName] string callerMemberName = null)
        {
            // Ex.ToString includes the type, message and stack trace. That text usually spans
            // several lines, so TraceIt wraps it in quotes.
            InternalLog("Exception: " + Ex.ToString(), severity, null, callerMemberName);
        }

        public void LogException(Exception Ex, LoggingSeverity severity, LoggingCategory category, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog("Exception: " + Ex.ToString(), severity, category, callerMemberName);
        }

        public void LogException(string message, Exception Ex, LoggingSeverity severity, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message + ": " + Ex.ToString(), severity, null, callerMemberName);
        }

        public void LogException(string message, Exception Ex, LoggingSeverity severity, LoggingCategory category, [CallerMemberName] string callerMemberName = null)
        {
            InternalLog(message + ": " + Ex.ToString(), severity, category, callerMemberName);
        }

        // LoggingSeverity has second names for some values (Info, Warn, Critical...), and
        // Enum.ToString may pick either name of a value; a line always shows the first-declared one.
        private static readonly Dictionary<LoggingSeverity, string> SeverityNames = BuildSeverityNames();

        /// <summary>
        /// Keeps the first field name seen for each value and skips later names that share it.
        /// </summary>
        private static Dictionary<LoggingSeverity, string> BuildSeverityNames()
        {
            var names = new Dictionary<LoggingSeverity, string>();
            foreach (FieldInfo field in typeof(LoggingSeverity).GetFields(BindingFlags.Public | BindingFlags.Static))
            {
                var value = (LoggingSeverity)field.GetValue(null);
                if (!names.ContainsKey(value))
                {
                    names.Add(value, field.Name);
                }
            }

            return names;
        }

        private static string SeverityName(LoggingSeverity severity)
        {
            // Falls back to Enum.ToString for a value with no named field, such as an integer cast
            // to LoggingSeverity.
            return SeverityNames.TryGetValue(severity, out string name) ? name : severity.ToString();
        }

        private void InternalLog(string message, LoggingSeverity severity, LoggingCategory category, string callerMemberName)
        {
            // A null or blank category is always enabled, so uncategorized messages pass this
            // check.
            if (LoggingCategoryManager.IsEnabled(category))
            {
                // A null category becomes an empty string so the padding in TraceIt still works.
                string categoryString = category == null ? string.Empty : category.Category;
                TraceIt(severity, message, categoryString, callerMemberName);
            }
        }

        private void TraceIt(LoggingSeverity severity, string message, string category, string callerMemberName)
        {
            try
            {
                // Performance improvement, DO NOT EVEN build the TraceIt message if it it not necessary
                if (_tracingEnabled || _fileTracingEnabled || _consoleTracingEnabled || _logCallback != null)
                {
                    // UTC time formatted as year/month/day hour:minute:second:millisecond, with a
                    // colon before the milliseconds.
                    DateTime dtTimestamp = DateTime.UtcNow;
                    string sDTimestamp = $"{dtTimestamp:yyyy/MM/dd HH:mm:ss:fff}";
                    string sThreadId = $"T:{Thread.CurrentThread.ManagedThreadId}";
                    string sPid = $"P:{_pid}";
                    string sMethod = "(Unknown)";
                    string logMessage;

                    if (callerMemberName != null)
                    {
                        // A supplied caller name wins; the stack is inspected only when it is null
                        // and StackTracing is on.
                        sMethod = callerMemberName;
                    }
                    else
                    {
                        if (_stackTraceEnabled)
                        {
                            try
                            {
                                // Skips three frames (TraceIt, InternalLog and the public Log
                                // overload) plus StackOffset for wrappers around this logger. Any
                                // failure reading the frame yields "(Bad Stack Frame)".
                                StackFrame oStack = new StackFrame(3 + _stackOffset, false);
                                MethodBase oMethod = oStack.GetMethod();

                                // Get the method name
                                if (oMethod.Name.Equals(".ctor", StringComparison.CurrentCultureIgnoreCase))
                                {
                                    // A constructor's own name is just .ctor, so the reflected
                                    // type name is prefixed, giving for example Widget..ctor.
                                    sMethod = oMethod.ReflectedType.Name + "." + oMethod.Name;
                                }
                                else
                                {
                                    sMethod = oMethod.Name;
                                }
                            }
                            catch
                            {
                                sMethod = "(Bad Stack Frame)";
                            }
                        }
                    }

                    // Pad Comma
                    if (message.Contains(",") || message.Contains("\n"))
                    {
                        // A comma or newline would split the CSV row, so the message is wrapped in
                        // double quotes.
                        message = "\"" + message + "\"";
                    }
                    else if (message.StartsWith("=") || message.StartsWith("+") || message.StartsWith("-"))
                    {
                        // A leading space keeps a spreadsheet opening the file from reading a
                        // message that starts with =, + or - as a formula.
                        message = " " + message;
                    }

                    // Fields are joined with " ," and padded to the same widths as the header
                    // written by EnableFileTracing, so columns line up.
                    logMessage = string.Join(" ,",
                            sDTimestamp,
                            sPid,
                            sThreadId,
                            _productName,
                            SeverityName(severity).PadRight(15),
                            category.PadRight(15),
                            sMethod.PadRight(23),
                            message
                        );

                    // Holds a message only when the threshold is above None and at most Warning,
                    // and the message would not be written now. Example: with the threshold at
                    // Warning, a message with a greater severity value waits here until a
                    // Warning-or-lower message arrives.
                    if ((_tracingSeverity > LoggingSeverity.None) && (_tracingSeverity <= LoggingSeverity.Warning) && (severity > _tracingSeverity))
                    {
                        lock (_fsLock)
                        {
                            // Drops the oldest lines so at most 50 remain after this one is added.
                            while (_backlogQueue.Count >= BacklogQueueSize)
                            {
                                _backlogQueue.Dequeue();
                            }
                            // The whole tuple is kept so the callback later gets the original
                            // time, thread and severity rather than the values at flush time.
                            _backlogQueue.Enqueue((logMessage, dtTimestamp, Thread.CurrentThread.ManagedThreadId, severity, category, sMethod, message));
                        }
                    }

                    // The numeric comparison sends lower severity values through. Any value at or
                    // below the threshold is written, and any value above it is dropped or
                    // backlogged.
                    if (severity <= _tracingSeverity)
                    {
                        // Only a message at Warning or lower flushes the backlog. The held lines
                        // go out before this message, so outputs keep time order.
                        if (severity <= LoggingSeverity.Warning)
                        {
                            // Send any messages queued up in the backlog
                            lock (_fsLock)
                            {
                                // Each held line goes to every enabled output. An exception on one
                                // line is swallowed and the loop moves on, because that line has
                                // already been dequeued.
                                while (_backlogQueue.Count > 0)
                                {
                                    try
                                    {
                                        var backlog = _backlogQueue.Dequeue();
                                        string backlogMsg = backlog.Line;

                                        // Write the message on Trace
                                        if (_tracingEnabled)
                                        {
                                            Trace.WriteLine(backlogMsg);
                                        }

                                        // Write the message on Console Out
                                        if (_consoleTracingEnabled)
                                        {
                                            Console.WriteLine(backlogMsg);
                                        }

                                        // Write the message on File
                                        if (_fileTracingEnabled)
                                        {
                                            _sw.WriteLine(backlogMsg);
                                        }

                                        //Callback
                                        _logCallback?.Invoke(backlog.Time, _pid, backlog.Tid, _productName, backlog.Severity, backlog.Category, backlog.Method, backlog.Message);
                                    }
                                    catch
                                    {
                                        // Ignore errors while logging, we do not want to print to console etc
                                    }
                                }
                            }
                        }

                        // Write the message on Trace
                        if (_tracingEnabled)
                        {
                            Trace.WriteLine(logMessage);
                        }

                        // Write the message on Console Out
                        if (_consoleTracingEnabled)
                        {
                            Console.WriteLine(logMessage);
                        }

                        // Write the message on File
                        if (_fileTracingEnabled)
                        {
                            // Locked so this write cannot overlap DisableFileTracing closing _sw.
                            lock (_fsLock)
                            {
                                _sw.WriteLine(logMessage);
                            }
                        }

                        // The callback gets the unpadded category and method and the escaped
                        // message, not the formatted line.
                        _logCallback?.Invoke(dtTimestamp, _pid, Thread.CurrentThread.ManagedThreadId, _productName, severity, category, sMethod, message);
                    }
                }
            }
            catch
            {
                // Ignore errors while logging, we do not want to print to console etc
            }
        }
    }
}
