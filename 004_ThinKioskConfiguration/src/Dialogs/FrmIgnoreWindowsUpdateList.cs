using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Properties;

namespace ThinKiosk.Configuration.Dialogs
{
    /// <summary>
    /// List of update names (ignored or included updates): add and edit through FrmAddEditIgnoreUpdate, remove.
    /// Updates holds the caller's list until Close rebuilds it from the rows.
    /// </summary>
    internal class FrmIgnoreWindowsUpdateList : XtraForm
    {
        private readonly ListView lvUpdates = new ListView { Location = new Point(12, 12), Size = new Size(360, 220), View = View.Details, FullRowSelect = true, HideSelection = false, MultiSelect = false, Name = "lvUpdates" };
        private readonly SimpleButton sbAddUpdate = new SimpleButton { Text = "Add", Location = new Point(12, 242), Size = new Size(75, 23), Name = "sbAddUpdate" };
        private readonly SimpleButton sbEditUpdate = new SimpleButton { Text = "Edit", Location = new Point(93, 242), Size = new Size(75, 23), Enabled = false, Name = "sbEditUpdate" };
        private readonly SimpleButton sbRemoveUpdate = new SimpleButton { Text = "Remove", Location = new Point(174, 242), Size = new Size(75, 23), Enabled = false, Name = "sbRemoveUpdate" };
        private readonly SimpleButton sbClose = new SimpleButton { Text = "Close", Location = new Point(297, 242), Size = new Size(75, 23), Name = "sbClose" };

        public FrmIgnoreWindowsUpdateList(List<string> updates)
        {
            Updates = updates ?? new List<string>();
            Text = "Windows Updates";
            ClientSize = new Size(384, 277);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
            lvUpdates.Columns.Add("Update Name", 340);
            foreach (var update in Updates) lvUpdates.Items.Add(update);
            Controls.AddRange(new Control[] { lvUpdates, sbAddUpdate, sbEditUpdate, sbRemoveUpdate, sbClose });
            lvUpdates.SelectedIndexChanged += (s, e) => sbEditUpdate.Enabled = sbRemoveUpdate.Enabled = lvUpdates.SelectedItems.Count > 0;
            lvUpdates.DoubleClick += sbEditUpdate_Click;
            sbAddUpdate.Click += sbAddUpdate_Click;
            sbEditUpdate.Click += sbEditUpdate_Click;
            sbRemoveUpdate.Click += sbRemoveUpdate_Click;
            sbClose.Click += sbClose_Click;
        }

        public List<string> Updates { get; private set; }

        private void sbAddUpdate_Click(object sender, EventArgs e)
        {
            using (var frmEdit = new FrmAddEditIgnoreUpdate(null))
            {
                if (frmEdit.ShowDialog() == DialogResult.OK)
                    lvUpdates.Items.Add(frmEdit.UpdateName);
            }
        }

        private void sbEditUpdate_Click(object sender, EventArgs e)
        {
            if (lvUpdates.SelectedItems.Count == 0) return;
            var li = lvUpdates.SelectedItems[0];
            using (var frmEdit = new FrmAddEditIgnoreUpdate(li.Text))
            {
                if (frmEdit.ShowDialog() == DialogResult.OK)
                    li.Text = frmEdit.UpdateName;
            }
        }

        private void sbRemoveUpdate_Click(object sender, EventArgs e)
        {
            if (lvUpdates.SelectedItems.Count == 0) return;
            if (XtraMessageBox.Show("Are you sure you want to remove the selected Update?", "%PRODUCT_NAME% Profile Editor".ExpandMacros(),
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                lvUpdates.Items.Remove(lvUpdates.SelectedItems[0]);
        }

        private void sbClose_Click(object sender, EventArgs e)
        {
            Updates = lvUpdates.Items.Cast<ListViewItem>().Select(li => li.Text).ToList();
            DialogResult = DialogResult.OK;
        }
    }
}
