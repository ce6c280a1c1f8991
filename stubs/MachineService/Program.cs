// Stand-in for the kiosk's machine service, a Windows service that is not part of the tree.
// It listens on the pipe the kiosk processes connect to (CommsChannel.ServicePipeName) and answers
// each IPCData command from the request, this machine, the account list beside it
// (MachineService.Accounts.json, see Accounts.cs) and LocalProfile.json beside it (else the default
// profile, as the shell runs on). Init is told when a shell starts and ends. Sign out and lock are sent
// to Init, which carries them out; restart and shut down are the machine's and are answered as not done,
// as is work that only Windows does (firewall, Windows Update, display scaling, the Explorer shell, the
// service manager); each is logged.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using LicenseHandler = PrileRex.Core.Utils.LicenseHandler;
using PrileRex.Management.Interface;
using Shared.Comms;
using ThinKiosk.Configuration.Profile;

namespace MachineService
{
    public static class Program
    {
        static readonly UnicodeEncoding Encoding = new UnicodeEncoding(false, false);
        static readonly List<CommsChannel> Clients = new List<CommsChannel>();
        /// <summary>The kiosk bar's channels: the bar asks for its profile with NotifyProfileRequest, the shell never does.</summary>
        static readonly HashSet<CommsChannel> Bars = new HashSet<CommsChannel>();
        /// <summary>Init's channels: Init asks for its profile with ProfileRequest.</summary>
        static readonly HashSet<CommsChannel> Inits = new HashSet<CommsChannel>();
        /// <summary>The shells' channels: the shell asks for no profile, so a channel whose first request is another is a shell's.</summary>
        static readonly HashSet<CommsChannel> Shells = new HashSet<CommsChannel>();
        /// <summary>Set while the service starts the shell again: Init hears of its end as a relaunch.</summary>
        static bool _relaunching;
        static readonly Dictionary<string, IPCData> Status = new Dictionary<string, IPCData>();
        static Timer _repeatScan;

        /// <summary>The folder of the served profile, the account list and the log.</summary>
        public static string Folder { get; set; } = AppDomain.CurrentDomain.BaseDirectory;

        public static void Main(string[] args)
        {
            SepCheck.StartMonitor(ReadProfile().EndPointSecurity.SEP);
            // The session's lock and unlock are Windows' events: "lock" or "unlock" typed here stands in for them.
            // Any other command name typed, with its fields, is sent to the kiosk processes as the service's own
            // events would send it: a flag by its name (b1), any field as name=value (i1=3, s1=Some text).
            new Thread(() =>
            {
                for (var line = Console.ReadLine(); line != null; line = Console.ReadLine())
                    if (line.Trim() == "lock" || line.Trim() == "unlock")
                        Broadcast(new IPCData { Command = IPCCommand.SHOW_SECURE_DESKTOP, b1 = line.Trim() == "lock" });
                    else if (line.Trim().Split(' ') is var w && !char.IsDigit(w[0].FirstOrDefault()) && Enum.TryParse<IPCCommand>(w[0], out var command))
                        try { Broadcast(Typed(command, w.Skip(1))); }
                        catch (Exception e) { Console.WriteLine(line + ": " + e.Message); }
            }) { IsBackground = true }.Start();
            Serve(args.Length > 0 ? args[0] : CommsChannel.ServicePipeName);
        }

        /// <summary>Accepts the kiosk processes on the pipe, one channel each, for as long as the process runs.</summary>
        public static void Serve(string pipeName)
        {
            Log("Listening on pipe " + pipeName);
            while (true)
            {
                var server = new NamedPipeServerStream(pipeName, PipeDirection.InOut, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous);
                server.WaitForConnection();
                CommsChannel channel = null;
                lock (Clients)
                {
                    channel = new CommsChannel(server, () => Ended(channel), data => Encoding.GetBytes(Answer(Encoding.GetString(data), channel)));
                    Clients.Add(channel);
                }
            }
        }

