extern alias KioskBarCore;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Pipes;
using System.Text;
using KioskBarCore::ThinKiosk.KioskBar.Core;
using Newtonsoft.Json;
using PrileRex.Core.Logging;
using PrileRex.Core.Products;
using Shared.Comms;
using ThinKiosk.Configuration.Profile;
using Xunit;

namespace ThinKiosk.Tests.KioskBarCore
{
    /// <summary>
    /// The bar program as the shell starts it, <c>ThinKiosk.KioskBar.Core.exe &lt;pipe&gt;</c>, with
    /// a host on that pipe serving the profile. Under Mono the program ends at its first user32
    /// call (EnumWindows, while it looks for the Windows taskbars).
    /// </summary>
    public class BarProgramTests : IDisposable
    {
        static readonly UnicodeEncoding Utf16 = new UnicodeEncoding(false, false);
        readonly string appData = Path.Combine(Path.GetTempPath(), "kioskbar-" + Guid.NewGuid().ToString("N"));
        readonly List<IPCCommand> requests = new List<IPCCommand>();

        string LogFile => Path.Combine(appData, "PrileRex", "ThinKiosk", "ThinKiosk.KioskBar.log");

        public void Dispose()
        {
            try { Directory.Delete(appData, true); } catch { }
        }

        string RunBar(bool logging)
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.ThinKiosk.ShowTaskbar = true;
            profile.ThinKiosk.KioskBar.EnableLogging = logging;
            string pipe = "tk-bar-" + Guid.NewGuid().ToString("N");
            using (var server = new NamedPipeServerStream(pipe, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous))
            {
                var accepted = server.BeginWaitForConnection(null, null);
                var start = new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ThinKiosk.KioskBar.Core.exe") + "\" " + pipe)
                {
                    UseShellExecute = false,
                    RedirectStandardError = true,
                    RedirectStandardOutput = true,
                };
                start.EnvironmentVariables["XDG_CONFIG_HOME"] = appData;
                start.EnvironmentVariables["MONO_IOMAP"] = "all";
                using (var bar = Process.Start(start))
                {
                    var error = bar.StandardError.ReadToEndAsync();
                    bar.StandardOutput.ReadToEndAsync();
                    Assert.True(accepted.AsyncWaitHandle.WaitOne(60000), "the bar did not connect to its pipe");
                    server.EndWaitForConnection(accepted);
                    new CommsChannel(server, null, data =>
                    {
                        var request = JsonConvert.DeserializeObject<IPCData>(Utf16.GetString(data));
                        lock (requests) requests.Add(request.Command);
                        var reply = new IPCData { Command = request.Command, Success = request.Command == IPCCommand.NotifyProfileRequest };
                        if (reply.Success)
                        {
                            reply.s1 = TKProfile.Export(profile);
                            reply.i2 = (int)ProductType.ThinKiosk;
                        }
                        return Utf16.GetBytes(JsonConvert.SerializeObject(reply));
                    });
                    Assert.True(bar.WaitForExit(60000), "the bar did not stop");
                    return error.Result;
                }
            }
        }

        /// <summary>
        /// The bar asks the host on the pipe named by its first argument for the profile
        /// and takes its settings: with bar logging off, an earlier log is removed.
        /// </summary>
        [Fact]
        public void TheBarTakesItsSettingsFromTheHostOnThePipeOfItsFirstArgument()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LogFile));
            File.WriteAllText(LogFile, "an earlier run");

            var error = RunBar(logging: false);

            Assert.Equal(IPCCommand.NotifyProfileRequest, Assert.Single(requests));
            Assert.False(File.Exists(LogFile));
            Assert.Contains("EntryPointNotFoundException: EnumWindows", error);
        }

        /// <summary>
        /// With bar logging on, the bar writes its log in the user's AppData, from the
        /// profile it receives and the settings taken from it on.
        /// </summary>
        [Fact]
        public void WithBarLoggingOnTheBarWritesItsLog()
        {
            RunBar(logging: true);

            var log = File.ReadAllText(LogFile);
            Assert.Contains("Profile recieved for product: ThinKiosk", log);
            Assert.Contains("ShowKioskBar = True", log);
            Assert.Contains("Starting desktop manager views", log);
            Assert.Contains("Checking for taskbar load", log);
        }

        /// <summary>
        /// The log that the program opens at its start is closed before a profile with
        /// bar logging off removes it: neither the file nor an open handle to it is left.
        /// </summary>
        [Fact]
        public void AProfileWithBarLoggingOffClosesTheLogBeforeRemovingIt()
        {
            var config = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            var logger = Logger.CLogger;
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData);
            Logger.CLogger = new Logger();
            try
            {
                DebugHelper.InitializeLogging();
                Assert.True(File.Exists(LogFile));
                DebugHelper.Enabled = false;
                Assert.False(File.Exists(LogFile));
                var files = Process.Start(new ProcessStartInfo("ls", "-l /proc/" + Process.GetCurrentProcess().Id + "/fd") { UseShellExecute = false, RedirectStandardOutput = true });
                Assert.DoesNotContain(LogFile, files.StandardOutput.ReadToEnd());
            }
            finally
            {
                // Logging on again, as the tests after this one find it; the log that this opens on the test's logger is closed.
                DebugHelper.Enabled = true;
                Logger.CLogger.DisableFileTracing();
                Logger.CLogger = logger;
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
            }
        }
    }
}
