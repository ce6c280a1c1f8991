using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace ThinKiosk.WiFi
{
    /// <summary>
    /// The kiosk's network picker: this machine's wireless adapters and their state, a Disconnect
    /// button unless changes are not allowed, and a link to the Windows network settings.
    /// </summary>
    public class frmWiFi : Form
    {
        readonly ListBox _adapters = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
        readonly Button _disconnect = new Button { Text = "Disconnect", Dock = DockStyle.Bottom };
        readonly LinkLabel _openConnections = new LinkLabel { Text = "Open network connections", Dock = DockStyle.Bottom, TextAlign = ContentAlignment.MiddleLeft };

        /// <param name="closeOnDeactivate">The picker closes as soon as it loses focus (as a drop-down of the pull-down bar).</param>
        public frmWiFi(bool dontAllowChanges, int x, int y, bool wifiAvailable, bool hideOpenConnectionsLink, bool closeOnDeactivate)
        {
            Text = "Wi-Fi";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.Manual;
            Size = new Size(320, 240);
            // (x, y) is the clicked item's corner: the picker opens below it, or above it where
            // below would leave the screen (a status-bar item), kept within the screen's width.
            var area = Screen.GetWorkingArea(new Point(x, y));
            Location = new Point(Math.Max(area.Left, Math.Min(x, area.Right - Width)), y + Height > area.Bottom ? Math.Max(area.Top, y - Height) : y);
            TopMost = true;
            ShowInTaskbar = false;
            _disconnect.Visible = !dontAllowChanges && wifiAvailable;
            _openConnections.Visible = !hideOpenConnectionsLink;
            Controls.Add(_adapters);
            Controls.Add(_disconnect);
            Controls.Add(_openConnections);
            _disconnect.Click += (s, e) => { Networking.WiFi.Utils.DisconnectWifiNetworks(); RefreshAdapters(); };
            _openConnections.LinkClicked += (s, e) => ShowWindowsNetworking(false);
            if (closeOnDeactivate) Deactivate += (s, e) => Close();
            RefreshAdapters();
        }

        void RefreshAdapters()
        {
            _adapters.Items.Clear();
            foreach (var adapter in Networking.WiFi.Utils.GetEnabledWiFiAdapters()) _adapters.Items.Add(adapter);
        }

        /// <summary>Opens Windows' own network settings (the Settings app where UWP is supported, else Network Connections).</summary>
        public static void ShowWindowsNetworking(bool uwp)
        {
            try
            {
                Process.Start(uwp ? "ms-settings:network-wifi" : "ncpa.cpl");
            }
            catch (Exception e)
            {
                PrileRex.Core.Logging.Logger.CLogger.LogException("Could not open the network settings", e, PrileRex.Core.Logging.LoggingSeverity.Error, "ShowWindowsNetworking");
            }
        }
    }
}
