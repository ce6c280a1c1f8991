using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;

namespace PrileRex.Connector2
{
    /// <summary>
    /// The workspaces the local Remote Desktop client has subscribed to: its cached .rdp files under
    /// %LOCALAPPDATA%\rdclientwpf. With no client or no subscription the listing fails with the
    /// "User not subscribed to AVD." text the shell offers to subscribe on.
    /// </summary>
    public class WVDV2Connector : ConnectorBase
    {
        private readonly string _clientPath;

        public WVDV2Connector(string name, string clientPath, bool logging, object userData = null)
            : base(name, null, null, null, logging, false, userData)
        {
            _clientPath = clientPath;
        }

        public static string WorkspacePath => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "rdclientwpf");

        public override Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions)
        {
            if (_clientPath == null)
            {
                throw new Exception("Remote Desktop client not installed.");
            }
            var files = Directory.Exists(WorkspacePath) ? Directory.GetFiles(WorkspacePath, "*.rdp", SearchOption.AllDirectories) : new string[0];
            if (files.Length == 0)
            {
                throw new Exception("User not subscribed to AVD.");
            }
            var list = new List<IResource>();
            foreach (var file in files)
            {
                var lines = File.ReadAllLines(file);
                var app = Setting(lines, "remoteapplicationname");
                var name = app ?? Path.GetFileNameWithoutExtension(file);
                list.Add(new BrokerResource(this, file, name, app != null ? ResourceType.Application : ResourceType.Desktop) { LaunchUrl = file });
            }
            return Task.FromResult(list);
        }

        private static string Setting(string[] lines, string name) =>
            lines.Where(l => l.StartsWith(name + ":", StringComparison.OrdinalIgnoreCase)).Select(l => l.Split(new[] { ':' }, 3)).Where(p => p.Length == 3).Select(p => p[2]).FirstOrDefault();

        public override Task<LaunchData> LaunchResourceAsync(IResource resource) =>
            Task.FromResult(new LaunchData { Connector = this, Result = LaunchResult.Success, RDPData = File.ReadAllLines(((BrokerResource)resource).LaunchUrl).ToList() });
    }
}