        /// <summary>
        /// Answers one JSON IPCData request from the channel <paramref name="from"/> with the JSON of the reply;
        /// an exception while answering is logged and answered Success=false.
        /// </summary>
        public static string Answer(string json, CommsChannel from = null)
        {
            var request = JsonConvert.DeserializeObject<IPCData>(json);
            try
            {
                return JsonConvert.SerializeObject(Reply(request, from));
            }
            catch (Exception e)
            {
                Log(request.Command + " failed: " + e.GetBaseException().Message);
                return JsonConvert.SerializeObject(new IPCData { Command = request.Command, Success = false });
            }
        }

        static IPCData Reply(IPCData request, CommsChannel from)
        {
            var reply = new IPCData { Command = request.Command, Success = true };
            // The shell's unlock sends the password the user typed (s1): no file keeps it.
            if (request.Command == IPCCommand.ADMINACTION) request.s1 = null;
            Log($"{request.Command} i1={request.i1} i2={request.i2} s1={request.s1}");
            if (from != null) Identify(request.Command, from);
            switch (request.Command)
            {
                case IPCCommand.ProfileRequest:
                case IPCCommand.NotifyProfileRequest:
                    var device = ReadDeviceProfile();
                    reply.s1 = device.ProfileData;
                    reply.i1 = reply.i2 = (int)device.ProductType;
                    if (request.Command == IPCCommand.ProfileRequest)
                        Accounts.Read().FillSession(reply);
                    break;
                case IPCCommand.ValidateLogin:
                    Accounts.Read().ValidateLogin(request, reply);
                    break;
                case IPCCommand.ValidateLoginV2:
                    Accounts.Read().ValidateLoginV2(request, reply);
                    break;
                case IPCCommand.ReplaceProfileFile:
                    // The shell's editor may have saved over the served file itself: then it is already replaced.
                    reply.Success = File.Exists(request.s1);
                    if (reply.Success && Path.GetFullPath(request.s1) != ProfileFile) File.Copy(request.s1, ProfileFile, true);
                    // The shell is restarted to load it, once it has this answer.
                    if (reply.Success) ThreadPool.QueueUserWorkItem(_ => RestartShell(null));
                    break;
                case IPCCommand.GetBrokerStatus:
                    reply.b1 = BrokerOnline(ReadProfile());
                    break;
                case IPCCommand.ExeExclusions:
                    reply.b1 = IsUserExcluded();
                    break;
                case IPCCommand.TKInitAPIsEnabled:
                    var policies = ReadProfile().AccessPolicies;
                    var names = new AccessPolicyGraph(policies, request.b1).RuleNames;
                    reply.b1 = policies.Enabled && names.Count > 0;
                    reply.s1 = JsonConvert.SerializeObject(names);
                    break;
                case IPCCommand.TKInitAPIPerformStartup:
                    var startup = ReadProfile().AccessPolicies;
                    var scan = new AccessPolicyGraph(startup, false);
                    reply.Success = startup.Enabled && scan.RuleNames.Count > 0 && from != null;
                    if (reply.Success)
                        new Thread(() => scan.Scan(new MachineAccessState(startup), data => SendTo(from, data))) { IsBackground = true }.Start();
                    break;
                case IPCCommand.TKInitAPISetRepeatScanState:
                    Keep(request);
                    SetRepeatScans(request.b1, from);
                    break;
                case IPCCommand.SEP_STARTUP_CHECK:
                    var sep = ReadProfile().EndPointSecurity.SEP;
                    reply.b1 = sep.Enabled;
                    if (reply.b1 && from != null)
                        new Thread(() => SendTo(from, new IPCData { Command = IPCCommand.ON_SEP_STARTUP_CHECK_COMPLETE, s1 = JsonConvert.SerializeObject(SepCheck.StartupCheck(sep)) })) { IsBackground = true }.Start();
                    break;
                case IPCCommand.SEP_POLL_PROGRESS:
                    reply.i1 = SepCheck.Progress;
                    break;
                case IPCCommand.SET_SEP_NOTIFY_ENABLED:
                    SepCheck.NotifyEnabled = request.b1;
                    Keep(request);
                    break;
                case IPCCommand.WindowsResizeRequest:
                    // The bar has taken its place: the shell fits itself to the new work area.
                    reply.Success = PassOn(new IPCData { Command = IPCCommand.PipeRaiseVisibilityRedraw }, c => c != from).Count > 0;
                    break;
                case IPCCommand.Close:
                case IPCCommand.DOCLOSETHINKIOSK:
                    reply.Success = CloseShell(from).Count > 0;
                    break;
                case IPCCommand.RESTARTAPP:
                    reply.Success = RestartShell(from);
                    break;
                case IPCCommand.CMD_DRELAUNCH:
                    // The shell asks with its process id (i1) and then ends: started again once that process is gone.
                    Relaunch(() => { while (Running(request.i1)) Thread.Sleep(500); });
                    break;
                case IPCCommand.DisableAutoLogon:
                    using (var key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon"))
                        key.SetValue("AutoAdminLogon", "0");
                    break;
                case IPCCommand.DOPOWERACTION:
                    // Init carries it out, and relays the secure desktop's requests: sent to the asking Init too.
                    reply.Success = Power((PowerAction)request.i1);
                    break;
                case IPCCommand.ExecuteProfileChange:
                    // Kept by its kind (i1): 1 the task button state, 2 the power action the shell closes with (i2),
                    // which is sent to Init (the shell carries out its own as it ends); kept as refused when not done.
                    if (request.i1 == 2) reply.Success = Power((PowerAction)request.i2);
                    Keep(request, reply.Success);
                    break;
                case IPCCommand.StatusCleanup:
                case IPCCommand.EndConnectorSi2edSession:
                    lock (Status)
                        foreach (var name in new[] { nameof(IPCCommand.SetConnectorUserName), nameof(IPCCommand.SetCustomVariableByConnectorLogon), nameof(IPCCommand.VDIItem) })
                            Status.Remove(name);
                    break;
                case IPCCommand.SecurityCentreSettings when request.i1 == 21 && request.s1 != null:
                    // Init's report of the security centre's products: kept, and the shell is told to check them.
                    reply = Keep(request);
                    ThreadPool.QueueUserWorkItem(_ => PassOn(new IPCData { Command = IPCCommand.SecurityCentreSettings, i1 = 21 }, c => c != from));
                    break;
                case IPCCommand.ADMINACTION:
                case IPCCommand.RunActionComplete:
                case IPCCommand.SetConnectorUserName:
                case IPCCommand.SetCustomVariableByConnectorLogon:
                case IPCCommand.VDIItem:
                case IPCCommand.SecurityCentreSettings:
                case IPCCommand.TKInitExplorerRunning:
                case IPCCommand.TKInitPersonalityStartingUI:
                    reply = Keep(request);
                    break;
                case IPCCommand.Log:
                case IPCCommand.WriteEventLog:
                case IPCCommand.webevent:
                case IPCCommand.DisplayNotifAlert:
                case IPCCommand.GenericMessage:
                    Log($"{request.Command}: {request.s1} {request.s2} {request.s3}");
                    break;
                case IPCCommand.GetFirewallSettingsApplying:
                case IPCCommand.GetFirewallSettingsSuccessfullyApplied:
                case IPCCommand.GetCurrentPatchData:
                case IPCCommand.GetPatchingData:
                case IPCCommand.WindowsUpdateDefer:
                case IPCCommand.WindowsUpdateInstall:
                case IPCCommand.WindowsUpdateInstallDefer:
                case IPCCommand.WindowsUpdateRecheck:
                case IPCCommand.WindowsUpdateRestart:
                case IPCCommand.doupdate:
                case IPCCommand.ddupdate:
                case IPCCommand.restart:
                case IPCCommand.ddrestart:
                case IPCCommand.SetPrimaryDisplayScale:
                case IPCCommand.TASK_EXPLORER:
                case IPCCommand.REQUEST_SEP_UNDO_ONCLOSE:
                    reply.Success = false;
                    Log(request.Command + ": Windows-only work (firewall, Windows Update, display driver, Explorer shell, service manager), not done on this machine");
                    break;
                default:
                    reply.Success = false;
                    Log(request.Command + ": not supported by the machine service");
                    break;
            }
            return reply;
        }

        static string ProfileFile => Path.Combine(Folder, "LocalProfile.json");

        /// <summary>LocalProfile.json, else the default profile that the shell runs on when it has none.</summary>
        static DeviceProfile ReadDeviceProfile() => File.Exists(ProfileFile) ? JsonConvert.DeserializeObject<DeviceProfile>(File.ReadAllText(ProfileFile))
            : new DeviceProfile { ProductType = ProductType.ThinKiosk, ProfileData = TKProfile.Export(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)) };

