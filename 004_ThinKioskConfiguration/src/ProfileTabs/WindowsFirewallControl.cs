/*
 * Provides a profile-editor tab that moves a profile's Windows firewall settings into WinForms and
 * DevExpress controls and back again. LoadProfile copies the settings into checkboxes, combo
 * boxes, a rule list and a stored failure message. SaveProfile rebuilds the settings from those
 * controls. Each list row holds its FirewallRule in Tag, so add, edit, paste, import, export and
 * save all build rows through FirewallRuleToListViewItem and read the rule back from Tag. Checkbox
 * handlers enable dependent controls, and EnableDisableControls reruns them so the whole tab
 * follows the master checkbox.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class WindowsFirewallControl : ThinKiosk.Configuration.Controls.ProfileTabControl
    {
        /// <summary>
        /// Supplies the copy and paste entries of the rule list's context menu. Pasted rules get a
        /// non-clashing name before they become rows.
        /// </summary>
        private readonly ClipboardMenuHelper menuHelper;
        /// <summary>
        /// Wires the Delete menu item to a confirmation prompt that removes the selected row.
        /// </summary>
        private readonly RemoveActionHelper removeHelper;
        private readonly ListViewDragHelper dragHelper;

        /// <summary>
        /// Product edition passed to the constructor; used for the license check and for expanding
        /// the product name in the delete prompt.
        /// </summary>
        private ProductType currentProduct;
        /// <summary>
        /// Failure message shown when the settings cannot be applied. LoadProfile sets it to the
        /// profile's own Default message object, and the Edit Message dialog replaces it only on
        /// OK.
        /// </summary>
        private UserMessageLang _wmFWFailed;

        private IContainer components;
        private GroupControl groupControl39;
        internal LabelControl lblRequireEnterprisePlus;
        private Panel panelFirewallSettings;
        internal LabelControl labelControl58;
        private CheckEdit ceFWAllowTKNoApp;
        private CheckEdit ceFWAllowTK;
        internal SimpleButton sbFirewallFailedMessage;
        private CheckEdit ceFWCloseTK;
        internal CheckEdit ceTKStop;
        private LabelControl labelControl47;
        private LabelControl labelControl50;
        internal CheckEdit ceReapplyFirewallSettings;
        private LabelControl lcFirewallReapply;
        private NumericUpDown nudReapplyFirewallSettings;
        internal CheckEdit ceHideNotifications;
        private LabelControl labelControl56;
        internal CheckEdit ceDisableLocalRules;
        internal ListView lvRules;
        internal ColumnHeader chRuleName;
        private ColumnHeader chDirection;
        internal ColumnHeader chEnabled;
        private ColumnHeader chAction;
        internal ColumnHeader chProgram;
        internal ColumnHeader chLocalAddress;
        private ColumnHeader chRemoteAddress;
        private ColumnHeader chProtocol;
        private ColumnHeader chLocalPort;
        private ColumnHeader chRemotePort;
        private ComboBoxEdit cbeFirewallState;
        internal CheckEdit ceCustomRules;
        private Label label18;
        private LabelControl labelControl60;
        private ComboBoxEdit cbeInboundConn;
        private ComboBoxEdit cbeOutboundConn;
        internal CheckEdit ceFirewall;
        internal ContextMenuStrip cmsFirewall;
        internal ToolStripMenuItem tsmiAddFirewallRule;
        internal ToolStripMenuItem tsmiEditFirewallRule;
        private ToolStripMenuItem tsmiDeleteFirewallRule;
        internal CheckEdit ceDropConnections;
        private ColumnHeader chProfile;

        public WindowsFirewallControl(ProductType product)
        {
            currentProduct = product;
            InitializeComponent();

            // The "requires Enterprise Plus" notice is visible by default and is hidden only when
            // the product has that capability.
            if (ProductManager.IsEnabled(currentProduct, ProductCapabilities.TK_Enterprise_Plus))
            {
                lblRequireEnterprisePlus.Visible = false;
            }

            // Copying is offered only while a row is selected. With MultiSelect off,
            // SelectedItems[0] is that single row and its Tag is the rule.
            menuHelper = new ClipboardMenuHelper(cmsFirewall, lvRules)
            {
                AddHandler = new ClipboardHandler<FirewallRule>
                {
                    QueryCopyHandler = () => lvRules.SelectedItems.Count > 0,
                    CopyDataHandler = () => (FirewallRule)(lvRules.SelectedItems[0]?.Tag),
                    PasteDataHandler = (rule) =>
                    {
                        // The formatter turns index n into " (Copy n)", and names are compared
                        // case-insensitively against existing row texts, so "web" clashes with
                        // "Web".
                        rule.Name = ClipboardMenuHelper.FindNextName(rule.Name, lvRules.Items,
                            index => $" (Copy {index})", (item, name) => item.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

                        lvRules.Items.Add(FirewallRuleToListViewItem(rule));
                    }
                }
            };

            removeHelper = new RemoveActionHelper(tsmiDeleteFirewallRule, lvRules)
            {
                QueryRemoveHandler = () => lvRules.Enabled && lvRules.SelectedItems.Count > 0,
                RemoveActionHandler = () =>
                {
                    if (XtraMessageBox.Show("Are you sure you want to remove the selected firewall rule?",
                        Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        lvRules.Items.Remove(lvRules.SelectedItems[0]);
                    }
                }
            };

            dragHelper = new ListViewDragHelper(lvRules);
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            ceFirewall.Checked = tkProfile.EndPointProtection.FirewallSettings.Enabled;

            // Combo index 0 is "On" and 1 is "Off", so true selects 0.
            cbeFirewallState.SelectedIndex = tkProfile.EndPointProtection.FirewallSettings.FirewallState ? 0 : 1;

            // Index order follows the designer items "Block (default)", "Block all connections",
            // "Allow". Any other enum value leaves the current selection unchanged.
            switch (tkProfile.EndPointProtection.FirewallSettings.InboundConnection)
            {
                case FirewallConnectionActionInbound.BlockDefault:
                    cbeInboundConn.SelectedIndex = 0;
                    break;

                case FirewallConnectionActionInbound.BlockDefaultAll:
                    cbeInboundConn.SelectedIndex = 1;
                    break;

                case FirewallConnectionActionInbound.AllowDefault:
                    cbeInboundConn.SelectedIndex = 2;
                    break;
            }

            // The outbound combo lists "Block" first, so the index order is the reverse of the
            // case order here.
            switch (tkProfile.EndPointProtection.FirewallSettings.OutboundConnection)
            {
                case FirewallConnectionActionOutbound.Allow:
                    cbeOutboundConn.SelectedIndex = 1;
                    break;

                case FirewallConnectionActionOutbound.Block:
                    cbeOutboundConn.SelectedIndex = 0;
                    break;
            }

            ceDropConnections.Checked = tkProfile.EndPointProtection.FirewallSettings.DropEstablishedConnections;

            ceDisableLocalRules.Checked = tkProfile.EndPointProtection.FirewallSettings.DisableExistingFirewallRules;

            ceHideNotifications.Checked = tkProfile.EndPointProtection.FirewallSettings.HideNotifications;

            ceCustomRules.Checked = tkProfile.EndPointProtection.FirewallSettings.ApplyCustomRules;

            // Clearing first keeps rows from a previously loaded profile from mixing with this
            // one.
            lvRules.Items.Clear();

            foreach (var rule in tkProfile.EndPointProtection.FirewallSettings.FirewallRules)
            {
                lvRules.Items.Add(FirewallRuleToListViewItem(rule));
            }

            // Sizes columns to their header text only, so long data values may be cut off.
            lvRules.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize);

            // Index 10 is the last of the eleven columns added in the designer, Remote Port. This
            // must follow AutoResizeColumns, which would otherwise give it a width again.
            lvRules.Columns[10].Width = 0;

            ceReapplyFirewallSettings.Checked = tkProfile.EndPointProtection.FirewallSettings.ReapplyFirewallSettings.Enabled;

            // NumericUpDown throws when the value lies outside its 5 to 360 range, so a stored
            // value such as 0 fails here.
            nudReapplyFirewallSettings.Value = tkProfile.EndPointProtection.FirewallSettings.ReapplyFirewallSettings.Data;

            // This seeds a default line into the loaded profile object itself, so the profile is
            // changed even if the user never saves.
            if (tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default.Message.Count == 0)
            {
                tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default.Message.Add("There was a problem applying the Firewall Settings");
            }

            _wmFWFailed = tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default;

            // Any unlisted value falls back to Close, matching the CloseTK case.
            switch (tkProfile.EndPointProtection.FirewallSettings.ContinueAfterNotificationMessage)
            {
                case ContinueAction.CloseTK: ceFWCloseTK.Checked = true; break;
                case ContinueAction.AllowTKWithException: ceFWAllowTK.Checked = true; break;
                case ContinueAction.AllowTKWithoutException: ceFWAllowTKNoApp.Checked = true; break;
                default:
                    ceFWCloseTK.Checked = true;
                    break;
            }

            ceTKStop.Checked = tkProfile.EndPointProtection.FirewallSettings.StopTKStart;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Each value is written straight into the profile as it is read, so the profile is
            // partly updated before the checks below can throw.
            tkProfile.EndPointProtection.FirewallSettings.Enabled = ceFirewall.Checked;

            if (cbeFirewallState.SelectedIndex == 0)
            {
                tkProfile.EndPointProtection.FirewallSettings.FirewallState = true;
            }
            else
            {
                tkProfile.EndPointProtection.FirewallSettings.FirewallState = false;
            }

            if (cbeInboundConn.SelectedIndex == 0)
            {
                tkProfile.EndPointProtection.FirewallSettings.InboundConnection = FirewallConnectionActionInbound.BlockDefault;
            }
            else if (cbeInboundConn.SelectedIndex == 1)
            {
                tkProfile.EndPointProtection.FirewallSettings.InboundConnection = FirewallConnectionActionInbound.BlockDefaultAll;
            }
            else if (cbeInboundConn.SelectedIndex == 2)
            {
                tkProfile.EndPointProtection.FirewallSettings.InboundConnection = FirewallConnectionActionInbound.AllowDefault;
            }

            if (cbeOutboundConn.SelectedIndex == 0)
            {
                tkProfile.EndPointProtection.FirewallSettings.OutboundConnection = FirewallConnectionActionOutbound.Block;
            }
            else if (cbeOutboundConn.SelectedIndex == 1)
            {
                tkProfile.EndPointProtection.FirewallSettings.OutboundConnection = FirewallConnectionActionOutbound.Allow;
            }

            tkProfile.EndPointProtection.FirewallSettings.DropEstablishedConnections = ceDropConnections.Checked;

            tkProfile.EndPointProtection.FirewallSettings.DisableExistingFirewallRules = ceDisableLocalRules.Checked;

            tkProfile.EndPointProtection.FirewallSettings.HideNotifications = ceHideNotifications.Checked;

            tkProfile.EndPointProtection.FirewallSettings.ApplyCustomRules = ceCustomRules.Checked;

            // The old list is replaced rather than merged. Rows are saved in list order, and the
            // list sorts ascending by name, so saved rules come out alphabetical.
            tkProfile.EndPointProtection.FirewallSettings.FirewallRules = new List<FirewallRule>();

            // Tag is typed as object; the dynamic item lets Add bind to the FirewallRule in Tag at
            // run time.
            foreach (dynamic item in lvRules.Items)
            {
                tkProfile.EndPointProtection.FirewallSettings.FirewallRules.Add(item.Tag);
            }

            // The decimal value is cast to int. The control's range keeps it between 5 and 360.
            tkProfile.EndPointProtection.FirewallSettings.ReapplyFirewallSettings = new ValueBool<int>(
                ceReapplyFirewallSettings.Checked,
                (int)nudReapplyFirewallSettings.Value);

            tkProfile.EndPointProtection.FirewallSettings.StopTKStart = ceTKStop.Checked;

            // Wraps only the stored Default message in a new UserMessage, so any other parts of
            // the previous UserMessage are not carried over.
            tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage = new UserMessage()
            {
                Default = _wmFWFailed
            };

            bool TKStopOnFailure = false;

            // The Enabled getter also reads false while a parent panel is disabled, so the message
            // checks run only when the firewall control is switched on.
            if (ceTKStop.Checked && ceTKStop.Enabled)
            {
                TKStopOnFailure = true;
            }

            if (TKStopOnFailure && string.IsNullOrEmpty(tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default.Title))
            {
                // When this throws, ContinueAfterNotificationMessage below has not been written,
                // while the fields above it already have.
                throw new Exception("You must supply a Firewall Settings not applied message title");
            }

            if (TKStopOnFailure && tkProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default.Message.Count == 0)
            {
                throw new Exception("You must supply a Firewall Settings not applied message ");
            }

            // The three radio buttons share group 4, so at most one is checked. If none is
            // checked, the final branch saves AllowTKWithoutException.
            if (ceFWCloseTK.Checked)
            {
                tkProfile.EndPointProtection.FirewallSettings.ContinueAfterNotificationMessage = ContinueAction.CloseTK;
            }
            else if (ceFWAllowTK.Checked)
            {
                tkProfile.EndPointProtection.FirewallSettings.ContinueAfterNotificationMessage = ContinueAction.AllowTKWithException;
            }
            else
            {
                tkProfile.EndPointProtection.FirewallSettings.ContinueAfterNotificationMessage = ContinueAction.AllowTKWithoutException;
            }
        }

        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            // Declares firewall rules as the only item type this tab can export.
            return new[] { (typeof(FirewallRule), "Windows Firewall Rules") };
        }

        /// <summary>
        /// Yields each row's rule with its display name. Any other type yields nothing.
        /// </summary>
        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            if (type == typeof(FirewallRule))
            {
                foreach (ListViewItem item in lvRules.Items)
                {
                    yield return (item.Tag, item.Text);
                }
            }
        }

        /// <summary>
        /// Accepts only FirewallRule items. The rule is renamed in place to a free name, and that
        /// name is returned through text for the caller.
        /// </summary>
        public override bool TryImportItem(object item, out string text)
        {
            text = string.Empty;

            if (item is FirewallRule rule)
            {
                text = ClipboardMenuHelper.FindNextName(rule.Name, lvRules.Items,
                    index => $" (Copy {index})", (listItem, name) => listItem.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

                rule.Name = text;

                lvRules.Items.Add(FirewallRuleToListViewItem(rule));

                return true;
            }

            return false;
        }

        private ListViewItem FirewallRuleToListViewItem(FirewallRule rule)
        {
            // Sub-items must keep the column order set in the designer: Name, Profile, Direction,
            // Enabled, Action, Program, Local Address, Remote Address, Protocol, Local Port,
            // Remote Port. Tag keeps the rule object itself for saving and editing.
            ListViewItem item = new ListViewItem
            {
                Text = rule.Name,
                SubItems =
                {
                    $"{rule.Profile}",
                    rule.Direction.ToString(),
                    rule.Enabled.ToString(),
                    rule.Allowed ? "Allow" : "Block",
                    rule.ProgramPath.Enabled ? rule.ProgramPath.Data : "Any",

                    rule.LocalAddresses.Enabled ? rule.LocalAddresses.Data : "Any",
                    rule.RemoteAddresses.Enabled ? rule.RemoteAddresses.Data : "Any",

                    ((rule.Protocol == null) ? "Any" : (
                                (rule.Protocol == 6) ? "TCP" : ((rule.Protocol == 17) ? "UDP" : ($"{rule.Protocol}"))
                                    )
                    ),

                    rule.LocalPorts.Enabled ? rule.LocalPorts.Data : "Any",

                    rule.RemotePorts.Enabled ? rule.RemotePorts.Data : "Any",

                },
                Tag = rule
            };

            // Protocol shows "Any" for null, "TCP" for 6 and "UDP" for 17. Any other number is
            // shown as is, for example 1 becomes "1".
            return item;
        }

        // Event handlers

        private void ceFirewall_CheckedChanged(object sender, EventArgs e)
        {
            EnableDisableControls(ceFirewall.Checked);
        }

        private void cbeFirewallState_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The connection combos are usable only when the state is "On" (index 0) and the
            // master checkbox is checked, for example On with the checkbox cleared still disables
            // them.
            bool enable = cbeFirewallState.SelectedIndex.Equals(0);

            // If the firewall control is off then inbound/outbound connections
            // are disabled.
            if (!ceFirewall.Checked)
            {
                enable = false;
            }

            cbeInboundConn.Enabled = enable;
            cbeOutboundConn.Enabled = enable;
        }

        /// <summary>
        /// Disabling the panel alone does not reset each child's own Enabled value, so the
        /// dependent handlers are rerun with null arguments to recompute their rules. None of them
        /// reads sender or e.
        /// </summary>
        private void EnableDisableControls(bool enable)
        {
            panelFirewallSettings.Enabled = enable;
            cbeFirewallState_SelectedIndexChanged(null, null);
            ceCustomRules_CheckedChanged(null, null);

            ceTKStop_CheckedChanged(null, null);
            ceReapplyFirewallSettings_CheckedChanged(null, null);
        }

        private void sbFirewallFailedMessage_Click(object sender, EventArgs e)
        {
            // The dialog works from the stored message, and the field is replaced only when the
            // user confirms with OK.
            using (FrmUserMessage frm = new FrmUserMessage("User Message", _wmFWFailed))
            {
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    _wmFWFailed = frm.UpdatedMessage;
                }
            }
        }

        private void ceCustomRules_CheckedChanged(object sender, EventArgs e)
        {
            // Custom rules stay uneditable while the firewall control is off, even when their own
            // box is checked.
            lvRules.Enabled = ceCustomRules.Checked && ceFirewall.Checked;
        }

        /// <summary>
        /// Add follows the list's enabled state, and Edit also needs a selected row. The Delete
        /// item is left to the remove helper.
        /// </summary>
        private void cmsFirewall_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            tsmiAddFirewallRule.Enabled = lvRules.Enabled;
            tsmiEditFirewallRule.Enabled = lvRules.Enabled && lvRules.SelectedItems.Count > 0;
        }

        private void tsmiAddFirewallRule_Click(object sender, EventArgs e)
        {
            // Passing null opens the dialog for a new rule instead of an existing one.
            using (FrmAddFirewallRule dlg = new FrmAddFirewallRule(null))
            {
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    lvRules.Items.Add(FirewallRuleToListViewItem(dlg.FirewallRule));
                }
            }
        }

        private void tsmiEditFirewallRule_Click(object sender, EventArgs e)
        {
            if (lvRules.SelectedItems.Count == 1)
            {
                EditRule();
            }
        }

        private void EditRule()
        {
            // The count is checked here as well because double-click and Enter reach this method
            // without the menu's check.
            if (lvRules.SelectedItems.Count == 1)
            {
                using (FrmAddFirewallRule dlg = new FrmAddFirewallRule((FirewallRule)lvRules.SelectedItems[0].Tag))
                {
                    if (dlg.ShowDialog() == DialogResult.OK)
                    {
                        // The row is replaced rather than updated in place. Because the list sorts
                        // by name, the new row may land elsewhere, so its index is looked up
                        // before it is reselected.
                        lvRules.SelectedItems[0].Remove();
                        var item = FirewallRuleToListViewItem(dlg.FirewallRule);
                        lvRules.Items.Add(item);
                        var itemIndex = lvRules.Items.IndexOf(item);

                        lvRules.Items[itemIndex].Focused = true;
                        lvRules.Items[itemIndex].Selected = true;
                    }
                }
            }
        }

        private void lvRules_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            EditRule();
        }

        private void lvRules_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyData includes modifiers, so Shift+Enter or Ctrl+Enter does not open the editor.
            if (e.KeyData == Keys.Enter)
            {
                EditRule();
            }
        }

        private void ceTKStop_CheckedChanged(object sender, EventArgs e)
        {
            // The message button, the three follow-up radios and their label are usable only while
            // the show-message option is checked.
            sbFirewallFailedMessage.Enabled = ceTKStop.Checked;
            ceFWAllowTK.Enabled = ceTKStop.Checked;
            ceFWAllowTKNoApp.Enabled = ceTKStop.Checked;
            ceFWCloseTK.Enabled = ceTKStop.Checked;
            labelControl58.Enabled = ceTKStop.Checked;
        }

        private void ceReapplyFirewallSettings_CheckedChanged(object sender, EventArgs e)
        {
            // The interval box is editable only while reapplying is turned on.
            nudReapplyFirewallSettings.Enabled = ceReapplyFirewallSettings.Checked;
        }

        protected override void Dispose(bool disposing)
        {
            // components owns the context menu created with it. The other controls are released
            // through the Controls collection by base.Dispose.
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. The settings panel starts disabled, and the only path that enables it
        /// in this code is ceFirewall's CheckedChanged handler. LoadProfile fires that handler only
        /// when the loaded value differs from the current check state, so loading a disabled
        /// setting leaves the panel disabled. The list sorts ascending, allows a single selection
        /// and takes its context menu from cmsFirewall. The reapply box defaults to 15 within 5 to
        /// 360.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            groupControl39 = new GroupControl();
            lblRequireEnterprisePlus = new LabelControl();
            panelFirewallSettings = new Panel();
            ceDropConnections = new CheckEdit();
            labelControl58 = new LabelControl();
            ceFWAllowTKNoApp = new CheckEdit();
            ceFWAllowTK = new CheckEdit();
            sbFirewallFailedMessage = new SimpleButton();
            ceFWCloseTK = new CheckEdit();
            ceTKStop = new CheckEdit();
            labelControl47 = new LabelControl();
            labelControl50 = new LabelControl();
            ceReapplyFirewallSettings = new CheckEdit();
            lcFirewallReapply = new LabelControl();
            nudReapplyFirewallSettings = new NumericUpDown();
            ceHideNotifications = new CheckEdit();
            labelControl56 = new LabelControl();
            ceDisableLocalRules = new CheckEdit();
            lvRules = new ListView();
            chRuleName = new ColumnHeader();
            chDirection = new ColumnHeader();
            chEnabled = new ColumnHeader();
            chAction = new ColumnHeader();
            chProgram = new ColumnHeader();
            chLocalAddress = new ColumnHeader();
            chRemoteAddress = new ColumnHeader();
            chProtocol = new ColumnHeader();
            chLocalPort = new ColumnHeader();
            chRemotePort = new ColumnHeader();
            chProfile = new ColumnHeader();
            cmsFirewall = new ContextMenuStrip(components);
            tsmiAddFirewallRule = new ToolStripMenuItem();
            tsmiEditFirewallRule = new ToolStripMenuItem();
            tsmiDeleteFirewallRule = new ToolStripMenuItem();
            cbeFirewallState = new ComboBoxEdit();
            ceCustomRules = new CheckEdit();
            label18 = new Label();
            labelControl60 = new LabelControl();
            cbeInboundConn = new ComboBoxEdit();
            cbeOutboundConn = new ComboBoxEdit();
            ceFirewall = new CheckEdit();
            ((ISupportInitialize)groupControl39).BeginInit();
            groupControl39.SuspendLayout();
            panelFirewallSettings.SuspendLayout();
            ((ISupportInitialize)ceDropConnections.Properties).BeginInit();
            ((ISupportInitialize)ceFWAllowTKNoApp.Properties).BeginInit();
            ((ISupportInitialize)ceFWAllowTK.Properties).BeginInit();
            ((ISupportInitialize)ceFWCloseTK.Properties).BeginInit();
            ((ISupportInitialize)ceTKStop.Properties).BeginInit();
            ((ISupportInitialize)ceReapplyFirewallSettings.Properties).BeginInit();
            ((ISupportInitialize)nudReapplyFirewallSettings).BeginInit();
            ((ISupportInitialize)ceHideNotifications.Properties).BeginInit();
            ((ISupportInitialize)ceDisableLocalRules.Properties).BeginInit();
            cmsFirewall.SuspendLayout();
            ((ISupportInitialize)cbeFirewallState.Properties).BeginInit();
            ((ISupportInitialize)ceCustomRules.Properties).BeginInit();
            ((ISupportInitialize)cbeInboundConn.Properties).BeginInit();
            ((ISupportInitialize)cbeOutboundConn.Properties).BeginInit();
            ((ISupportInitialize)ceFirewall.Properties).BeginInit();
            SuspendLayout();

            groupControl39.Controls.Add(lblRequireEnterprisePlus);
            groupControl39.Controls.Add(panelFirewallSettings);
            groupControl39.Controls.Add(ceFirewall);
            groupControl39.Dock = DockStyle.Top;
            groupControl39.Location = new Point(0, 0);
            groupControl39.Name = "groupControl39";
            groupControl39.Size = new Size(753, 737);
            groupControl39.TabIndex = 0;
            groupControl39.Text = "Windows Firewall Control:";

            lblRequireEnterprisePlus.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            lblRequireEnterprisePlus.Location = new Point(556, 37);
            lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            lblRequireEnterprisePlus.Size = new Size(172, 13);
            lblRequireEnterprisePlus.TabIndex = 1;
            lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";

            panelFirewallSettings.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            panelFirewallSettings.Controls.Add(ceDropConnections);
            panelFirewallSettings.Controls.Add(labelControl58);
            panelFirewallSettings.Controls.Add(ceFWAllowTKNoApp);
            panelFirewallSettings.Controls.Add(ceFWAllowTK);
            panelFirewallSettings.Controls.Add(sbFirewallFailedMessage);
            panelFirewallSettings.Controls.Add(ceFWCloseTK);
            panelFirewallSettings.Controls.Add(ceTKStop);
            panelFirewallSettings.Controls.Add(labelControl47);
            panelFirewallSettings.Controls.Add(labelControl50);
            panelFirewallSettings.Controls.Add(ceReapplyFirewallSettings);
            panelFirewallSettings.Controls.Add(lcFirewallReapply);
            panelFirewallSettings.Controls.Add(nudReapplyFirewallSettings);
            panelFirewallSettings.Controls.Add(ceHideNotifications);
            panelFirewallSettings.Controls.Add(labelControl56);
            panelFirewallSettings.Controls.Add(ceDisableLocalRules);
            panelFirewallSettings.Controls.Add(lvRules);
            panelFirewallSettings.Controls.Add(cbeFirewallState);
            panelFirewallSettings.Controls.Add(ceCustomRules);
            panelFirewallSettings.Controls.Add(label18);
            panelFirewallSettings.Controls.Add(labelControl60);
            panelFirewallSettings.Controls.Add(cbeInboundConn);
            panelFirewallSettings.Controls.Add(cbeOutboundConn);
            panelFirewallSettings.Enabled = false;
            panelFirewallSettings.Location = new Point(41, 69);
            panelFirewallSettings.Name = "panelFirewallSettings";
            panelFirewallSettings.Size = new Size(712, 663);
            panelFirewallSettings.TabIndex = 2;

            ceDropConnections.Location = new Point(0, 86);
            ceDropConnections.Name = "ceDropConnections";
            ceDropConnections.Properties.AutoWidth = true;
            ceDropConnections.Properties.Caption = "Drop all established TCP (IPv4) connections after applying the policy";
            ceDropConnections.Size = new Size(350, 20);
            ceDropConnections.TabIndex = 21;

            labelControl58.Location = new Point(31, 436);
            labelControl58.Name = "labelControl58";
            labelControl58.Size = new Size(143, 13);
            labelControl58.TabIndex = 17;
            labelControl58.Text = "After displaying the message:";

            ceFWAllowTKNoApp.Location = new Point(322, 455);
            ceFWAllowTKNoApp.Name = "ceFWAllowTKNoApp";
            ceFWAllowTKNoApp.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            ceFWAllowTKNoApp.Properties.CheckStyle = CheckStyles.Radio;
            ceFWAllowTKNoApp.Properties.RadioGroupIndex = 4;
            ceFWAllowTKNoApp.Size = new Size(263, 20);
            ceFWAllowTKNoApp.TabIndex = 20;
            ceFWAllowTKNoApp.TabStop = false;

            ceFWAllowTK.Location = new Point(159, 455);
            ceFWAllowTK.Name = "ceFWAllowTK";
            ceFWAllowTK.Properties.Caption = "Allow %PROD_NAME% to continue";
            ceFWAllowTK.Properties.CheckStyle = CheckStyles.Radio;
            ceFWAllowTK.Properties.RadioGroupIndex = 4;
            ceFWAllowTK.Size = new Size(157, 20);
            ceFWAllowTK.TabIndex = 19;
            ceFWAllowTK.TabStop = false;

            sbFirewallFailedMessage.Location = new Point(31, 407);
            sbFirewallFailedMessage.Name = "sbFirewallFailedMessage";
            sbFirewallFailedMessage.Size = new Size(109, 23);
            sbFirewallFailedMessage.TabIndex = 16;
            sbFirewallFailedMessage.Text = "Edit Message";
            sbFirewallFailedMessage.Click += new EventHandler(sbFirewallFailedMessage_Click);

            ceFWCloseTK.Location = new Point(53, 455);
            ceFWCloseTK.Name = "ceFWCloseTK";
            ceFWCloseTK.Properties.Caption = "Close %PROD_NAME%";
            ceFWCloseTK.Properties.CheckStyle = CheckStyles.Radio;
            ceFWCloseTK.Properties.RadioGroupIndex = 4;
            ceFWCloseTK.Size = new Size(100, 20);
            ceFWCloseTK.TabIndex = 18;
            ceFWCloseTK.TabStop = false;

            ceTKStop.Location = new Point(0, 382);
            ceTKStop.Name = "ceTKStop";
            ceTKStop.Properties.Caption = "Display the following message if %PROD_NAME% cannot apply the Firewall settings";
            ceTKStop.Size = new Size(397, 20);
            ceTKStop.TabIndex = 15;
            ceTKStop.CheckedChanged += new EventHandler(ceTKStop_CheckedChanged);

            labelControl47.Location = new Point(392, 341);
            labelControl47.Name = "labelControl47";
            labelControl47.Size = new Size(37, 13);
            labelControl47.TabIndex = 14;
            labelControl47.Text = "minutes";

            labelControl50.Location = new Point(299, 341);
            labelControl50.Name = "labelControl50";
            labelControl50.Size = new Size(32, 13);
            labelControl50.TabIndex = 12;
            labelControl50.Text = "Every:";

            ceReapplyFirewallSettings.EditValue = true;
            ceReapplyFirewallSettings.Location = new Point(265, 338);
            ceReapplyFirewallSettings.Margin = new Padding(6);
            ceReapplyFirewallSettings.Name = "ceReapplyFirewallSettings";
            ceReapplyFirewallSettings.Properties.Caption = "";
            ceReapplyFirewallSettings.Properties.GlyphAlignment = HorzAlignment.Far;
            ceReapplyFirewallSettings.Size = new Size(20, 20);
            ceReapplyFirewallSettings.TabIndex = 11;
            ceReapplyFirewallSettings.CheckedChanged += new EventHandler(ceReapplyFirewallSettings_CheckedChanged);

            lcFirewallReapply.Location = new Point(0, 340);
            lcFirewallReapply.Name = "lcFirewallReapply";
            lcFirewallReapply.Size = new Size(265, 13);
            lcFirewallReapply.TabIndex = 10;
            lcFirewallReapply.Text = "Reapply firewall settings while running (recommended):";

            nudReapplyFirewallSettings.Location = new Point(335, 338);
            nudReapplyFirewallSettings.Maximum = new decimal(new int[] { 360, 0, 0, 0 });
            nudReapplyFirewallSettings.Minimum = new decimal(new int[] { 5, 0, 0, 0 });
            nudReapplyFirewallSettings.Name = "nudReapplyFirewallSettings";
            nudReapplyFirewallSettings.Size = new Size(52, 21);
            nudReapplyFirewallSettings.TabIndex = 13;
            nudReapplyFirewallSettings.Value = new decimal(new int[] { 15, 0, 0, 0 });

            ceHideNotifications.EditValue = true;
            ceHideNotifications.Location = new Point(0, 137);
            ceHideNotifications.Name = "ceHideNotifications";
            ceHideNotifications.Properties.Caption = "Hide notifications when a program is blocked from receiving inbound connections (recommended)";
            ceHideNotifications.Size = new Size(488, 20);
            ceHideNotifications.TabIndex = 7;

            labelControl56.Location = new Point(0, 4);
            labelControl56.Name = "labelControl56";
            labelControl56.Size = new Size(68, 13);
            labelControl56.TabIndex = 0;
            labelControl56.Text = "Firewall state:";

            ceDisableLocalRules.Location = new Point(0, 112);
            ceDisableLocalRules.Name = "ceDisableLocalRules";
            ceDisableLocalRules.Properties.Caption = "Disable all existing firewall rules";
            ceDisableLocalRules.Size = new Size(279, 20);
            ceDisableLocalRules.TabIndex = 6;

            lvRules.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            lvRules.Columns.AddRange(new ColumnHeader[] { chRuleName, chProfile, chDirection, chEnabled, chAction, chProgram, chLocalAddress, chRemoteAddress, chProtocol, chLocalPort, chRemotePort });
            lvRules.ContextMenuStrip = cmsFirewall;
            lvRules.FullRowSelect = true;
            lvRules.GridLines = true;
            lvRules.HeaderStyle = ColumnHeaderStyle.Nonclickable;
            lvRules.HideSelection = false;
            lvRules.Location = new Point(0, 187);
            lvRules.MultiSelect = false;
            lvRules.Name = "lvRules";
            lvRules.Size = new Size(705, 138);
            lvRules.Sorting = SortOrder.Ascending;
            lvRules.TabIndex = 9;
            lvRules.UseCompatibleStateImageBehavior = false;
            lvRules.View = View.Details;
            lvRules.KeyDown += new KeyEventHandler(lvRules_KeyDown);
            lvRules.MouseDoubleClick += new MouseEventHandler(lvRules_MouseDoubleClick);

            chRuleName.Text = "Name";
            chRuleName.Width = 74;
            chDirection.Text = "Direction";
            chEnabled.Text = "Enabled";
            chEnabled.Width = 75;
            chAction.Text = "Action";
            chProgram.Text = "Program";
            chProgram.Width = 62;
            chLocalAddress.Text = "Local Address";
            chLocalAddress.Width = 72;
            chRemoteAddress.Text = "Remote Address";
            chProtocol.Text = "Protocol";
            chLocalPort.Text = "Local Port";
            chRemotePort.Text = "RemotePort";
            chProfile.Text = "Profile";

            cmsFirewall.Items.AddRange(new ToolStripItem[] { tsmiAddFirewallRule, tsmiEditFirewallRule, tsmiDeleteFirewallRule });
            cmsFirewall.Name = "cmsApps";
            cmsFirewall.Size = new Size(108, 70);
            cmsFirewall.Opening += new CancelEventHandler(cmsFirewall_Opening);

            tsmiAddFirewallRule.Name = "tsmiAddFirewallRule";
            tsmiAddFirewallRule.Size = new Size(107, 22);
            tsmiAddFirewallRule.Text = "Add";
            tsmiAddFirewallRule.Click += new EventHandler(tsmiAddFirewallRule_Click);

            tsmiEditFirewallRule.Name = "tsmiEditFirewallRule";
            tsmiEditFirewallRule.Size = new Size(107, 22);
            tsmiEditFirewallRule.Text = "Edit";
            tsmiEditFirewallRule.Click += new EventHandler(tsmiEditFirewallRule_Click);

            tsmiDeleteFirewallRule.Name = "tsmiDeleteFirewallRule";
            tsmiDeleteFirewallRule.Size = new Size(107, 22);
            tsmiDeleteFirewallRule.Text = "Delete";

            cbeFirewallState.Location = new Point(75, 1);
            cbeFirewallState.Name = "cbeFirewallState";
            cbeFirewallState.Properties.Buttons.AddRange(new EditorButton[] { new EditorButton(ButtonPredefines.Combo) });
            cbeFirewallState.Properties.Items.AddRange(new object[] { "On", "Off" });
            cbeFirewallState.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            cbeFirewallState.Size = new Size(205, 20);
            cbeFirewallState.TabIndex = 1;
            cbeFirewallState.SelectedIndexChanged += new EventHandler(cbeFirewallState_SelectedIndexChanged);

            ceCustomRules.Location = new Point(0, 162);
            ceCustomRules.Name = "ceCustomRules";
            ceCustomRules.Properties.Caption = "Apply custom firewall rules";
            ceCustomRules.Size = new Size(279, 20);
            ceCustomRules.TabIndex = 8;
            ceCustomRules.CheckedChanged += new EventHandler(ceCustomRules_CheckedChanged);

            label18.AutoSize = true;
            label18.Location = new Point(15, 30);
            label18.Name = "label18";
            label18.Size = new Size(111, 13);
            label18.TabIndex = 2;
            label18.Text = "Inbound connections:";

            labelControl60.Location = new Point(18, 56);
            labelControl60.Name = "labelControl60";
            labelControl60.Size = new Size(112, 13);
            labelControl60.TabIndex = 4;
            labelControl60.Text = "Outbound connections:";

            cbeInboundConn.Location = new Point(136, 27);
            cbeInboundConn.Name = "cbeInboundConn";
            cbeInboundConn.Properties.Buttons.AddRange(new EditorButton[] { new EditorButton(ButtonPredefines.Combo) });
            cbeInboundConn.Properties.Items.AddRange(new object[] { "Block (default)", "Block all connections", "Allow" });
            cbeInboundConn.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            cbeInboundConn.Size = new Size(144, 20);
            cbeInboundConn.TabIndex = 3;

            cbeOutboundConn.Location = new Point(136, 53);
            cbeOutboundConn.Name = "cbeOutboundConn";
            cbeOutboundConn.Properties.Buttons.AddRange(new EditorButton[] { new EditorButton(ButtonPredefines.Combo) });
            cbeOutboundConn.Properties.Items.AddRange(new object[] { "Block", "Allow (default)" });
            cbeOutboundConn.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            cbeOutboundConn.Size = new Size(144, 20);
            cbeOutboundConn.TabIndex = 5;

            ceFirewall.Location = new Point(17, 34);
            ceFirewall.Name = "ceFirewall";
            ceFirewall.Properties.Caption = "Enable Windows Firewall Control * ";
            ceFirewall.Size = new Size(210, 20);
            ceFirewall.TabIndex = 0;
            ceFirewall.CheckedChanged += new EventHandler(ceFirewall_CheckedChanged);

            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            Category = "Windows Firewall Control";
            Controls.Add(groupControl39);
            Name = "WindowsFirewallControl";
            Size = new Size(753, 778);

            ((ISupportInitialize)groupControl39).EndInit();
            groupControl39.ResumeLayout(false);
            groupControl39.PerformLayout();
            panelFirewallSettings.ResumeLayout(false);
            panelFirewallSettings.PerformLayout();
            ((ISupportInitialize)ceDropConnections.Properties).EndInit();
            ((ISupportInitialize)ceFWAllowTKNoApp.Properties).EndInit();
            ((ISupportInitialize)ceFWAllowTK.Properties).EndInit();
            ((ISupportInitialize)ceFWCloseTK.Properties).EndInit();
            ((ISupportInitialize)ceTKStop.Properties).EndInit();
            ((ISupportInitialize)ceReapplyFirewallSettings.Properties).EndInit();
            ((ISupportInitialize)nudReapplyFirewallSettings).EndInit();
            ((ISupportInitialize)ceHideNotifications.Properties).EndInit();
            ((ISupportInitialize)ceDisableLocalRules.Properties).EndInit();
            cmsFirewall.ResumeLayout(false);
            ((ISupportInitialize)cbeFirewallState.Properties).EndInit();
            ((ISupportInitialize)ceCustomRules.Properties).EndInit();
            ((ISupportInitialize)cbeInboundConn.Properties).EndInit();
            ((ISupportInitialize)cbeOutboundConn.Properties).EndInit();
            ((ISupportInitialize)ceFirewall.Properties).EndInit();
            ResumeLayout(false);
        }
    }
}
