using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;

namespace ThinKiosk.Init.UI.Dialogs
{
    /// <summary>
    /// The access-policy scan window: one row per rule with its state and text, kept current from
    /// the context, a message line, and a Close button that the handler enables when the scan is
    /// over.
    /// </summary>
    public class frmAccessPoliciesScan : XtraForm
    {
        private readonly APUserContext _context;
        private readonly ListView lvRules = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HeaderStyle = ColumnHeaderStyle.Nonclickable };
        private readonly LabelControl lblMessage = new LabelControl { Dock = DockStyle.Top, AutoSizeMode = LabelAutoSizeMode.Vertical, Padding = new Padding(6) };
        private readonly SimpleButton sbClose = new SimpleButton { Text = "Close", Dock = DockStyle.Bottom, Enabled = false };

        public frmAccessPoliciesScan(APUserContext context)
        {
            _context = context;
            Text = context.WindowTitle;
            Size = new Size(520, 360);
            StartPosition = FormStartPosition.CenterScreen;
            lvRules.Columns.Add("Rule", 180);
            lvRules.Columns.Add("State", 90);
            lvRules.Columns.Add("Result", 220);
            Controls.Add(lvRules);
            Controls.Add(lblMessage);
            Controls.Add(sbClose);
            sbClose.Click += (s, e) => Close();
            foreach (var item in context.Items.Keys)
            {
                UpdateRow(item);
            }
            context.ItemUpdated += OnItemUpdated;
            FormClosed += (s, e) => context.ItemUpdated -= OnItemUpdated;
        }

        private void OnItemUpdated(string name)
        {
            if (IsHandleCreated && InvokeRequired)
            {
                BeginInvoke(new Action(() => UpdateRow(name)));
            }
            else
            {
                UpdateRow(name);
            }
        }

        private void UpdateRow(string name)
        {
            if (!_context.Items.TryGetValue(name, out var value))
            {
                return;
            }
            var row = lvRules.Items[name] ?? lvRules.Items.Add(name, name, 0);
            while (row.SubItems.Count < 3)
            {
                row.SubItems.Add(string.Empty);
            }
            row.SubItems[1].Text = value.Item1.ToString();
            row.SubItems[2].Text = value.Item2;
        }

        public void SetMessage(string message) => lblMessage.Text = message;

        public void SetCloseState(bool canClose) => sbClose.Enabled = canClose;
    }
}
