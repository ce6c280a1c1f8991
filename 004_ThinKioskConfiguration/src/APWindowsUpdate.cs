/*
 * Edits the Windows Update access-policy section of a TKProfile through DevExpress checkboxes,
 * numeric text boxes and buttons. LoadProfile copies the profile into the controls and keeps the
 * three update lists and the failed-check message in private fields. The buttons open modal
 * dialogs that replace those fields only on OK, and SaveProfile rebuilds the profile values from
 * checkbox states, text and fields. Each checkbox handler enables the controls it governs;
 * InitializeComponent starts them disabled, so setting Checked during LoadProfile brings them in
 * line with the profile.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Mask;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;

namespace ThinKiosk.Configuration
{
    namespace ProfileTabs
    {
        internal class APWindowsUpdate : ProfileTabControl
        {
            /// <summary>
            /// Working lists between load and save: LoadProfile stores the profile's own list
            /// references, a dialog swaps in its result on OK, and SaveProfile writes back whatever
            /// is held, checked or not. They stay null until LoadProfile runs.
            /// </summary>
            private List<string> _wuIgnorePatchList;
            private List<string> _wuIncludePatchList;
            private List<WindowsPatch> _wuPatchList;
            /// <summary>
            /// Only the default-language message is kept; SaveProfile builds a fresh UserMessage
            /// from this value alone.
            /// </summary>
            private UserMessageLang _wmWPFailedUpdateCheck;

            /// <summary>
            /// Can be null, which is why Dispose checks it.
            /// </summary>
            private IContainer components;
            private GroupControl groupControl26;
            internal CheckEdit ceIgnoreUpdates;
            internal SimpleButton sbIgnoreList;
            internal TextEdit teDefinitionUpdatesOlderThan;
            internal LabelControl lcWP10;
            internal CheckEdit ceDefinitionUpdatesOlderThan;
            internal TextEdit teUpdatesOlderThan;
            internal LabelControl lcWP9;
            internal CheckEdit ceUpdatesOlderThan;
            internal CheckEdit ceWPSelectedUpdatesInstalled;
            internal SimpleButton cbWPViewUpdateList;
            internal SimpleButton sbWPEditFailedUpdateCheck;
            internal LabelControl lcWP5;
            internal TextEdit teWPDisplayOnFailedUpdateCheck;
            internal LabelControl labelControl53;
            internal SimpleButton sbIncludeList;
            internal CheckEdit ceIgnore3rdPartyDrivers;
            internal CheckEdit ceIncludeUpdates;

            public APWindowsUpdate()
            {
                InitializeComponent();
            }

            public override void LoadProfile(TKProfile tkProfile)
            {
                // Setting Checked raises CheckedChanged when the value differs, which enables the
                // day box and its label; an unchanged false leaves them disabled as created.
                ceUpdatesOlderThan.Checked = tkProfile.AccessPolicies.WindowsUpdate.UpdatesOlderThan.Enabled;
                teUpdatesOlderThan.Text = tkProfile.AccessPolicies.WindowsUpdate.UpdatesOlderThan.Data.ToString();

                ceDefinitionUpdatesOlderThan.Checked = tkProfile.AccessPolicies.WindowsUpdate.DefinitionUpdatesOlderThan.Enabled;
                teDefinitionUpdatesOlderThan.Text = tkProfile.AccessPolicies.WindowsUpdate.DefinitionUpdatesOlderThan.Data.ToString();
                
                ceIgnoreUpdates.Checked = tkProfile.AccessPolicies.WindowsUpdate.IgnoreUpdates.Enabled;
                _wuIgnorePatchList = tkProfile.AccessPolicies.WindowsUpdate.IgnoreUpdates.Data;

                ceIncludeUpdates.Checked = tkProfile.AccessPolicies.WindowsUpdate.IncludeUpdates.Enabled;
                _wuIncludePatchList = tkProfile.AccessPolicies.WindowsUpdate.IncludeUpdates.Data;
                
                ceIgnore3rdPartyDrivers.Checked = tkProfile.AccessPolicies.WindowsUpdate.Ignore3rdPartyDrivers;

                ceWPSelectedUpdatesInstalled.Checked = tkProfile.AccessPolicies.WindowsUpdate.SelectedUpdatesInstalled.Enabled;
                _wuPatchList = tkProfile.AccessPolicies.WindowsUpdate.SelectedUpdatesInstalled.Data;

                // Day count after which the failed-check message is shown, shown as plain text in
                // a numeric n0 box.
                teWPDisplayOnFailedUpdateCheck.Text = tkProfile.AccessPolicies.WindowsUpdate.FailedUpdateCheckDays.ToString();
                _wmWPFailedUpdateCheck = tkProfile.AccessPolicies.WindowsUpdate.FailedUpdateCheckMessage.Default;
            }

            public override void SaveProfile(TKProfile tkProfile)
            {
                // Day values are saved even when their checkbox is clear, so unchecking keeps the
                // number. Convert.ToInt32 throws FormatException on empty or non-numeric text.
                tkProfile.AccessPolicies.WindowsUpdate.UpdatesOlderThan = new ValueBool<int>(ceUpdatesOlderThan.Checked, Convert.ToInt32(teUpdatesOlderThan.Text));
                tkProfile.AccessPolicies.WindowsUpdate.DefinitionUpdatesOlderThan = new ValueBool<int>(ceDefinitionUpdatesOlderThan.Checked, Convert.ToInt32(teDefinitionUpdatesOlderThan.Text));
                // The list object itself goes into the new ValueBool, so the profile and this tab
                // share it until a dialog replaces the field.
                tkProfile.AccessPolicies.WindowsUpdate.IgnoreUpdates = new ValueBool<List<string>>(ceIgnoreUpdates.Checked, _wuIgnorePatchList);
                tkProfile.AccessPolicies.WindowsUpdate.IncludeUpdates = new ValueBool<List<string>>(ceIncludeUpdates.Checked, _wuIncludePatchList);
                tkProfile.AccessPolicies.WindowsUpdate.SelectedUpdatesInstalled = new ValueBool<List<WindowsPatch>>(ceWPSelectedUpdatesInstalled.Checked, _wuPatchList);
                tkProfile.AccessPolicies.WindowsUpdate.Ignore3rdPartyDrivers = ceIgnore3rdPartyDrivers.Checked;
                tkProfile.AccessPolicies.WindowsUpdate.FailedUpdateCheckDays = Convert.ToInt32(teWPDisplayOnFailedUpdateCheck.Text);
                tkProfile.AccessPolicies.WindowsUpdate.FailedUpdateCheckMessage = new UserMessage { Default = _wmWPFailedUpdateCheck };
            }

            /// <summary>
            /// Enables the day box and its "days" label together with the checkbox; the other
            /// handlers follow the same pattern for their buttons.
            /// </summary>
            private void ceUpdatesOlderThan_CheckedChanged(object sender, EventArgs e)
            {
                teUpdatesOlderThan.Enabled = ceUpdatesOlderThan.Checked;
                lcWP9.Enabled = ceUpdatesOlderThan.Checked;
            }

            private void ceDefinitionUpdatesOlderThan_CheckedChanged(object sender, EventArgs e)
            {
                teDefinitionUpdatesOlderThan.Enabled = ceDefinitionUpdatesOlderThan.Checked;
                lcWP10.Enabled = ceDefinitionUpdatesOlderThan.Checked;
            }

            private void ceIgnoreUpdates_CheckedChanged(object sender, EventArgs e)
            {
                sbIgnoreList.Enabled = ceIgnoreUpdates.Checked;
            }
            
            private void ceWPSelectedUpdatesInstalled_CheckedChanged(object sender, EventArgs e)
            {
                cbWPViewUpdateList.Enabled = ceWPSelectedUpdatesInstalled.Checked;
            }

            private void sbIgnoreList_Click(object sender, EventArgs e)
            {
                // The dialog receives the current list and the field changes only on OK; Cancel
                // keeps the old list. The using block disposes the form after it closes.
                using (var frm = new FrmIgnoreWindowsUpdateList(_wuIgnorePatchList))
                {
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        _wuIgnorePatchList = frm.Updates;
                    }
                }
            }

            private void cbWPViewUpdateList_Click(object sender, EventArgs e)
            {
                // Same OK-only replacement as the ignore list, but with a list of WindowsPatch
                // objects instead of strings.
                using (var frm = new FrmWindowsUpdateList(_wuPatchList))
                {
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        _wuPatchList = frm.Updates;
                    }
                }
            }

            private void sbWPEditFailedUpdateCheck_Click(object sender, EventArgs e)
            {
                // The edited message replaces the held default only on OK.
                using (var frm = new FrmUserMessage("User Message", _wmWPFailedUpdateCheck))
                {
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        _wmWPFailedUpdateCheck = frm.UpdatedMessage;
                    }
                }
            }

            private void sbIncludeList_Click(object sender, EventArgs e)
            {
                // The include list reuses the ignore-list dialog class; only the field it reads
                // and writes differs.
                using (var frm = new FrmIgnoreWindowsUpdateList(_wuIncludePatchList))
                {
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        _wuIncludePatchList = frm.Updates;
                    }
                }
            }

            private void ceIncludeUpdates_CheckedChanged(object sender, EventArgs e)
            {
                sbIncludeList.Enabled = ceIncludeUpdates.Checked;
            }

            protected override void Dispose(bool disposing)
            {
                // Container-owned components are released only on an explicit dispose, not from a
                // finalizer.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
                base.Dispose(disposing);
            }

            /// <summary>
            /// BeginInit and SuspendLayout bracket all property setup so editors and layout settle
            /// once at EndInit and ResumeLayout. Day boxes, labels and list buttons start disabled
            /// until their checkbox is ticked.
            /// </summary>
            private void InitializeComponent()
            {
                groupControl26 = new GroupControl();
                sbIncludeList = new SimpleButton();
                ceIgnore3rdPartyDrivers = new CheckEdit();
                ceIncludeUpdates = new CheckEdit();
                labelControl53 = new LabelControl();
                sbWPEditFailedUpdateCheck = new SimpleButton();
                lcWP5 = new LabelControl();
                teWPDisplayOnFailedUpdateCheck = new TextEdit();
                ceIgnoreUpdates = new CheckEdit();
                sbIgnoreList = new SimpleButton();
                teDefinitionUpdatesOlderThan = new TextEdit();
                lcWP10 = new LabelControl();
                ceDefinitionUpdatesOlderThan = new CheckEdit();
                teUpdatesOlderThan = new TextEdit();
                lcWP9 = new LabelControl();
                ceUpdatesOlderThan = new CheckEdit();
                ceWPSelectedUpdatesInstalled = new CheckEdit();
                cbWPViewUpdateList = new SimpleButton();
                ((ISupportInitialize)groupControl26).BeginInit();
                groupControl26.SuspendLayout();
                ((ISupportInitialize)ceIgnore3rdPartyDrivers.Properties).BeginInit();
                ((ISupportInitialize)ceIncludeUpdates.Properties).BeginInit();
                ((ISupportInitialize)teWPDisplayOnFailedUpdateCheck.Properties).BeginInit();
                ((ISupportInitialize)ceIgnoreUpdates.Properties).BeginInit();
                ((ISupportInitialize)teDefinitionUpdatesOlderThan.Properties).BeginInit();
                ((ISupportInitialize)ceDefinitionUpdatesOlderThan.Properties).BeginInit();
                ((ISupportInitialize)teUpdatesOlderThan.Properties).BeginInit();
                ((ISupportInitialize)ceUpdatesOlderThan.Properties).BeginInit();
                ((ISupportInitialize)ceWPSelectedUpdatesInstalled.Properties).BeginInit();
                SuspendLayout();
                // 
                // groupControl26
                // 
                groupControl26.Controls.Add(sbIncludeList);
                groupControl26.Controls.Add(ceIgnore3rdPartyDrivers);
                groupControl26.Controls.Add(ceIncludeUpdates);
                groupControl26.Controls.Add(labelControl53);
                groupControl26.Controls.Add(sbWPEditFailedUpdateCheck);
                groupControl26.Controls.Add(lcWP5);
                groupControl26.Controls.Add(teWPDisplayOnFailedUpdateCheck);
                groupControl26.Controls.Add(ceIgnoreUpdates);
                groupControl26.Controls.Add(sbIgnoreList);
                groupControl26.Controls.Add(teDefinitionUpdatesOlderThan);
                groupControl26.Controls.Add(lcWP10);
                groupControl26.Controls.Add(ceDefinitionUpdatesOlderThan);
                groupControl26.Controls.Add(teUpdatesOlderThan);
                groupControl26.Controls.Add(lcWP9);
                groupControl26.Controls.Add(ceUpdatesOlderThan);
                groupControl26.Controls.Add(ceWPSelectedUpdatesInstalled);
                groupControl26.Controls.Add(cbWPViewUpdateList);
                groupControl26.Dock = DockStyle.Top;
                groupControl26.Location = new Point(0, 0);
                groupControl26.Name = "groupControl26";
                groupControl26.Size = new Size(674, 270);
                groupControl26.TabIndex = 2;
                groupControl26.Text = "Configure Windows Update Settings";
                // 
                // sbIncludeList
                // 
                sbIncludeList.Enabled = false;
                sbIncludeList.Location = new Point(216, 112);
                sbIncludeList.Name = "sbIncludeList";
                sbIncludeList.Size = new Size(109, 23);
                sbIncludeList.TabIndex = 28;
                sbIncludeList.Text = "View include list";
                sbIncludeList.Click += new EventHandler(sbIncludeList_Click);
                // 
                // ceIgnore3rdPartyDrivers
                // 
                ceIgnore3rdPartyDrivers.Location = new Point(25, 141);
                ceIgnore3rdPartyDrivers.Name = "ceIgnore3rdPartyDrivers";
                ceIgnore3rdPartyDrivers.Properties.AutoWidth = true;
                ceIgnore3rdPartyDrivers.Properties.Caption = "Ignore 3rd party driver updates";
                ceIgnore3rdPartyDrivers.Size = new Size(175, 19);
                ceIgnore3rdPartyDrivers.TabIndex = 27;
                // 
                // ceIncludeUpdates
                // 
                ceIncludeUpdates.Location = new Point(25, 114);
                ceIncludeUpdates.Name = "ceIncludeUpdates";
                ceIncludeUpdates.Properties.AutoWidth = true;
                ceIncludeUpdates.Properties.Caption = "Only include the following updates";
                ceIncludeUpdates.Size = new Size(186, 19);
                ceIncludeUpdates.TabIndex = 26;
                ceIncludeUpdates.CheckedChanged += new EventHandler(ceIncludeUpdates_CheckedChanged);
                // 
                // labelControl53
                // 
                labelControl53.Location = new Point(25, 200);
                labelControl53.Name = "labelControl53";
                labelControl53.Size = new Size(410, 13);
                labelControl53.TabIndex = 25;
                labelControl53.Text = "Display the following message if a Windows Update check cannot be performed within";
                // 
                // sbWPEditFailedUpdateCheck
                // 
                sbWPEditFailedUpdateCheck.Location = new Point(43, 219);
                sbWPEditFailedUpdateCheck.Name = "sbWPEditFailedUpdateCheck";
                sbWPEditFailedUpdateCheck.Size = new Size(109, 23);
                sbWPEditFailedUpdateCheck.TabIndex = 24;
                sbWPEditFailedUpdateCheck.Text = "Edit Message";
                sbWPEditFailedUpdateCheck.Click += new EventHandler(sbWPEditFailedUpdateCheck_Click);
                // 
                // lcWP5
                // 
                lcWP5.Location = new Point(508, 200);
                lcWP5.Name = "lcWP5";
                lcWP5.Size = new Size(31, 13);
                lcWP5.TabIndex = 23;
                lcWP5.Text = "(days)";
                // 
                // teWPDisplayOnFailedUpdateCheck
                // 
                teWPDisplayOnFailedUpdateCheck.Location = new Point(441, 197);
                teWPDisplayOnFailedUpdateCheck.Name = "teWPDisplayOnFailedUpdateCheck";
                teWPDisplayOnFailedUpdateCheck.Properties.Mask.EditMask = "n0";
                teWPDisplayOnFailedUpdateCheck.Properties.Mask.MaskType = MaskType.Numeric;
                teWPDisplayOnFailedUpdateCheck.Size = new Size(61, 20);
                teWPDisplayOnFailedUpdateCheck.TabIndex = 22;
                // 
                // ceIgnoreUpdates
                // 
                ceIgnoreUpdates.Location = new Point(25, 85);
                ceIgnoreUpdates.Name = "ceIgnoreUpdates";
                ceIgnoreUpdates.Properties.AutoWidth = true;
                ceIgnoreUpdates.Properties.Caption = "Ignore the following updates";
                ceIgnoreUpdates.Size = new Size(160, 19);
                ceIgnoreUpdates.TabIndex = 17;
                ceIgnoreUpdates.CheckedChanged += new EventHandler(ceIgnoreUpdates_CheckedChanged);
                // 
                // sbIgnoreList
                // 
                sbIgnoreList.Enabled = false;
                sbIgnoreList.Location = new Point(216, 83);
                sbIgnoreList.Name = "sbIgnoreList";
                sbIgnoreList.Size = new Size(109, 23);
                sbIgnoreList.TabIndex = 18;
                sbIgnoreList.Text = "View ignore list";
                sbIgnoreList.Click += new EventHandler(sbIgnoreList_Click);
                // 
                // teDefinitionUpdatesOlderThan
                // 
                teDefinitionUpdatesOlderThan.Enabled = false;
                teDefinitionUpdatesOlderThan.Location = new Point(216, 60);
                teDefinitionUpdatesOlderThan.Name = "teDefinitionUpdatesOlderThan";
                teDefinitionUpdatesOlderThan.Properties.Mask.EditMask = "n0";
                teDefinitionUpdatesOlderThan.Properties.Mask.MaskType = MaskType.Numeric;
                teDefinitionUpdatesOlderThan.Size = new Size(61, 20);
                teDefinitionUpdatesOlderThan.TabIndex = 15;
                // 
                // lcWP10
                // 
                lcWP10.Enabled = false;
                lcWP10.Location = new Point(283, 63);
                lcWP10.Name = "lcWP10";
                lcWP10.Size = new Size(23, 13);
                lcWP10.TabIndex = 16;
                lcWP10.Text = "days";
                // 
                // ceDefinitionUpdatesOlderThan
                // 
                ceDefinitionUpdatesOlderThan.Location = new Point(25, 60);
                ceDefinitionUpdatesOlderThan.Name = "ceDefinitionUpdatesOlderThan";
                ceDefinitionUpdatesOlderThan.Properties.AutoWidth = true;
                ceDefinitionUpdatesOlderThan.Properties.Caption = "Only definition updates older than";
                ceDefinitionUpdatesOlderThan.Size = new Size(185, 19);
                ceDefinitionUpdatesOlderThan.TabIndex = 14;
                ceDefinitionUpdatesOlderThan.CheckedChanged += new EventHandler(ceDefinitionUpdatesOlderThan_CheckedChanged);
                // 
                // teUpdatesOlderThan
                // 
                teUpdatesOlderThan.Enabled = false;
                teUpdatesOlderThan.Location = new Point(168, 35);
                teUpdatesOlderThan.Name = "teUpdatesOlderThan";
                teUpdatesOlderThan.Properties.Mask.EditMask = "n0";
                teUpdatesOlderThan.Properties.Mask.MaskType = MaskType.Numeric;
                teUpdatesOlderThan.Size = new Size(61, 20);
                teUpdatesOlderThan.TabIndex = 12;
                // 
                // lcWP9
                // 
                lcWP9.Enabled = false;
                lcWP9.Location = new Point(235, 38);
                lcWP9.Name = "lcWP9";
                lcWP9.Size = new Size(23, 13);
                lcWP9.TabIndex = 13;
                lcWP9.Text = "days";
                // 
                // ceUpdatesOlderThan
                // 
                ceUpdatesOlderThan.Location = new Point(25, 35);
                ceUpdatesOlderThan.Name = "ceUpdatesOlderThan";
                ceUpdatesOlderThan.Properties.AutoWidth = true;
                ceUpdatesOlderThan.Properties.Caption = "Only updates older than";
                ceUpdatesOlderThan.Size = new Size(138, 19);
                ceUpdatesOlderThan.TabIndex = 11;
                ceUpdatesOlderThan.CheckedChanged += new EventHandler(ceUpdatesOlderThan_CheckedChanged);
                // 
                // ceWPSelectedUpdatesInstalled
                // 
                ceWPSelectedUpdatesInstalled.Location = new Point(25, 166);
                ceWPSelectedUpdatesInstalled.Name = "ceWPSelectedUpdatesInstalled";
                ceWPSelectedUpdatesInstalled.Properties.Caption = "The below updates must also be installed";
                ceWPSelectedUpdatesInstalled.Size = new Size(223, 19);
                ceWPSelectedUpdatesInstalled.TabIndex = 19;
                ceWPSelectedUpdatesInstalled.CheckedChanged += new EventHandler(ceWPSelectedUpdatesInstalled_CheckedChanged);
                // 
                // cbWPViewUpdateList
                // 
                cbWPViewUpdateList.Enabled = false;
                cbWPViewUpdateList.Location = new Point(254, 164);
                cbWPViewUpdateList.Name = "cbWPViewUpdateList";
                cbWPViewUpdateList.Size = new Size(109, 23);
                cbWPViewUpdateList.TabIndex = 20;
                cbWPViewUpdateList.Text = "View update list";
                cbWPViewUpdateList.Click += new EventHandler(cbWPViewUpdateList_Click);
                // 
                // APWindowsUpdate
                // 
                AutoScaleDimensions = new SizeF(6F, 13F);
                AutoScaleMode = AutoScaleMode.Font;
                Category = "Windows Update";
                Controls.Add(groupControl26);
                Name = "APWindowsUpdate";
                Size = new Size(674, 568);
                ((ISupportInitialize)groupControl26).EndInit();
                groupControl26.ResumeLayout(false);
                groupControl26.PerformLayout();
                ((ISupportInitialize)ceIgnore3rdPartyDrivers.Properties).EndInit();
                ((ISupportInitialize)ceIncludeUpdates.Properties).EndInit();
                ((ISupportInitialize)teWPDisplayOnFailedUpdateCheck.Properties).EndInit();
                ((ISupportInitialize)ceIgnoreUpdates.Properties).EndInit();
                ((ISupportInitialize)teDefinitionUpdatesOlderThan.Properties).EndInit();
                ((ISupportInitialize)ceDefinitionUpdatesOlderThan.Properties).EndInit();
                ((ISupportInitialize)teUpdatesOlderThan.Properties).EndInit();
                ((ISupportInitialize)ceUpdatesOlderThan.Properties).EndInit();
                ((ISupportInitialize)ceWPSelectedUpdatesInstalled.Properties).EndInit();
                ResumeLayout(false);
            }
        }
    }
}
