/*
 * Lets the user view, add, edit and remove a list of Windows patches, each shown as a KB number
 * and description row. The constructor copies the caller's list, and Load turns it into list rows
 * with each patch stored in the row's Tag. The add, edit and remove handlers change only those
 * rows. Clicking Close rebuilds the list from the rows in their order and returns OK, so Updates
 * reflects the edits only after Close.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Dialogs;

internal partial class FrmWindowsUpdateList : XtraForm
{
    /// <summary>
    /// Working list; Close replaces it with a new list built from the rows.
    /// </summary>
    private List<WindowsPatch> _updates = [];

    public FrmWindowsUpdateList(List<WindowsPatch> updates)
    {
        InitializeComponent();

        Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());

        // A null input leaves the list empty. AddRange copies the references into a separate list,
        // so adding or removing rows here never changes the caller's list.
        if (updates != null)
        {
            _updates.AddRange(updates);
        }
    }

    public List<WindowsPatch> Updates => _updates;

    private void FrmWindowsUpdateList_Load(object sender, EventArgs e)
    {
        lvUpdates.Items.Clear();

        foreach (WindowsPatch item in _updates)
        {
            var li = new ListViewItem() { Text = item.KB };
            li.SubItems.Add(item.Description);
            // Close reads patches back from the Tag, so every row must carry its patch here.
            li.Tag = item;

            lvUpdates.Items.Add(li);
        }
    }

    private void lvUpdates_SelectedIndexChanged(object sender, EventArgs e)
    {
        // With MultiSelect off, zero or one row is selected. Edit and remove are enabled only
        // while one is.
        if (lvUpdates.SelectedItems.Count == 0)
        {
            sbRemoveUpdate.Enabled = false;
            sbEditUpdate.Enabled = false;
        }
        else
        {
            sbRemoveUpdate.Enabled = true;
            sbEditUpdate.Enabled = true;
        }
    }

    private void sbClose_Click(object sender, EventArgs e)
    {
        // A fresh list means removed rows drop out and the order follows the rows.
        _updates = [];
        foreach (ListViewItem li in lvUpdates.Items)
        {
            _updates.Add((WindowsPatch)li.Tag);
        }

        DialogResult = DialogResult.OK;
    }

    private void sbAddUpdate_Click(object sender, EventArgs e)
    {
        // Passing null opens the dialog for a new patch. A row is added only if it returns OK.
        using (var frmEdit = new FrmAddEditUpdate(null))
        {
            if (frmEdit.ShowDialog() == DialogResult.OK)
            {
                var li = new ListViewItem() { Text = frmEdit.Patch.KB };
                li.SubItems.Add(frmEdit.Patch.Description);
                li.Tag = frmEdit.Patch;

                lvUpdates.Items.Add(li);
            }
        }
    }

    private void sbEditUpdate_Click(object sender, EventArgs e)
    {
        if (lvUpdates.SelectedItems.Count == 0)
        {
            return;
        }

        ListViewItem li = lvUpdates.SelectedItems[0];
        if (li != null)
        {
            using (var frmEdit = new FrmAddEditUpdate((WindowsPatch)li.Tag))
            {
                if (frmEdit.ShowDialog() == DialogResult.OK)
                {
                    li.Text = frmEdit.Patch.KB;
                    // Sub-item 1 is the description column added with every row.
                    li.SubItems[1].Text = frmEdit.Patch.Description;
                    li.Tag = frmEdit.Patch;
                }
            }
        }
    }

    private void sbRemoveUpdate_Click(object sender, EventArgs e)
    {
        if (lvUpdates.SelectedItems.Count == 0)
        {
            return;
        }

        if (XtraMessageBox.Show("Are you sure you want to remove the selected Update?", "ThinKiosk Profile Editor",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Question) == DialogResult.Yes)
        {
            // Only the row goes here; the patch leaves the list when Close rebuilds it.
            lvUpdates.Items.Remove(lvUpdates.SelectedItems[0]);
        }
    }
}