        static TKProfile ReadProfile()
        {
            var device = ReadDeviceProfile();
            return TKProfile.Import(device.ProfileData, device.ProductType);
        }

        /// <summary>A status report is kept under its command (and kind, i1, for the Security Centre reports and profile changes) and answered as taken, or as refused.</summary>
        static IPCData Keep(IPCData request, bool success = true)
        {
            var name = request.Command + (request.Command == IPCCommand.SecurityCentreSettings || request.Command == IPCCommand.ExecuteProfileChange ? "." + request.i1 : "");
            lock (Status)
            {
                request.Success = success;
                Status[name] = request;
                File.WriteAllText(Path.Combine(Folder, "MachineService.status.json"), JsonConvert.SerializeObject(Status, Formatting.Indented));
            }
            return request;
        }

        /// <summary>Online when a server that an enabled connector of the profile names accepts a connection.</summary>
        static bool BrokerOnline(TKProfile profile)
        {
            var servers = profile?.Applications.VDIConnectors.Connectors.Where(c => c.Enabled)
                .SelectMany(c => c.SecondaryEnabled ? new[] { c.Primary, c.Secondary } : new[] { c.Primary })
                .Select(s => Uri.TryCreate(s.ConnectionURI, UriKind.Absolute, out var uri) ? uri : null).Where(u => u != null) ?? Enumerable.Empty<Uri>();
            foreach (var uri in servers)
            {
                try
                {
                    using (var client = new TcpClient())
                        if (client.ConnectAsync(uri.Host, uri.Port).Wait(3000) && client.Connected)
                            return true;
                }
                catch (Exception e) { Log("Broker " + uri + " not reached: " + e.GetBaseException().Message); }
            }
            return false;
        }

