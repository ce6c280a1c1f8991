/*
 * The VDI connectors tab of the profile editor moves a TKProfile's VDIConnectors settings in and
 * out of this tab's connector list, check boxes and two radio groups. LoadProfile fills the
 * controls from the profile and SaveProfile copies them back, while export, import and clipboard
 * paste add connectors to the list under unique names. Every list row holds its Connector object
 * in Tag, set by PopulateListViewItemFromConnector, and saving, exporting, copying and editing all
 * read the connector back from there. The CheckedChanged handlers turn partner options on or off
 * so that conflicting choices cannot both be made.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class VDIConnectors : ProfileTabControl
    {
        /// <summary>
        /// Holds the copy and paste context menu wiring for the connector list. It is built in the
        /// constructor and never replaced.
        /// </summary>
        private readonly ClipboardMenuHelper menuHelper;
        private readonly ListViewDragHelper dragHelper;
        /// <summary>
        /// Product edition passed to the connector dialogs and used in LoadProfile to decide
        /// whether the pass-through option is shown.
        /// </summary>
        private ProductType currentProduct;
        public VDIConnectors(ProductType product)
        {
            // The product is stored before InitializeComponent. The helpers are created after it,
            // because cmsConnectors and lvConnectors only exist once the designer code has run.
            currentProduct = product;
            InitializeComponent();

            menuHelper = new ClipboardMenuHelper(cmsConnectors, lvConnectors);
            // QueryCopyHandler allows Copy only when a row is selected, so CopyDataHandler can
            // read SelectedItems[0] without checking again. The copied value is the Connector
            // stored in that row's Tag.
            menuHelper.AddHandler = new ClipboardHandler<Connector>
            {
                QueryCopyHandler = () => lvConnectors.SelectedItems.Count > 0,
                CopyDataHandler = () => (Connector) lvConnectors.SelectedItems[0]?.Tag,
                PasteDataHandler = connector =>
                {
                    // A pasted connector is renamed before it is added. FindNextName adds a suffix
                    // built from an index, such as " (Copy 2)", until no existing row text matches
                    // the name, ignoring case. The new name is written into the connector itself,
                    // so the row text and the saved name stay the same.
                    connector.Primary.Name = ClipboardMenuHelper.FindNextName(connector.Primary.Name, lvConnectors.Items,
                        index => $" (Copy {index})",
                        (item, name) =>
                            item.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

                    var newItem = new ListViewItem();
                    PopulateListViewItemFromConnector(newItem, connector);
                    lvConnectors.Items.Add(newItem);
                }
            };

            // Attached to the same list view as the clipboard helper. The reference is kept in a
            // readonly field for the life of the tab.
            dragHelper = new ListViewDragHelper(lvConnectors);
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Rows from any earlier profile are dropped first. Edit and Remove are then disabled
            // because no row is selected after the clear.
            lvConnectors.Items.Clear();
            sbEditConnector.Enabled = false;
            sbRemoveConnector.Enabled = false;

            // Rows are added in the profile's order, and each row is tagged with that profile's
            // Connector instance, not a copy of it.
            foreach (var connector in tkProfile.Applications.VDIConnectors.Connectors)
            {
                var item = new ListViewItem();
                PopulateListViewItemFromConnector(item, connector);
                lvConnectors.Items.Add(item);
            }

            // Assigning Checked raises the CheckedChanged handlers wired in the designer when the
            // value changes. This means the enabled states of the paired options follow the loaded
            // values.
            ceConnectorTLS11.Checked = tkProfile.Applications.VDIConnectors.EnableTLS11;
            ceConnectorTLS12.Checked = tkProfile.Applications.VDIConnectors.EnableTLS12;
            ceConnectorDisableSSL30.Checked = tkProfile.Applications.VDIConnectors.DisableSSL30;
            ceConnectorDisableTLS10.Checked = tkProfile.Applications.VDIConnectors.DisableTLS10;
            ceDisplayConnectorNameOnErrors.Checked = tkProfile.Applications.VDIConnectors.DisplayConnectorNameOnErrors;
            ceAllowOtherConnectors.Checked = tkProfile.Applications.VDIConnectors.AllowOtherConnectorsWithWVD;
            cePreLaunchReceiver.Checked = tkProfile.Applications.VDIConnectors.PreLaunchCitrixReceiver;

            // The loaded value is set first and then overridden below. When
            // ProductManager.IsEnabled reports the pass-through capability for this product, the
            // box is hidden and cleared, so SaveProfile will write false.
            ceCitrixSSOGPO.Checked = tkProfile.Applications.VDIConnectors.EnableReceiverPassthroughAuth;
            if (ProductManager.IsEnabled(currentProduct, ProductCapabilities.CitrixPassthroughAuthentication))
            {
                ceCitrixSSOGPO.Visible = false;
                ceCitrixSSOGPO.Checked = false;
                // This fills the gap left by the hidden box. The prompts option moves up from (7,
                // 75) to (7, 50), and the password option moves from (7, 100) to (7, 75).
                ceDontAutoAcceptCitrixPrompts.Location = new Point(7, 50);
                cePromptWhenPasswordExpiring.Location = new Point(7, 75);
            }
            ceDontAutoAcceptCitrixPrompts.Checked = tkProfile.Applications.VDIConnectors.DontAutoAcceptCitrixPrompts;
            ceDisableCDViewer.Checked = tkProfile.Applications.VDIConnectors.DisableCitrixDesktopViewer;
            ceSFUseDesktopViewer.Checked = tkProfile.Applications.VDIConnectors.EnableCitrixDesktopViewer;
            ceEnableDesktopViewerFullScreenStartup.Checked = tkProfile.Applications.VDIConnectors.CitrixDesktopViewerFullScreenStartup;
            cePromptWhenPasswordExpiring.Checked = tkProfile.Applications.VDIConnectors.PromptWhenPasswordExpiring;
            ceAllowDesktopRestart.Checked = tkProfile.Applications.VDIConnectors.AllowDesktopRestart;
            ceDontDisplayDesktopRestartErrors.Checked = tkProfile.Applications.VDIConnectors.DontShowRestartErrors;

            ceRDSDontRemoveCertPrompt.Checked = tkProfile.Applications.VDIConnectors.DontDisableRDSCertPrompt;
            ceRDSDisableIdentityChecking.Checked = tkProfile.Applications.VDIConnectors.DisableRDSIdentitiyChecking;
            ceRDSEnableSSORDGatewayConnections.Checked = tkProfile.Applications.VDIConnectors.EnableRDGatewaySSO;
            ceRDSUnpinConnectionBar.Checked = tkProfile.Applications.VDIConnectors.UnpinRDPConnectionBar;
            ceRDSDisableConnectionBar.Checked = tkProfile.Applications.VDIConnectors.DisableRDPConnectionBar;

            ceViewDisableCertchecking.Checked = tkProfile.Applications.VDIConnectors.DisableHorizonCertChecking;
            ceviewDisablecurrentuseropt.Checked = tkProfile.Applications.VDIConnectors.DisableHorizonCurrentUserLogin;
            ceLetViewAutheticate.Checked = tkProfile.Applications.VDIConnectors.LetHorizonHandleAuth;
            ceViewDisableShademenubar.Checked = tkProfile.Applications.VDIConnectors.DisableHorizonShadeMenuBar;
            ceAlwaysOnTop.Checked = tkProfile.Applications.VDIConnectors.AlwaysOnTop;
            // Enum values are cast to int because the designer's radio items use the int values 0,
            // 1 and 2 (Enabled, Disabled, Allow user to decide). SaveProfile casts EditValue
            // straight back to HorizonUSBOptions, so those item values must stay the enum's
            // numeric values.
            rgUSBonStart.EditValue = (int)tkProfile.Applications.VDIConnectors.USBStartOptions;
            rgUSBonInsert.EditValue = (int)tkProfile.Applications.VDIConnectors.USBInsertOptions;

        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Each row's Tag Connector is added to the profile's Connectors collection. The saved
            // order follows the current order of the list rows.
            foreach (ListViewItem item in lvConnectors.Items)
            {
                tkProfile.Applications.VDIConnectors.Connectors.Add((Connector)item.Tag);
            }
            // Hidden or disabled options are still saved from their Checked state. For example, a
            // hidden pass-through box that LoadProfile cleared is written as false.
            tkProfile.Applications.VDIConnectors.EnableTLS11 = ceConnectorTLS11.Checked;
            tkProfile.Applications.VDIConnectors.EnableTLS12 = ceConnectorTLS12.Checked;
            tkProfile.Applications.VDIConnectors.DisableSSL30 = ceConnectorDisableSSL30.Checked;
            tkProfile.Applications.VDIConnectors.DisableTLS10 = ceConnectorDisableTLS10.Checked;
            tkProfile.Applications.VDIConnectors.DisplayConnectorNameOnErrors = ceDisplayConnectorNameOnErrors.Checked;
            tkProfile.Applications.VDIConnectors.AllowOtherConnectorsWithWVD = ceAllowOtherConnectors.Checked;
            tkProfile.Applications.VDIConnectors.PreLaunchCitrixReceiver = cePreLaunchReceiver.Checked;
            tkProfile.Applications.VDIConnectors.EnableReceiverPassthroughAuth = ceCitrixSSOGPO.Checked;
            tkProfile.Applications.VDIConnectors.DontAutoAcceptCitrixPrompts = ceDontAutoAcceptCitrixPrompts.Checked;
            tkProfile.Applications.VDIConnectors.DisableCitrixDesktopViewer = ceDisableCDViewer.Checked;
            tkProfile.Applications.VDIConnectors.EnableCitrixDesktopViewer = ceSFUseDesktopViewer.Checked;
            tkProfile.Applications.VDIConnectors.CitrixDesktopViewerFullScreenStartup = ceEnableDesktopViewerFullScreenStartup.Checked;
            tkProfile.Applications.VDIConnectors.PromptWhenPasswordExpiring = cePromptWhenPasswordExpiring.Checked;
            tkProfile.Applications.VDIConnectors.AllowDesktopRestart = ceAllowDesktopRestart.Checked;
            tkProfile.Applications.VDIConnectors.DontShowRestartErrors = ceDontDisplayDesktopRestartErrors.Checked;

            tkProfile.Applications.VDIConnectors.DontDisableRDSCertPrompt = ceRDSDontRemoveCertPrompt.Checked;
            tkProfile.Applications.VDIConnectors.DisableRDSIdentitiyChecking = ceRDSDisableIdentityChecking.Checked;
            tkProfile.Applications.VDIConnectors.EnableRDGatewaySSO = ceRDSEnableSSORDGatewayConnections.Checked;
            tkProfile.Applications.VDIConnectors.UnpinRDPConnectionBar = ceRDSUnpinConnectionBar.Checked;
            tkProfile.Applications.VDIConnectors.DisableRDPConnectionBar = ceRDSDisableConnectionBar.Checked;
            tkProfile.Applications.VDIConnectors.DisableHorizonCertChecking = ceViewDisableCertchecking.Checked;
            tkProfile.Applications.VDIConnectors.DisableHorizonCurrentUserLogin = ceviewDisablecurrentuseropt.Checked;
            tkProfile.Applications.VDIConnectors.LetHorizonHandleAuth = ceLetViewAutheticate.Checked;
            tkProfile.Applications.VDIConnectors.DisableHorizonShadeMenuBar = ceViewDisableShademenubar.Checked;
            tkProfile.Applications.VDIConnectors.AlwaysOnTop = ceAlwaysOnTop.Checked;
            // This unboxes the radio group's EditValue. It depends on EditValue holding one of the
            // int item values set up in the designer.
            tkProfile.Applications.VDIConnectors.USBStartOptions = (HorizonUSBOptions)rgUSBonStart.EditValue;
            tkProfile.Applications.VDIConnectors.USBInsertOptions = (HorizonUSBOptions)rgUSBonInsert.EditValue;
        }

        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            // Only one exportable type is offered, Connector. It is labelled with the tab's
            // Category, which the designer sets to "VDI Connectors", or with an empty string when
            // Category is null.
            return new[] { (typeof(Connector), Category ?? "") };
        }

        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            // This is an iterator, so it runs only when the result is enumerated. Any type other
            // than Connector gives an empty sequence, and a Connector request yields each row's
            // Tag paired with its displayed name.
            if (type == typeof(Connector))
            {
                foreach (ListViewItem item in lvConnectors.Items)
                {
                    yield return (item.Tag, item.Text);
                }
            }
        }

        public override bool TryImportItem(object item, out string text)
        {
            // text starts empty so the out parameter is always set, including when the item is not
            // a Connector and false is returned.
            text = string.Empty;
            if (item is Connector connector)
            {
                // Works like paste: the imported connector is renamed in place with a " (Copy n)"
                // suffix until no row text matches it, ignoring case. It is then appended as a new
                // row, and the final name is returned through text.
                text = ClipboardMenuHelper.FindNextName(connector.Primary.Name, lvConnectors.Items,
                    index => $" (Copy {index})",
                        (listItem, name) =>
                            listItem.Text.Equals(name, StringComparison.OrdinalIgnoreCase));
                connector.Primary.Name = text;
                var lvItem = new ListViewItem();
                PopulateListViewItemFromConnector(lvItem, connector);
                lvConnectors.Items.Add(lvItem);

                return true;
            }
            return false;
        }

        /// <summary>
        /// Used both for new rows and to refresh existing rows after an edit. Column 0 is the item
        /// Text (the name), followed by sub-items for type, connection URI and "Yes"/"No" for
        /// Enabled, matching the four designer columns.
        /// </summary>
        private void PopulateListViewItemFromConnector(ListViewItem item, Connector connector)
        {
            var type = connector.Type.ToString();
            var uri = connector.Primary.ConnectionURI;
            var enabled = connector.Enabled ? "Yes" : "No";
            item.Text = connector.Primary.Name;
            // A new ListViewItem has one sub-item, the item itself. On a new row each check fails
            // and the sub-item is appended. On an existing row the sub-item text is overwritten in
            // place, so repeated edits never add extra columns.
            if (item.SubItems.Count > 1)
            {
                item.SubItems[1].Text = type;
            }
            else
            {
                item.SubItems.Add(type);
            }

            if (item.SubItems.Count > 2)
            {
                item.SubItems[2].Text = uri;
            }
            else
            {
                item.SubItems.Add(uri);
            }

            if (item.SubItems.Count > 3)
            {
                item.SubItems[3].Text = enabled;
            }
            else
            {
                item.SubItems.Add(enabled);
            }

            // Tag is set last and replaces any earlier connector. This is where SaveProfile,
            // export and edit read the connector from.
            item.Tag = connector;
        }

        /// <summary>
        /// This handler and the next two are attached to Add buttons that the designer starts
        /// hidden and disabled. Each opens FrmConnector with a null connector to create a new one
        /// of a fixed type, and adds a row only when the dialog returns OK.
        /// </summary>
        private void sbAddSFConnector_Click(object sender, EventArgs e)
        {
            var frm = new FrmConnector(currentProduct, ConnectorType.StoreFront, null);
            if (frm.ShowDialog() == DialogResult.OK)
            {
                var ctn = new ListViewItem();
                PopulateListViewItemFromConnector(ctn, frm.Connector);
                lvConnectors.Items.Add(ctn);
            }
        }

        private void sbAddRDSConnector_Click(object sender, EventArgs e)
        {
            var frm = new FrmConnector(currentProduct, ConnectorType.RemoteDesktop, null);
            if (frm.ShowDialog() == DialogResult.OK)
            {
                var ctn = new ListViewItem();
                PopulateListViewItemFromConnector(ctn, frm.Connector);
                lvConnectors.Items.Add(ctn);
            }
        }

        private void sbAddHorizonConnector_Click(object sender, EventArgs e)
        {
            var frm = new FrmConnector(currentProduct, ConnectorType.Horizon, null);
            if (frm.ShowDialog() == DialogResult.OK)
            {
                var ctn = new ListViewItem();
                PopulateListViewItemFromConnector(ctn, frm.Connector);
                lvConnectors.Items.Add(ctn);
            }
        }

        private void lvConnectors_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // A double-click runs the same path as the Edit button. That handler ignores its
            // sender and event arguments, so passing null is enough.
            sbEditConnector_Click(null, null);
        }

        private void lvConnectors_KeyDown(object sender, KeyEventArgs e)
        {
            // Delete removes the selected row after a Yes/No confirmation. MultiSelect is off in
            // the designer, so SelectedItems[0] is the only selected row.
            if (e.KeyCode == Keys.Delete)
            {
                // With no row selected the key press does nothing and no prompt is shown.
                if (lvConnectors.SelectedItems.Count == 0)
                {
                    return;
                }

                if (DevExpress.XtraEditors.XtraMessageBox.Show(
                        "Are you sure you want to remove the selected Connector?", "ThinKiosk Profile Editor",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    lvConnectors.Items.Remove(lvConnectors.SelectedItems[0]);
                }
            }
        }

        private void sbEditConnector_Click(object sender, EventArgs e)
        {
            if (lvConnectors.SelectedItems.Count == 0)
            {
                return;
            }

            var item = lvConnectors.SelectedItems[0];
            if (item != null)
            {
                var connector = (Connector)item.Tag;
                // The two Windows Virtual Desktop types are edited in FrmWVDConnector. All other
                // types go to FrmConnector, along with the product edition.
                if (connector.Type != ConnectorType.WindowsVirtualDesktop &&
                    connector.Type != ConnectorType.WindowsVirtualDesktop2)
                {
                    using (var frm = new FrmConnector(currentProduct, connector.Type, connector))
                    {
                        if (frm.ShowDialog() == DialogResult.OK)
                        {
                            // The existing row is refreshed in place, keeping its position. Its
                            // Tag now points to whatever connector the dialog returns.
                            PopulateListViewItemFromConnector(item, frm.Connector);
                        }
                    }
                }
                else
                {
                    using (var frm = new FrmWVDConnector(connector.Type, connector))
                    {
                        if (frm.ShowDialog() == DialogResult.OK)
                        {
                            PopulateListViewItemFromConnector(item, frm.Connector);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs the same confirm-and-remove steps as the Delete key. It returns early when nothing
        /// is selected, even though the button is normally disabled in that state.
        /// </summary>
        private void sbRemoveConnector_Click(object sender, EventArgs e)
        {
            if (lvConnectors.SelectedItems.Count == 0)
            {
                return;
            }

            if (DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to remove the selected Connector?", "ThinKiosk Profile Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                lvConnectors.Items.Remove(lvConnectors.SelectedItems[0]);
            }
        }

        private void lvConnectors_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Edit and Remove are enabled only while a row is selected. The designer starts both
            // disabled, and LoadProfile resets them the same way.
            if (lvConnectors.SelectedItems.Count == 0)
            {
                sbRemoveConnector.Enabled = false;
                sbEditConnector.Enabled = false;
            }
            else
            {
                sbRemoveConnector.Enabled = true;
                sbEditConnector.Enabled = true;
            }
        }

        /// <summary>
        /// Disabling the desktop viewer greys out the option to use it, and the next handler does
        /// the reverse. Together they prevent both boxes from being checked through the UI.
        /// </summary>
        private void ceDisableCDViewer_CheckedChanged(object sender, EventArgs e)
        {
            ceSFUseDesktopViewer.Enabled = !ceDisableCDViewer.Checked;
        }

        private void ceSFUseDesktopViewer_CheckedChanged(object sender, EventArgs e)
        {
            ceDisableCDViewer.Enabled = !ceSFUseDesktopViewer.Checked;
        }

        /// <summary>
        /// Unpin and disable for the RDP connection bar exclude each other in the same way:
        /// checking one greys out the other.
        /// </summary>
        private void ceRDSUnpinConnectionBar_CheckedChanged(object sender, EventArgs e)
        {
            ceRDSDisableConnectionBar.Enabled = !ceRDSUnpinConnectionBar.Checked;
        }

        private void ceRDSDisableConnectionBar_CheckedChanged(object sender, EventArgs e)
        {
            ceRDSUnpinConnectionBar.Enabled = !ceRDSDisableConnectionBar.Checked;
        }

        /// <summary>
        /// This link only goes one way. A checked shade menu bar option disables both USB radio
        /// groups, and their saved values stay unchanged.
        /// </summary>
        private void ceViewDisableShademenubar_CheckedChanged(object sender, EventArgs e)
        {
            rgUSBonStart.Enabled = !ceViewDisableShademenubar.Checked;
            rgUSBonInsert.Enabled = !ceViewDisableShademenubar.Checked;
        }

        private void SbAddConnector_Click(object sender, EventArgs e)
        {
            // FrmAddConnector picks the type, and a second dialog for that type then builds the
            // connector. Nothing is added unless both dialogs return OK.
            using (FrmAddConnector frm = new FrmAddConnector())
            {
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    // Horizon, RemoteDesktop and StoreFront use FrmConnector with the product
                    // edition. The two WVD types use FrmWVDConnector. Any other chosen type falls
                    // through every branch and adds nothing.
                    if (frm.ConnectorType == ConnectorType.Horizon)
                    {
                        using (FrmConnector frmc = new FrmConnector(currentProduct, ConnectorType.Horizon, null))
                        {
                            if (frmc.ShowDialog() == DialogResult.OK)
                            {
                                ListViewItem c = new ListViewItem();
                                PopulateListViewItemFromConnector(c, frmc.Connector);
                                lvConnectors.Items.Add(c);
                            }
                        }
                    }
                    else if (frm.ConnectorType == ConnectorType.RemoteDesktop)
                    {
                        using (FrmConnector frmc = new FrmConnector(currentProduct, ConnectorType.RemoteDesktop, null))
                        {
                            if (frmc.ShowDialog() == DialogResult.OK)
                            {
                                ListViewItem c = new ListViewItem();
                                PopulateListViewItemFromConnector(c, frmc.Connector);
                                lvConnectors.Items.Add(c);
                            }
                        }
                    }
                    else if (frm.ConnectorType == ConnectorType.StoreFront)
                    {
                        using (FrmConnector frmc = new FrmConnector(currentProduct, ConnectorType.StoreFront, null))
                        {
                            if (frmc.ShowDialog() == DialogResult.OK)
                            {
                                ListViewItem c = new ListViewItem();
                                PopulateListViewItemFromConnector(c, frmc.Connector);
                                lvConnectors.Items.Add(c);
                            }
                        }
                    }
                    else if (frm.ConnectorType == ConnectorType.WindowsVirtualDesktop)
                    {
                        using (FrmWVDConnector frmc = new FrmWVDConnector(ConnectorType.WindowsVirtualDesktop, null))
                        {
                            if (frmc.ShowDialog() == DialogResult.OK)
                            {
                                ListViewItem c = new ListViewItem();
                                PopulateListViewItemFromConnector(c, frmc.Connector);
                                lvConnectors.Items.Add(c);
                            }
                        }
                    }
                    else if (frm.ConnectorType == ConnectorType.WindowsVirtualDesktop2)
                    {
                        using (FrmWVDConnector frmc = new FrmWVDConnector(ConnectorType.WindowsVirtualDesktop2, null))
                        {
                            if (frmc.ShowDialog() == DialogResult.OK)
                            {
                                ListViewItem c = new ListViewItem();
                                PopulateListViewItemFromConnector(c, frmc.Connector);
                                lvConnectors.Items.Add(c);
                            }
                        }
                    }
                }
            }
        }

        private void ceAllowDesktopRestart_CheckedChanged(object sender, EventArgs e)
        {
            // The errors option is usable only while desktop restart is allowed. The designer
            // starts it disabled to match an unchecked restart box.
            ceDontDisplayDesktopRestartErrors.Enabled = ceAllowDesktopRestart.Checked;
        }
    }
}
