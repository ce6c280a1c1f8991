/*
 * Turns the KioskBar's file logging through the shared CLogger on or off. The log lives under the
 * roaming AppData folder. InitializeLogging applies the current setting, and setting Enabled to a
 * new value re-runs it. When logging is on, an oversized file is deleted before tracing starts.
 * When it is off, tracing stops and the file is removed. Any failure while setting up turns
 * logging off, and the write methods then return at once.
 */
using System;
using System.Runtime.CompilerServices;
using PrileRex.Core.Logging;

namespace ThinKiosk.KioskBar.Core
{
    public static class DebugHelper
    {
        /// <summary>
        /// 1024 × 1024 × 250 = 262,144,000 bytes. The size is only checked when logging is
        /// initialized, not on each write.
        /// </summary>
        const long LogFileSizeLimit = (1024 * 1024) * 250;

        static bool loggingIsEnabled = true;

        public static bool Enabled
        {
            get { return loggingIsEnabled; }

            set
            {
                // Assigning the current value again returns early, so the file is not reopened or
                // deleted for no reason.
                if (value == loggingIsEnabled) return;

                loggingIsEnabled = value;
                InitializeLogging();
            }
        }

        public static void InitializeLogging()
        {
            try
            {
                var path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + @"\PrileRex\ThinKiosk\ThinKiosk.KioskBar.log";

                if (loggingIsEnabled)
                {
                    //Truncate log before using/writing
                    try
                    {
                        // This has its own try so that a failed size check or delete does not stop
                        // tracing from being enabled.
                        if (System.IO.File.Exists(path) && new System.IO.FileInfo(path).Length >= LogFileSizeLimit)
                            System.IO.File.Delete(path);
                    }
                    catch { }

                    PrileRex.Core.Logging.Logger.CLogger.LoggingSeverity = LoggingSeverity.Critical;
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path));
                    PrileRex.Core.Logging.Logger.CLogger.EnableFileTracing(path, true);
                }
                else
                {
                    //Remove log if logging is not enabled
                    try
                    {
                        PrileRex.Core.Logging.Logger.CLogger.DisableFileTracing();
                        if (System.IO.File.Exists(path))
                            System.IO.File.Delete(path);
                    }
                    catch { }
                }
            }
            catch
            {
                // A failure to create the folder or enable tracing leaves loggingIsEnabled false,
                // so WriteLog and Trace become no-ops.
                loggingIsEnabled = false;
            }
        }

        /// <summary>
        /// CallerMemberName fills in the calling member's name unless a value is passed explicitly.
        /// </summary>
        public static void WriteLog(string text, [CallerMemberName] string callerMemberName = "")
        {
            if (!loggingIsEnabled) return;
            PrileRex.Core.Logging.Logger.CLogger.Log(text, LoggingSeverity.Critical, callerMemberName);
        }

        public static void WriteLog(string text, Exception exception, [CallerMemberName] string callerMemberName = "")
        {
            if (!loggingIsEnabled) return;
            // Exceptions are logged at Error severity, while plain WriteLog messages use Critical.
            PrileRex.Core.Logging.Logger.CLogger.LogException(text, exception, LoggingSeverity.Error, callerMemberName);
        }

        public static void Trace(string text, [CallerMemberName] string callerMemberName = "")
        {
            if (!loggingIsEnabled) return;
            PrileRex.Core.Logging.Logger.CLogger.Log(text, LoggingSeverity.Debug, callerMemberName);
        }
    }
}