        /// <summary>
        /// The session's user is excluded when one of the account's groups is among the profile's
        /// excluded policy groups, or none is among its included ones; the served profile's licence must be
        /// Enterprise, checked as the shell checks it (as ThinKiosk, whatever product the file names).
        /// </summary>
        static bool IsUserExcluded()
        {
            var device = ReadDeviceProfile();
            var license = new LicenseHandler(ProductType.ThinKiosk, null);
            if (!license.ValidateLicense(device.LicenseString ?? "") || !license.IsEnterpriseLicensed)
            {
                Log("Policy groups not applied: the profile is not Enterprise licensed");
                return false;
            }
            var admin = TKProfile.Import(device.ProfileData, device.ProductType).Administration;
            var groups = Accounts.Read().SessionAccount.Groups.Select(g => g.ToLowerInvariant()).ToList();
            bool In(ValueBool<List<string>> list) => list.Data.Any(g => groups.Contains(g.ToLowerInvariant()));
            return admin.ExcludedPolicyGroups.Enabled && In(admin.ExcludedPolicyGroups)
                || admin.IncludedPolicyGroups.Enabled && admin.IncludedPolicyGroups.Data.Count > 0 && !In(admin.IncludedPolicyGroups);
        }

        /// <summary>Repeat scans every RepeatInterval minutes while Init asks for them: INITREPEATSCAN, then the scan's messages.</summary>
        static void SetRepeatScans(bool enabled, CommsChannel init)
        {
            _repeatScan?.Dispose();
            _repeatScan = null;
            var policies = ReadProfile().AccessPolicies;
            if (!enabled || init == null || !policies.Enabled || !policies.RepeatInterval.Enabled || policies.RepeatInterval.Data <= 0)
                return;
            var period = TimeSpan.FromMinutes(policies.RepeatInterval.Data);
            _repeatScan = new Timer(_ =>
            {
                var graph = new AccessPolicyGraph(policies, true);
                if (graph.RuleNames.Count > 0 && SendTo(init, new IPCData { Command = IPCCommand.INITREPEATSCAN, s1 = JsonConvert.SerializeObject(graph.RuleNames) }))
                    graph.Scan(new MachineAccessState(policies), data => SendTo(init, data));
            }, null, period, period);
        }

