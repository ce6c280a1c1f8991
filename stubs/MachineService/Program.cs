// Stand-in for the kiosk's machine service, a Windows service that is not part of the tree.
// It listens on the pipe the kiosk processes connect to (CommsChannel.ServicePipeName) and answers
// each IPCData command from the request, this machine's files and registry and LocalProfile.json
// beside it. Power actions are logged, not carried out.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Pipes;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Shared.Comms;

namespace MachineService
{
    public static class Program
    {
        static readonly UnicodeEncoding Encoding = new UnicodeEncoding(false, false);
        static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;
        static readonly List<CommsChannel> Clients = new List<CommsChannel>();

        public static void Main(string[] args)
        {
            string pipeName = args.Length > 0 ? args[0] : CommsChannel.ServicePipeName;
            Log("Listening on pipe " + pipeName);
            while (true)
            {
                var server = new NamedPipeServerStream(pipeName, PipeDirection.InOut, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous);
                server.WaitForConnection();
                CommsChannel channel = null;
                channel = new CommsChannel(server, () => { lock (Clients) Clients.Remove(channel); }, data => Encoding.GetBytes(Answer(Encoding.GetString(data))));
                lock (Clients) Clients.Add(channel);
            }
        }

        /// <summary>Answers one JSON IPCData request with the JSON of the reply.</summary>
        public static string Answer(string json)
        {
            var request = JsonConvert.DeserializeObject<IPCData>(json);
            var reply = new IPCData { Command = request.Command, Success = true };
            Log($"{request.Command} i1={request.i1} i2={request.i2} s1={request.s1}");
            switch (request.Command)
            {
                case IPCCommand.ProfileRequest:
                case IPCCommand.NotifyProfileRequest:
                    var profile = ReadProfile();
                    reply.Success = profile != null;
                    reply.s1 = (string)profile?["ProfileData"];
                    reply.i1 = reply.i2 = (int?)profile?["ProductType"] ?? 0;
                    break;
                case IPCCommand.ReplaceProfileFile:
                    // The shell's editor may have saved over the served file itself: then it is already replaced.
                    reply.Success = File.Exists(request.s1);
                    if (reply.Success && Path.GetFullPath(request.s1) != ProfileFile) File.Copy(request.s1, ProfileFile, true);
                    Broadcast(new IPCData { Command = IPCCommand.PipeRaiseVisibilityRedraw });
                    break;
                case IPCCommand.GetBrokerStatus:
                    // No management server is reached from here: the broker is offline.
                    reply.b1 = false;
                    break;
                case IPCCommand.ExeExclusions:
                    // b1: the signed-in user is listed in the machine's excluded users.
                    var excluded = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\ThinKiosk")?.GetValue("ExcludedUsers") as string ?? "";
                    reply.b1 = Array.IndexOf(excluded.ToLowerInvariant().Split(';'), Environment.UserName.ToLowerInvariant()) >= 0;
                    break;
                case IPCCommand.CMD_DRELAUNCH:
                    Relaunch(request.i1);
                    break;
                case IPCCommand.DisableAutoLogon:
                    using (var key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon"))
                        key.SetValue("AutoAdminLogon", "0");
                    break;
                case IPCCommand.GetCurrentPatchData:
                case IPCCommand.GetPatchingData:
                    reply.s1 = string.Empty; // no updates are managed on this machine
                    break;
            }
            return JsonConvert.SerializeObject(reply);
        }

        static string ProfileFile => Path.Combine(Folder, "LocalProfile.json");

        static JObject ReadProfile() => File.Exists(ProfileFile) ? JObject.Parse(File.ReadAllText(ProfileFile)) : null;

        /// <summary>Sends a command to every connected kiosk process.</summary>
        public static void Broadcast(IPCData data)
        {
            CommsChannel[] clients;
            lock (Clients) clients = Clients.ToArray();
            foreach (var c in clients)
                ThreadPool.QueueUserWorkItem(_ => c.Send(Encoding.GetBytes(JsonConvert.SerializeObject(data)), 5000));
        }

        /// <summary>Waits for the process to end, then starts its program again.</summary>
        static void Relaunch(int pid)
        {
            new Thread(() =>
            {
                try { Process.GetProcessById(pid).WaitForExit(); } catch { }
                var program = Path.Combine(Folder, "ThinKiosk.exe");
                Log("Relaunching " + program);
                Process.Start(new ProcessStartInfo(Type.GetType("Mono.Runtime") != null ? "mono" : program, Type.GetType("Mono.Runtime") != null ? "\"" + program + "\"" : "") { UseShellExecute = false });
            }) { IsBackground = false }.Start();
        }

        static void Log(string line)
        {
            Console.WriteLine(line);
            try { File.AppendAllText(Path.Combine(Folder, "MachineService.log"), DateTime.Now.ToString("s") + " " + line + Environment.NewLine); } catch { }
        }
    }
}
