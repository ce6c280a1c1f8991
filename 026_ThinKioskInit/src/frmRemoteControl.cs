using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using PrileRex.Core.Logging;

namespace ThinKiosk.Init
{
    /// <summary>
    /// The remote-control session window: it makes a Windows Remote Assistance invitation (the
    /// ticket the service hands to the helper) and stays up while the session may run; closing it
    /// ends the offer.
    /// </summary>
    internal sealed class frmRemoteControl : XtraForm
    {
        private Process assistance;

        public frmRemoteControl()
        {
            Text = "Remote Control";
            Size = new Size(320, 120);
            StartPosition = FormStartPosition.Manual;
            Location = new Point(Screen.PrimaryScreen.WorkingArea.Right - Width, Screen.PrimaryScreen.WorkingArea.Bottom - Height);
            TopMost = true;
            var label = new LabelControl { Text = "Your device is available for remote control.", Dock = DockStyle.Top, Padding = new Padding(8) };
            var close = new SimpleButton { Text = "End", Dock = DockStyle.Bottom };
            close.Click += (s, e) => Close();
            Controls.Add(label);
            Controls.Add(close);
            FormClosed += (s, e) =>
            {
                try
                {
                    if (assistance != null && !assistance.HasExited)
                    {
                        assistance.Kill();
                    }
                }
                catch { }
            };
        }

        /// <summary>Runs msra to save an invitation file and returns its contents as the ticket.</summary>
        public bool GenerateTicket(out string ticket)
        {
            ticket = null;
            var file = Path.Combine(Path.GetTempPath(), "ThinKioskRA.msrcincident");
            try
            {
                File.Delete(file);
                var password = Guid.NewGuid().ToString("N").Substring(0, 8);
                assistance = Process.Start(new ProcessStartInfo("msra.exe", $"/saveasfile \"{file}\" {password}") { UseShellExecute = false });
                for (int i = 0; i < 100 && !File.Exists(file); i++)
                {
                    System.Threading.Thread.Sleep(100);
                }
                if (File.Exists(file))
                {
                    ticket = File.ReadAllText(file);
                }
            }
            catch (Exception ex)
            {
                Logger.CLogger.LogException("Remote assistance invitation failed", ex, LoggingSeverity.Warning, "GenerateTicket");
            }
            return !string.IsNullOrEmpty(ticket);
        }
    }
}