        /// <summary>Sends a command to every connected kiosk process.</summary>
        public static void Broadcast(IPCData data)
        {
            CommsChannel[] clients;
            lock (Clients) clients = Clients.ToArray();
            foreach (var c in clients)
                ThreadPool.QueueUserWorkItem(_ => c.Send(Encoding.GetBytes(JsonConvert.SerializeObject(data)), 5000));
        }

        /// <summary>Sends a command to one process and tells whether it took it.</summary>
        static bool SendTo(CommsChannel channel, IPCData data)
        {
            var answer = channel.Send(Encoding.GetBytes(JsonConvert.SerializeObject(data)), 5000);
            return answer != null && answer.Length > 0 && JsonConvert.DeserializeObject<IPCData>(Encoding.GetString(answer)).Success;
        }

        /// <summary>Passes a command to the processes chosen; returns the channels of those that took it.</summary>
        static List<CommsChannel> PassOn(IPCData data, Func<CommsChannel, bool> to)
        {
            CommsChannel[] clients;
            lock (Clients) clients = Clients.Where(to).ToArray();
            var took = clients.AsParallel().Where(c => SendTo(c, data)).ToList();
            Log($"{data.Command} passed on to {took.Count} of {clients.Length} process(es)");
            return took;
        }

        /// <summary>
        /// Sends the close-down to the shells, also one still starting (which has sent no request yet), neither to the asker,
        /// Init nor the kiosk bar; returns the channels of the shells that took it.
        /// </summary>
        static List<CommsChannel> CloseShell(CommsChannel except) => PassOn(new IPCData { Command = IPCCommand.PipeRaiseCloseDown }, c => c != except && !Bars.Contains(c) && !Inits.Contains(c));

        /// <summary>Closes the shell and starts it once again when every shell that took the close-down has ended; false when none took it.</summary>
        static bool RestartShell(CommsChannel except)
        {
            _relaunching = true;
            var shells = CloseShell(except);
            if (shells.Count > 0)
                Relaunch(() => { while (shells.Any(s => s.IsConnected)) Thread.Sleep(200); });
            else
                _relaunching = false;
            return shells.Count > 0;
        }

        /// <summary>A channel has closed: when it was a shell's, Init is told of its end (b1 when the service starts it again).</summary>
        static void Ended(CommsChannel channel)
        {
            bool shell;
            lock (Clients) shell = Clients.Remove(channel) & !Bars.Remove(channel) & !Inits.Remove(channel) & Shells.Remove(channel);
            if (shell) TellInit(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHING, b1 = _relaunching }, Inits.Contains);
        }

