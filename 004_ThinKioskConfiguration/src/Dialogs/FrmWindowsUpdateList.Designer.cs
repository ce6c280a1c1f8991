using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;


namespace ThinKiosk.Configuration.Dialogs;

internal partial class FrmWindowsUpdateList : XtraForm
{
    // Form overrides dispose to clean up the component list.
    [DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    // Required by the Windows Form Designer
    private IContainer components;

    // NOTE: The following procedure is required by the Windows Form Designer
    // It can be modified using the Windows Form Designer.  
    // Do not modify it using the code editor.
    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        lvUpdates = new ListView();
        chKBNumber = new ColumnHeader();
        chDescription = new ColumnHeader();
        sbRemoveUpdate = new SimpleButton();
        sbEditUpdate = new SimpleButton();
        sbAddUpdate = new SimpleButton();
        sbClose = new SimpleButton();
        SuspendLayout();
        // 
        // lvUpdates
        // 
        lvUpdates.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
        lvUpdates.Columns.AddRange([chKBNumber, chDescription]);
        lvUpdates.FullRowSelect = true;
        lvUpdates.GridLines = true;
        lvUpdates.HeaderStyle = ColumnHeaderStyle.Nonclickable;
        lvUpdates.Location = new Point(-1, -1);
        lvUpdates.MultiSelect = false;
        lvUpdates.Name = "lvUpdates";
        lvUpdates.Size = new Size(553, 204);
        lvUpdates.TabIndex = 1;
        lvUpdates.UseCompatibleStateImageBehavior = false;
        lvUpdates.View = View.Details;
        lvUpdates.SelectedIndexChanged += lvUpdates_SelectedIndexChanged;
        // 
        // chKBNumber
        // 
        chKBNumber.Text = "KB Number:";
        chKBNumber.Width = 109;
        // 
        // chDescription
        // 
        chDescription.Text = "Description:";
        chDescription.Width = 440;
        // 
        // sbRemoveUpdate
        // 
        sbRemoveUpdate.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
        sbRemoveUpdate.Enabled = false;
        sbRemoveUpdate.Location = new Point(242, 218);
        sbRemoveUpdate.Name = "sbRemoveUpdate";
        sbRemoveUpdate.Size = new Size(109, 23);
        sbRemoveUpdate.TabIndex = 8;
        sbRemoveUpdate.Text = "Remove Update";
        sbRemoveUpdate.Click += sbRemoveUpdate_Click;
        // 
        // sbEditUpdate
        // 
        sbEditUpdate.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
        sbEditUpdate.Enabled = false;
        sbEditUpdate.Location = new Point(127, 218);
        sbEditUpdate.Name = "sbEditUpdate";
        sbEditUpdate.Size = new Size(109, 23);
        sbEditUpdate.TabIndex = 7;
        sbEditUpdate.Text = "Edit Update";
        sbEditUpdate.Click += sbEditUpdate_Click;
        // 
        // sbAddUpdate
        // 
        sbAddUpdate.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
        sbAddUpdate.Location = new Point(12, 218);
        sbAddUpdate.Name = "sbAddUpdate";
        sbAddUpdate.Size = new Size(109, 23);
        sbAddUpdate.TabIndex = 6;
        sbAddUpdate.Text = "Add Update";
        sbAddUpdate.Click += sbAddUpdate_Click;
        // 
        // sbClose
        // 
        sbClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
        sbClose.Location = new Point(466, 218);
        sbClose.Name = "sbClose";
        sbClose.Size = new Size(75, 23);
        sbClose.TabIndex = 9;
        sbClose.Text = "Close";
        sbClose.Click += sbClose_Click;
        // 
        // FrmWindowsUpdateList
        // 
        AutoScaleDimensions = new SizeF(6.0f, 13.0f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(553, 256);
        Controls.Add(sbClose);
        Controls.Add(sbRemoveUpdate);
        Controls.Add(sbEditUpdate);
        Controls.Add(sbAddUpdate);
        Controls.Add(lvUpdates);
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "FrmWindowsUpdateList";
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterParent;
        Text = "Windows Updates";
        Load += FrmWindowsUpdateList_Load;
        ResumeLayout(false);
    }

    internal ListView lvUpdates;
    internal ColumnHeader chKBNumber;
    internal ColumnHeader chDescription;
    internal SimpleButton sbRemoveUpdate;
    internal SimpleButton sbEditUpdate;
    internal SimpleButton sbAddUpdate;
    private SimpleButton sbClose;
}
