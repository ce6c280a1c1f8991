using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using ThinKiosk.KioskBar.Core.Controls;

namespace ThinKiosk.KioskBar.Core.Controls
{
    /// <summary>
    /// The hover preview of a task button: one button per window (its icon and title) above the
    /// bar; a click brings that window forward. One preview is open at a time.
    /// </summary>
    internal sealed class TaskPreviewWindow : Form
    {
        private static TaskPreviewWindow current;

        private TaskPreviewWindow(IEnumerable<TaskButtonItem> items)
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            TopMost = true;
            var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoSize = true };
            foreach (var item in items)
            {
                var button = new SimpleButton { Text = item.Window.Text, Width = 240, Height = 32 };
                button.ImageOptions.Image = item.Window.Icon;
                button.Click += (s, e) => { HidePreview(); item.Activate(); };
                panel.Controls.Add(button);
            }
            Controls.Add(panel);
            Size = new Size(250, panel.Controls.Count * 38 + 6);
            Deactivate += (s, e) => HidePreview();
        }

        public static bool ShowPreview(Form owner, TaskButtonGroup group) => Show(owner, group.Items.ToList());

        public static bool ShowPreview(Form owner, TaskButtonItem item) => Show(owner, new List<TaskButtonItem> { item });

        private static bool Show(Form owner, List<TaskButtonItem> items)
        {
            HidePreview();
            if (owner == null || items.Count == 0)
            {
                return false;
            }
            current = new TaskPreviewWindow(items);
            var mouse = Control.MousePosition;
            current.Location = new Point(mouse.X - current.Width / 2, owner.Top - current.Height);
            current.Show(owner);
            return true;
        }

        public static void HidePreview()
        {
            var window = current;
            current = null;
            if (window != null && !window.IsDisposed)
            {
                window.Close();
                window.Dispose();
            }
        }
    }
}