        /// <summary>
        /// A channel's first request shows whose it is: Init asks for its profile with ProfileRequest, the kiosk bar with
        /// NotifyProfileRequest, the shell asks for none. Init is told of a shell (THINKIOSKUI_LAUNCHED), and an Init that
        /// joins while a shell runs is told of it.
        /// </summary>
        static void Identify(IPCCommand first, CommsChannel channel)
        {
            var kind = first == IPCCommand.ProfileRequest ? Inits : first == IPCCommand.NotifyProfileRequest ? Bars : Shells;
            lock (Clients)
            {
                if (!Clients.Contains(channel) || Inits.Contains(channel) || Bars.Contains(channel) || Shells.Contains(channel)) return;
                kind.Add(channel);
                if (kind == Bars || kind == Inits && Shells.Count == 0) return;
            }
            if (kind == Shells) _relaunching = false;
            TellInit(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHED }, c => kind == Shells ? Inits.Contains(c) : c == channel);
        }

        /// <summary>
        /// Tells the Init processes chosen, without holding the caller. Init answers a relaunch's end (b1) only once its
        /// Relaunching panel has closed, which the next shell's THINKIOSKUI_LAUNCHED does: that answer is not waited for,
        /// so that the announcement goes at once.
        /// </summary>
        static void TellInit(IPCData data, Func<CommsChannel, bool> to) => ThreadPool.QueueUserWorkItem(_ =>
        {
            if (!data.b1)
            {
                PassOn(data, to);
                return;
            }
            CommsChannel[] inits;
            lock (Clients) inits = Clients.Where(to).ToArray();
            foreach (var init in inits)
                init.Send(Encoding.GetBytes(JsonConvert.SerializeObject(data)), 1);
            Log($"{data.Command} b1 sent to {inits.Length} Init process(es): the Relaunching panel shows until a shell is announced, and Init answers once it has closed");
        });

        /// <summary>Whether the process runs: listed afresh, as Mono keeps answering GetProcessById for a process it has looked up.</summary>
        static bool Running(int processId) => Process.GetProcesses().Any(p => p.Id == processId);

        /// <summary>
        /// Sign out and lock are the user session's: sent to Init, which carries them out, and answered with its
        /// answer; not done without Init. Restart and shut down are the machine's, which this stand-in does not carry out.
        /// </summary>
        static bool Power(PowerAction action)
        {
            if (action == PowerAction.Logoff || action == PowerAction.Lock)
                return PassOn(new IPCData { Command = IPCCommand.DOPOWERACTION, i1 = (int)action }, Inits.Contains).Count > 0;
            Log("Power action " + action + " not carried out: the machine's");
            return false;
        }

        /// <summary>The fields typed after a command name: a flag by its name, any field as name=value; further words go on with a text.</summary>
        static IPCData Typed(IPCCommand command, IEnumerable<string> words)
        {
            var data = new IPCData { Command = command };
            System.Reflection.PropertyInfo text = null;
            foreach (var word in words.Where(w => w.Length > 0))
            {
                var field = word.Split('=')[0] is var name && name != nameof(IPCData.Command) ? typeof(IPCData).GetProperty(name) : null;
                if (field != null && (word.Contains("=") || field.PropertyType == typeof(bool)))
                {
                    field.SetValue(data, word.Contains("=") ? Convert.ChangeType(word.Substring(word.IndexOf('=') + 1), field.PropertyType) : true);
                    text = field.PropertyType == typeof(string) ? field : null;
                }
                else if (text != null)
                    text.SetValue(data, text.GetValue(data) + " " + word);
            }
            return data;
        }

        /// <summary>Starts the shell again once the wait for its end returns.</summary>
        static void Relaunch(Action waitForEnd)
        {
            _relaunching = true;
            new Thread(() =>
            {
                waitForEnd();
                var program = Path.Combine(Folder, "ThinKiosk.exe");
                Log("Relaunching " + program);
                Process.Start(new ProcessStartInfo(Type.GetType("Mono.Runtime") != null ? "mono" : program, Type.GetType("Mono.Runtime") != null ? "\"" + program + "\"" : "") { UseShellExecute = false });
            }) { IsBackground = false }.Start();
        }

        internal static void Log(string line)
        {
            Console.WriteLine(line);
            try { File.AppendAllText(Path.Combine(Folder, "MachineService.log"), DateTime.Now.ToString("s") + " " + line + Environment.NewLine); } catch { }
        }
    }
}
