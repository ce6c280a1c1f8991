/*
 * A settings tab that maps the endpoint-security section of a TKProfile onto DevExpress editors.
 * It covers Wi-Fi adapter and virtual machine detection messages with their follow-up actions, USB
 * mass storage blocking, and a write filter with a cache size. LoadProfile copies profile values
 * into the controls and keeps the two user messages, which the Edit Message dialogs may replace.
 * SaveProfile writes the controls and those messages back, and throws when a displayed message
 * lacks a title or body. CheckedChanged handlers enable the dependent controls, and
 * GetProfileValidators adds a size range check plus three actions that turn the write filter off
 * when it conflicts with other profile features.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using PrileRex.Management.Common;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Derives from ProfileTabControl, which declares the LoadProfile, SaveProfile and
    /// GetProfileValidators members overridden here and supplies SelectPage.
    /// </summary>
    internal class EndPointSecurity : ProfileTabControl
    {
        // the write filter must always be at least 100 MB
        private const int MinWriteFilterSizeMB = 100;
        /// <summary>
        /// Inclusive upper bound for the cache size in MB, used by IsValidWriteFilterValue and in
        /// the tooltip and validator text.
        /// </summary>
        private const int MaxWriteFilterSizeMB = 1048576;
        /// <summary>
        /// Product passed to the constructor. ProductManager uses it to decide which controls are
        /// shown, and it is handed to Macros.ExpandMacros for the default message text.
        /// </summary>
        private ProductType currentProduct;
        /// <summary>
        /// Wi-Fi message being edited. LoadProfile sets it from the profile's Default message, the
        /// dialog replaces it on OK, and SaveProfile puts it into a new UserMessage.
        /// </summary>
        private UserMessageLang _umWiFiAdapter;
        /// <summary>
        /// Plays the same role as _umWiFiAdapter, for the virtual machine detection message.
        /// </summary>
        private UserMessageLang _umVMDetection;

        /// <summary>
        /// Designer container that stays null unless components are added to it, which is why
        /// Dispose checks it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private DevExpress.XtraEditors.GroupControl groupControl53;
        internal DevExpress.XtraEditors.LabelControl lblRequireEnterprisePlus;
        internal DevExpress.XtraEditors.CheckEdit ceBlockUSBAccess;
        private DevExpress.XtraEditors.GroupControl groupControl45;
        internal DevExpress.XtraEditors.CheckEdit ceVMDetectionAllowHyperVParent;
        internal DevExpress.XtraEditors.CheckEdit ceVMDetectionDisplayMessage;
        internal DevExpress.XtraEditors.LabelControl lcVMDetection1;
        private DevExpress.XtraEditors.CheckEdit ceVMDetectionAfterContinueNoApps;
        private DevExpress.XtraEditors.CheckEdit ceVMDetectionAfterContinue;
        private DevExpress.XtraEditors.CheckEdit ceVMDetectionAfterCloseThinKiosk;
        internal DevExpress.XtraEditors.SimpleButton sbVMDetectionEditMessage;
        private DevExpress.XtraEditors.GroupControl groupControl43;
        internal DevExpress.XtraEditors.CheckEdit ceWifiAdapterIgnoreNotConnected;
        internal DevExpress.XtraEditors.CheckEdit ceWifiAdapterContinueToCheck;
        internal DevExpress.XtraEditors.CheckEdit ceWifiAdapterDisplayMessage;
        internal DevExpress.XtraEditors.LabelControl lcWifiAdapter1;
        private DevExpress.XtraEditors.CheckEdit ceWifiAdapterAfterContinueNoApps;
        private DevExpress.XtraEditors.CheckEdit ceWifiAdapterAfterContinue;
        private DevExpress.XtraEditors.CheckEdit ceWifiAdapterAfterCloseThinKiosk;
        internal DevExpress.XtraEditors.SimpleButton sbWifiAdapterEditMessage;
        private DevExpress.XtraEditors.GroupControl gcWriteFilter;
        private DevExpress.XtraEditors.CheckEdit ceEnableWriteFilter;
        private DevExpress.XtraEditors.LabelControl lcWriteFilter2;
        private DevExpress.XtraEditors.LabelControl lcWriteFilter1;
        /// <summary>
        /// Holds the cache size as text. The designer value of 600 is overwritten by LoadProfile
        /// with the profile's stored size.
        /// </summary>
        internal DevExpress.XtraEditors.TextEdit teWriteFilterSizeMB;
        internal DevExpress.XtraEditors.LabelControl labelControl2;
        internal DevExpress.XtraEditors.LabelControl labelControl1;

        /// <summary>
        /// InitializeComponent must run first, because the capability checks below set Visible and
        /// Enabled on the controls it creates.
        /// </summary>
        public EndPointSecurity(ProductType product)
        {
            currentProduct = product;
            InitializeComponent();

            // Both checks test the same capability, so exactly one of the license label and the
            // write filter group stays visible.
            if (ProductManager.IsEnabled(currentProduct, ProductCapabilities.CanRemoveApps))
                lblRequireEnterprisePlus.Visible = false;

            // If the write filter is disabled, don't show the controls to the user
            if (!ProductManager.IsEnabled(currentProduct, ProductCapabilities.CanRemoveApps))
            {
                // Hiding the group does not stop LoadProfile and SaveProfile from reading and
                // writing the write filter controls inside it.
                gcWriteFilter.Visible = false;
                gcWriteFilter.Enabled = false;
                // The early return skips the tooltip, which only matters when the group is
                // visible.
                return;
            }

            // Write filter range validation
            teWriteFilterSizeMB.ToolTip = string.Format("Range: {0} to {1}", MinWriteFilterSizeMB, MaxWriteFilterSizeMB);
        }

        /// <summary>
        /// Setting Checked below raises the CheckedChanged handlers, which enable the dependent
        /// controls. When a value stays false, no event fires and those controls keep the disabled
        /// state set in InitializeComponent.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceWifiAdapterDisplayMessage.Checked = tkProfile.EndPointSecurity.WiFiAdapter.DisplayMessage;
            ceWifiAdapterIgnoreNotConnected.Checked = tkProfile.EndPointSecurity.WiFiAdapter.IgnoreNotConnected;

            // An empty body list gets a default line written into the passed profile itself. The
            // dialog and SaveProfile's body check then see a non-empty message.
            if (tkProfile.EndPointSecurity.WiFiAdapter.Message.Default.Message.Count == 0)
            {
                // Add the default message
                tkProfile.EndPointSecurity.WiFiAdapter.Message.Default.Message.Add(Macros.ExpandMacros("%PRODUCT_NAME% has detected that your device has an active Wi-Fi adapter", currentProduct));
            }

            // This is the message the Edit Message dialog starts from and SaveProfile writes back,
            // including any default line added above.
            _umWiFiAdapter = tkProfile.EndPointSecurity.WiFiAdapter.Message.Default;

            // Each known action checks its radio option, and any other value falls back to Close.
            // For example, an unrecognised stored action is loaded as Close and then saved back as
            // CloseThinKiosk.
            switch (tkProfile.EndPointSecurity.WiFiAdapter.MessageAction)
            {
                case ContinueAction.CloseThinKiosk:
                    ceWifiAdapterAfterCloseThinKiosk.Checked = true;
                    break;
                case ContinueAction.Continue:
                    ceWifiAdapterAfterContinue.Checked = true;
                    break;
                case ContinueAction.Exception:
                    ceWifiAdapterAfterContinueNoApps.Checked = true;
                    break;
                default:
                    ceWifiAdapterAfterCloseThinKiosk.Checked = true;
                    break;
            }

            ceWifiAdapterContinueToCheck.Checked = tkProfile.EndPointSecurity.WiFiAdapter.ContinueChecks;

            ceVMDetectionDisplayMessage.Checked = tkProfile.EndPointSecurity.VMDetection.DisplayMessage;
            ceVMDetectionAllowHyperVParent.Checked = tkProfile.EndPointSecurity.VMDetection.AllowHyperVParent;

            // Follows the same default-message step as Wi-Fi, with its own text.
            if (tkProfile.EndPointSecurity.VMDetection.Message.Default.Message.Count == 0)
            {
                // Add the default message
                tkProfile.EndPointSecurity.VMDetection.Message.Default.Message.Add(Macros.ExpandMacros("%PRODUCT_NAME% has detected you are running inside a Virtual Machine", currentProduct));
            }

            _umVMDetection = tkProfile.EndPointSecurity.VMDetection.Message.Default;

            // Uses the same mapping as the Wi-Fi switch, with Close as the fallback.
            switch (tkProfile.EndPointSecurity.VMDetection.MessageAction)
            {
                case ContinueAction.CloseThinKiosk:
                    ceVMDetectionAfterCloseThinKiosk.Checked = true;
                    break;
                case ContinueAction.Continue:
                    ceVMDetectionAfterContinue.Checked = true;
                    break;
                case ContinueAction.Exception:
                    ceVMDetectionAfterContinueNoApps.Checked = true;
                    break;
                default:
                    ceVMDetectionAfterCloseThinKiosk.Checked = true;
                    break;
            }

            ceBlockUSBAccess.Checked = tkProfile.EndPointSecurity.USB.BlockMassStorageDevices;

            // Enabled is a ValueBool<uint> that holds the on/off flag and, in Data, the cache size
            // in MB.
            ceEnableWriteFilter.Checked = tkProfile.EndPointSecurity.WriteFilter.Enabled.Enabled;
            teWriteFilterSizeMB.Text = tkProfile.EndPointSecurity.WriteFilter.Enabled.Data.ToString();
        }

        /// <summary>
        /// Writes the Wi-Fi, VM, USB and write filter settings in that order. A validation
        /// exception partway through leaves the earlier sections already written to tkProfile.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {

            tkProfile.EndPointSecurity.WiFiAdapter.DisplayMessage = ceWifiAdapterDisplayMessage.Checked;
            tkProfile.EndPointSecurity.WiFiAdapter.IgnoreNotConnected = ceWifiAdapterIgnoreNotConnected.Checked;
            // Builds a new UserMessage and sets only its Default, taken from the field.
            tkProfile.EndPointSecurity.WiFiAdapter.Message = new UserMessage { Default = _umWiFiAdapter };

            bool hasValue = false;

            if (ceWifiAdapterDisplayMessage.Checked)
                hasValue = true;

            // A title and body are required only when the message is displayed. With display
            // unchecked, an empty message saves without error.
            if (hasValue && string.IsNullOrEmpty(tkProfile.EndPointSecurity.WiFiAdapter.Message.Default.Title))
                throw new Exception("You must supply Wi-Fi Adapter Message title");

            if (hasValue && tkProfile.EndPointSecurity.WiFiAdapter.Message.Default.Message.Count == 0)
                throw new Exception("You must supply a Wi-Fi Adapter Message body");

            // If no Wi-Fi radio option is checked, the final else stores Exception.
            if (ceWifiAdapterAfterCloseThinKiosk.Checked)
                tkProfile.EndPointSecurity.WiFiAdapter.MessageAction = ContinueAction.CloseThinKiosk;
            else if (ceWifiAdapterAfterContinue.Checked)
                tkProfile.EndPointSecurity.WiFiAdapter.MessageAction = ContinueAction.Continue;
            else
                tkProfile.EndPointSecurity.WiFiAdapter.MessageAction = ContinueAction.Exception;

            tkProfile.EndPointSecurity.WiFiAdapter.ContinueChecks = ceWifiAdapterContinueToCheck.Checked;

            tkProfile.EndPointSecurity.VMDetection.DisplayMessage = ceVMDetectionDisplayMessage.Checked;
            tkProfile.EndPointSecurity.VMDetection.AllowHyperVParent = ceVMDetectionAllowHyperVParent.Checked;
            tkProfile.EndPointSecurity.VMDetection.Message = new UserMessage { Default = _umVMDetection };

            bool hasValueVM = false;

            if (ceVMDetectionDisplayMessage.Checked)
                hasValueVM = true;

            if (hasValueVM && string.IsNullOrEmpty(tkProfile.EndPointSecurity.VMDetection.Message.Default.Title))
                throw new Exception("You must supply Virtual Machine Detection Message title");

            if (hasValueVM && tkProfile.EndPointSecurity.VMDetection.Message.Default.Message.Count == 0)
                throw new Exception("You must supply a Virtual Machine Detection Message body");

            // Tests in the same order as Wi-Fi: Close, then Continue, else Exception.
            if (ceVMDetectionAfterCloseThinKiosk.Checked)
                tkProfile.EndPointSecurity.VMDetection.MessageAction = ContinueAction.CloseThinKiosk;
            else if (ceVMDetectionAfterContinue.Checked)
                tkProfile.EndPointSecurity.VMDetection.MessageAction = ContinueAction.Continue;
            else
                tkProfile.EndPointSecurity.VMDetection.MessageAction = ContinueAction.Exception;

            tkProfile.EndPointSecurity.USB.BlockMassStorageDevices = ceBlockUSBAccess.Checked;

            // Validate the write filter size if it's enabled
            if (ceEnableWriteFilter.Checked)
            {
                // With the filter enabled, "600" stores 600. "50", "abc" and "2000000" fail the
                // check, so 100 is stored instead of the typed text.
                if (IsValidWriteFilterValue())
                    tkProfile.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(ceEnableWriteFilter.Checked, Convert.ToUInt32(teWriteFilterSizeMB.Text));
                else
                    tkProfile.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(ceEnableWriteFilter.Checked, MinWriteFilterSizeMB);
            }
            else
            {
                // When the filter is disabled, the typed size is discarded and 100 is stored with
                // the flag off.
                tkProfile.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(false, MinWriteFilterSizeMB);
            }
        }

        /// <summary>
        /// Each Validator returns true when its condition needs attention, and its Action responds.
        /// The first entry flags an out-of-range or non-numeric size. The other three share the
        /// text "Disable the write filter" and differ only in their group and the feature they
        /// test.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
            {
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.Default,
                    Type = ValidationActionType.Required,
                    Text = string.Format("The write Filter cache size is invalid or not a number (must be a number from {0} to {1})", MinWriteFilterSizeMB, MaxWriteFilterSizeMB),
                    Validator = (p) => (!IsValidWriteFilterValue()),
                    Action = (p) =>
                    {
                        // Shows this tab so the selected and focused size editor is visible before
                        // ProfileCancelException is thrown.
                        SelectPage();
                        teWriteFilterSizeMB.SelectAll();
                        teWriteFilterSizeMB.Focus();
                        throw new ProfileCancelException();
                    }
                },
                // Disable the write filter if dual perisonna is enabled
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.WriteFilterDualPersona,
                    Type = ValidationActionType.Required,
                    Text = "Disable the write filter",
                    Validator = (p) => ceEnableWriteFilter.Checked && p.EndPointSecurity.DualPersona.Enabled,
                    Action = (p) =>
                    {
                        // Unchecking the box also runs CeEnableWriteFilter_CheckedChanged, which
                        // disables the size editor. The profile gets the flag off while keeping
                        // its stored size in Data.
                        ceEnableWriteFilter.Checked = false;
                        p.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(false, p.EndPointSecurity.WriteFilter.Enabled.Data);
                    },
                },
                // Disable the write filter if temporary storage is enabled
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.WriteFilterTempStorage,
                    Type = ValidationActionType.Required,
                    Text = "Disable the write filter",
                    Validator = (p) => ceEnableWriteFilter.Checked && p.EndPointSecurity.TempStorage.Enabled,
                    Action = (p) =>
                    {
                        // Does the same as the dual persona action, triggered when temporary
                        // storage is enabled.
                        ceEnableWriteFilter.Checked = false;
                        p.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(false, p.EndPointSecurity.WriteFilter.Enabled.Data);
                    },
                },
                // Disable the write filter if Secure Apps Mode is enabled
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.WriteFilterSecureApps,
                    Type = ValidationActionType.Required,
                    Text = "Disable the write filter",
                    Validator = (p) => ceEnableWriteFilter.Checked && p.SoftwarePackageInstallation.SecureApps.Enabled,
                    Action = (p) =>
                    {
                        // Does the same again, triggered by Secure Apps in the software package
                        // installation section.
                        ceEnableWriteFilter.Checked = false;
                        p.EndPointSecurity.WriteFilter.Enabled = new ValueBool<uint>(false, p.EndPointSecurity.WriteFilter.Enabled.Data);
                    },
                }
            };
        }

        private void sbWifiAdapterEditMessage_Click(object sender, EventArgs e)
        {

            // The dialog opens on the current message, and only OK replaces it, so Cancel keeps
            // earlier edits. The using block disposes the form once ShowDialog returns.
            using (FrmUserMessage frmUMWiFiAdapter = new FrmUserMessage("User Message", _umWiFiAdapter))
            {
                if (frmUMWiFiAdapter.ShowDialog() == DialogResult.OK)
                {
                    _umWiFiAdapter = frmUMWiFiAdapter.UpdatedMessage;
                }
            }
        }

        /// <summary>
        /// Every dependent Wi-Fi control follows this box, including the option to keep checking
        /// while running.
        /// </summary>
        private void ceWifiAdapterDisplayMessage_CheckedChanged(object sender, EventArgs e)
        {

            // Disable/enable fields based on this check box changed
            ceWifiAdapterIgnoreNotConnected.Enabled = ceWifiAdapterDisplayMessage.Checked;
            sbWifiAdapterEditMessage.Enabled = ceWifiAdapterDisplayMessage.Checked;
            lcWifiAdapter1.Enabled = ceWifiAdapterDisplayMessage.Checked;
            ceWifiAdapterAfterCloseThinKiosk.Enabled = ceWifiAdapterDisplayMessage.Checked;
            ceWifiAdapterAfterContinue.Enabled = ceWifiAdapterDisplayMessage.Checked;
            ceWifiAdapterAfterContinueNoApps.Enabled = ceWifiAdapterDisplayMessage.Checked;
            ceWifiAdapterContinueToCheck.Enabled = ceWifiAdapterDisplayMessage.Checked;
        }

        /// <summary>
        /// The VM group has no continue-checking option, so one fewer control is toggled than in
        /// the Wi-Fi handler.
        /// </summary>
        private void ceVMDetectionDisplayMessage_CheckedChanged(object sender, System.EventArgs e)
        {

            // Disable/enable fields based on this check box changed
            ceVMDetectionAllowHyperVParent.Enabled = ceVMDetectionDisplayMessage.Checked;
            sbVMDetectionEditMessage.Enabled = ceVMDetectionDisplayMessage.Checked;
            lcVMDetection1.Enabled = ceVMDetectionDisplayMessage.Checked;
            ceVMDetectionAfterCloseThinKiosk.Enabled = ceVMDetectionDisplayMessage.Checked;
            ceVMDetectionAfterContinue.Enabled = ceVMDetectionDisplayMessage.Checked;
            ceVMDetectionAfterContinueNoApps.Enabled = ceVMDetectionDisplayMessage.Checked;

        }

        private void sbVMDetectionEditMessage_Click(object sender, System.EventArgs e)
        {

            // Follows the same OK-only replacement as the Wi-Fi dialog, for the VM detection
            // message.
            using (FrmUserMessage frmUMVMDetection = new FrmUserMessage("User Message", _umVMDetection))
            {
                if (frmUMVMDetection.ShowDialog() == DialogResult.OK)
                {
                    _umVMDetection = frmUMVMDetection.UpdatedMessage;
                }
            }
        }

        /// <summary>
        /// Keeps the size editor and its two labels in step with the checkbox, so the size can only
        /// be edited while the filter is on.
        /// </summary>
        private void CeEnableWriteFilter_CheckedChanged(object sender, EventArgs e)
        {
            teWriteFilterSizeMB.Enabled = ceEnableWriteFilter.Checked;
            lcWriteFilter1.Enabled = ceEnableWriteFilter.Checked;
            lcWriteFilter2.Enabled = ceEnableWriteFilter.Checked;
        }

        /// <summary>
        /// Returns true whenever the filter is unchecked, so a bad size only counts while the
        /// filter is on. Otherwise the text must parse as Int32 and lie within 100 to
        /// MaxWriteFilterSizeMB inclusive. For example, "100" passes, while "99", "-5" and
        /// non-numeric text fail.
        /// </summary>
        private bool IsValidWriteFilterValue()
        {
            bool result = true;

            if (ceEnableWriteFilter.Checked)
            {
                int size;
                if (Int32.TryParse(teWriteFilterSizeMB.Text, out size))
                {
                    // Write filter must have a minimum size
                    if (size < MinWriteFilterSizeMB || size > MaxWriteFilterSizeMB)
                        result = false;
                }
                else
                {
                    result = false;
                }
            }

            return result;
        }

        /// <summary>
        /// Disposes the designer container when disposing is true, then calls the base Dispose.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the four groups dock to the top, and their Location values place Wi-Fi
        /// first, then VM detection, USB blocking and the write filter. Message-dependent controls
        /// and the size editor start disabled and are enabled by the CheckedChanged handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.groupControl53 = new DevExpress.XtraEditors.GroupControl();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.ceBlockUSBAccess = new DevExpress.XtraEditors.CheckEdit();
            this.groupControl45 = new DevExpress.XtraEditors.GroupControl();
            this.ceVMDetectionAllowHyperVParent = new DevExpress.XtraEditors.CheckEdit();
            this.ceVMDetectionDisplayMessage = new DevExpress.XtraEditors.CheckEdit();
            this.lcVMDetection1 = new DevExpress.XtraEditors.LabelControl();
            this.ceVMDetectionAfterContinueNoApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceVMDetectionAfterContinue = new DevExpress.XtraEditors.CheckEdit();
            this.ceVMDetectionAfterCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.sbVMDetectionEditMessage = new DevExpress.XtraEditors.SimpleButton();
            this.groupControl43 = new DevExpress.XtraEditors.GroupControl();
            this.ceWifiAdapterIgnoreNotConnected = new DevExpress.XtraEditors.CheckEdit();
            this.ceWifiAdapterContinueToCheck = new DevExpress.XtraEditors.CheckEdit();
            this.ceWifiAdapterDisplayMessage = new DevExpress.XtraEditors.CheckEdit();
            this.lcWifiAdapter1 = new DevExpress.XtraEditors.LabelControl();
            this.ceWifiAdapterAfterContinueNoApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceWifiAdapterAfterContinue = new DevExpress.XtraEditors.CheckEdit();
            this.ceWifiAdapterAfterCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.sbWifiAdapterEditMessage = new DevExpress.XtraEditors.SimpleButton();
            this.gcWriteFilter = new DevExpress.XtraEditors.GroupControl();
            this.lcWriteFilter2 = new DevExpress.XtraEditors.LabelControl();
            this.lcWriteFilter1 = new DevExpress.XtraEditors.LabelControl();
            this.teWriteFilterSizeMB = new DevExpress.XtraEditors.TextEdit();
            this.ceEnableWriteFilter = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl53)).BeginInit();
            this.groupControl53.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockUSBAccess.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl45)).BeginInit();
            this.groupControl45.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAllowHyperVParent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionDisplayMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterContinueNoApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterContinue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl43)).BeginInit();
            this.groupControl43.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterIgnoreNotConnected.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterContinueToCheck.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterDisplayMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterContinueNoApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterContinue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWriteFilter)).BeginInit();
            this.gcWriteFilter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWriteFilterSizeMB.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWriteFilter.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl53
            // 
            this.groupControl53.Controls.Add(this.lblRequireEnterprisePlus);
            this.groupControl53.Controls.Add(this.ceBlockUSBAccess);
            this.groupControl53.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl53.Location = new System.Drawing.Point(0, 367);
            this.groupControl53.Name = "groupControl53";
            this.groupControl53.Size = new System.Drawing.Size(707, 72);
            this.groupControl53.TabIndex = 2;
            this.groupControl53.Text = "USB Device Blocking:";
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(519, 37);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(172, 13);
            this.lblRequireEnterprisePlus.TabIndex = 1;
            this.lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";
            // 
            // ceBlockUSBAccess
            // 
            this.ceBlockUSBAccess.Location = new System.Drawing.Point(19, 34);
            this.ceBlockUSBAccess.Name = "ceBlockUSBAccess";
            this.ceBlockUSBAccess.Properties.AutoWidth = true;
            this.ceBlockUSBAccess.Properties.Caption = "Block access to USB mass storage devices";
            this.ceBlockUSBAccess.Size = new System.Drawing.Size(223, 20);
            this.ceBlockUSBAccess.TabIndex = 0;
            // 
            // groupControl45
            // 
            this.groupControl45.Controls.Add(this.labelControl2);
            this.groupControl45.Controls.Add(this.ceVMDetectionAllowHyperVParent);
            this.groupControl45.Controls.Add(this.ceVMDetectionDisplayMessage);
            this.groupControl45.Controls.Add(this.lcVMDetection1);
            this.groupControl45.Controls.Add(this.ceVMDetectionAfterContinueNoApps);
            this.groupControl45.Controls.Add(this.ceVMDetectionAfterContinue);
            this.groupControl45.Controls.Add(this.ceVMDetectionAfterCloseThinKiosk);
            this.groupControl45.Controls.Add(this.sbVMDetectionEditMessage);
            this.groupControl45.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl45.Location = new System.Drawing.Point(0, 199);
            this.groupControl45.Name = "groupControl45";
            this.groupControl45.Size = new System.Drawing.Size(707, 168);
            this.groupControl45.TabIndex = 1;
            this.groupControl45.Text = "Virtual Machine Detection:";
            // 
            // ceVMDetectionAllowHyperVParent
            // 
            this.ceVMDetectionAllowHyperVParent.Enabled = false;
            this.ceVMDetectionAllowHyperVParent.Location = new System.Drawing.Point(43, 59);
            this.ceVMDetectionAllowHyperVParent.Name = "ceVMDetectionAllowHyperVParent";
            this.ceVMDetectionAllowHyperVParent.Properties.AutoWidth = true;
            this.ceVMDetectionAllowHyperVParent.Properties.Caption = "Allow %PROD_NAME% to run inside the parent Hyper-V partition";
            this.ceVMDetectionAllowHyperVParent.Size = new System.Drawing.Size(336, 20);
            this.ceVMDetectionAllowHyperVParent.TabIndex = 1;
            // 
            // ceVMDetectionDisplayMessage
            // 
            this.ceVMDetectionDisplayMessage.Location = new System.Drawing.Point(19, 34);
            this.ceVMDetectionDisplayMessage.Name = "ceVMDetectionDisplayMessage";
            this.ceVMDetectionDisplayMessage.Properties.AutoWidth = true;
            this.ceVMDetectionDisplayMessage.Properties.Caption = "Display the following message if %PROD_NAME% is running inside a Virtual Machine";
            this.ceVMDetectionDisplayMessage.Size = new System.Drawing.Size(425, 20);
            this.ceVMDetectionDisplayMessage.TabIndex = 0;
            this.ceVMDetectionDisplayMessage.CheckedChanged += new System.EventHandler(this.ceVMDetectionDisplayMessage_CheckedChanged);
            // 
            // lcVMDetection1
            // 
            this.lcVMDetection1.Enabled = false;
            this.lcVMDetection1.Location = new System.Drawing.Point(43, 117);
            this.lcVMDetection1.Name = "lcVMDetection1";
            this.lcVMDetection1.Size = new System.Drawing.Size(139, 13);
            this.lcVMDetection1.TabIndex = 3;
            this.lcVMDetection1.Text = "After displaying the message";
            // 
            // ceVMDetectionAfterContinueNoApps
            // 
            this.ceVMDetectionAfterContinueNoApps.Enabled = false;
            this.ceVMDetectionAfterContinueNoApps.Location = new System.Drawing.Point(330, 136);
            this.ceVMDetectionAfterContinueNoApps.Name = "ceVMDetectionAfterContinueNoApps";
            this.ceVMDetectionAfterContinueNoApps.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceVMDetectionAfterContinueNoApps.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceVMDetectionAfterContinueNoApps.Properties.RadioGroupIndex = 3;
            this.ceVMDetectionAfterContinueNoApps.Size = new System.Drawing.Size(269, 20);
            this.ceVMDetectionAfterContinueNoApps.TabIndex = 6;
            this.ceVMDetectionAfterContinueNoApps.TabStop = false;
            // 
            // ceVMDetectionAfterContinue
            // 
            this.ceVMDetectionAfterContinue.Enabled = false;
            this.ceVMDetectionAfterContinue.Location = new System.Drawing.Point(167, 136);
            this.ceVMDetectionAfterContinue.Name = "ceVMDetectionAfterContinue";
            this.ceVMDetectionAfterContinue.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceVMDetectionAfterContinue.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceVMDetectionAfterContinue.Properties.RadioGroupIndex = 3;
            this.ceVMDetectionAfterContinue.Size = new System.Drawing.Size(157, 20);
            this.ceVMDetectionAfterContinue.TabIndex = 5;
            this.ceVMDetectionAfterContinue.TabStop = false;
            // 
            // ceVMDetectionAfterCloseThinKiosk
            // 
            this.ceVMDetectionAfterCloseThinKiosk.Enabled = false;
            this.ceVMDetectionAfterCloseThinKiosk.Location = new System.Drawing.Point(61, 136);
            this.ceVMDetectionAfterCloseThinKiosk.Name = "ceVMDetectionAfterCloseThinKiosk";
            this.ceVMDetectionAfterCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceVMDetectionAfterCloseThinKiosk.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceVMDetectionAfterCloseThinKiosk.Properties.RadioGroupIndex = 3;
            this.ceVMDetectionAfterCloseThinKiosk.Size = new System.Drawing.Size(100, 20);
            this.ceVMDetectionAfterCloseThinKiosk.TabIndex = 4;
            this.ceVMDetectionAfterCloseThinKiosk.TabStop = false;
            // 
            // sbVMDetectionEditMessage
            // 
            this.sbVMDetectionEditMessage.Enabled = false;
            this.sbVMDetectionEditMessage.Location = new System.Drawing.Point(43, 84);
            this.sbVMDetectionEditMessage.Name = "sbVMDetectionEditMessage";
            this.sbVMDetectionEditMessage.Size = new System.Drawing.Size(109, 23);
            this.sbVMDetectionEditMessage.TabIndex = 2;
            this.sbVMDetectionEditMessage.Text = "Edit Message";
            this.sbVMDetectionEditMessage.Click += new System.EventHandler(this.sbVMDetectionEditMessage_Click);
            // 
            // groupControl43
            // 
            this.groupControl43.Controls.Add(this.labelControl1);
            this.groupControl43.Controls.Add(this.ceWifiAdapterIgnoreNotConnected);
            this.groupControl43.Controls.Add(this.ceWifiAdapterContinueToCheck);
            this.groupControl43.Controls.Add(this.ceWifiAdapterDisplayMessage);
            this.groupControl43.Controls.Add(this.lcWifiAdapter1);
            this.groupControl43.Controls.Add(this.ceWifiAdapterAfterContinueNoApps);
            this.groupControl43.Controls.Add(this.ceWifiAdapterAfterContinue);
            this.groupControl43.Controls.Add(this.ceWifiAdapterAfterCloseThinKiosk);
            this.groupControl43.Controls.Add(this.sbWifiAdapterEditMessage);
            this.groupControl43.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl43.Location = new System.Drawing.Point(0, 0);
            this.groupControl43.Name = "groupControl43";
            this.groupControl43.Size = new System.Drawing.Size(707, 199);
            this.groupControl43.TabIndex = 0;
            this.groupControl43.Text = "Wi-Fi Adapters:";
            // 
            // ceWifiAdapterIgnoreNotConnected
            // 
            this.ceWifiAdapterIgnoreNotConnected.Enabled = false;
            this.ceWifiAdapterIgnoreNotConnected.Location = new System.Drawing.Point(45, 59);
            this.ceWifiAdapterIgnoreNotConnected.Name = "ceWifiAdapterIgnoreNotConnected";
            this.ceWifiAdapterIgnoreNotConnected.Properties.AutoWidth = true;
            this.ceWifiAdapterIgnoreNotConnected.Properties.Caption = "Ignore active adapters if they are not connected to a Wi-Fi network";
            this.ceWifiAdapterIgnoreNotConnected.Size = new System.Drawing.Size(349, 20);
            this.ceWifiAdapterIgnoreNotConnected.TabIndex = 1;
            // 
            // ceWifiAdapterContinueToCheck
            // 
            this.ceWifiAdapterContinueToCheck.Enabled = false;
            this.ceWifiAdapterContinueToCheck.Location = new System.Drawing.Point(19, 170);
            this.ceWifiAdapterContinueToCheck.Name = "ceWifiAdapterContinueToCheck";
            this.ceWifiAdapterContinueToCheck.Properties.AutoWidth = true;
            this.ceWifiAdapterContinueToCheck.Properties.Caption = "Continue to check for active Wi-Fi adapters while %PROD_NAME% is running";
            this.ceWifiAdapterContinueToCheck.Size = new System.Drawing.Size(394, 20);
            this.ceWifiAdapterContinueToCheck.TabIndex = 7;
            // 
            // ceWifiAdapterDisplayMessage
            // 
            this.ceWifiAdapterDisplayMessage.Location = new System.Drawing.Point(19, 34);
            this.ceWifiAdapterDisplayMessage.Name = "ceWifiAdapterDisplayMessage";
            this.ceWifiAdapterDisplayMessage.Properties.AutoWidth = true;
            this.ceWifiAdapterDisplayMessage.Properties.Caption = "Display the following message if any active Wi-Fi adapters are detected";
            this.ceWifiAdapterDisplayMessage.Size = new System.Drawing.Size(366, 20);
            this.ceWifiAdapterDisplayMessage.TabIndex = 0;
            this.ceWifiAdapterDisplayMessage.CheckedChanged += new System.EventHandler(this.ceWifiAdapterDisplayMessage_CheckedChanged);
            // 
            // lcWifiAdapter1
            // 
            this.lcWifiAdapter1.Enabled = false;
            this.lcWifiAdapter1.Location = new System.Drawing.Point(45, 117);
            this.lcWifiAdapter1.Name = "lcWifiAdapter1";
            this.lcWifiAdapter1.Size = new System.Drawing.Size(139, 13);
            this.lcWifiAdapter1.TabIndex = 3;
            this.lcWifiAdapter1.Text = "After displaying the message";
            // 
            // ceWifiAdapterAfterContinueNoApps
            // 
            this.ceWifiAdapterAfterContinueNoApps.Enabled = false;
            this.ceWifiAdapterAfterContinueNoApps.Location = new System.Drawing.Point(332, 136);
            this.ceWifiAdapterAfterContinueNoApps.Name = "ceWifiAdapterAfterContinueNoApps";
            this.ceWifiAdapterAfterContinueNoApps.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceWifiAdapterAfterContinueNoApps.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceWifiAdapterAfterContinueNoApps.Properties.RadioGroupIndex = 3;
            this.ceWifiAdapterAfterContinueNoApps.Size = new System.Drawing.Size(269, 20);
            this.ceWifiAdapterAfterContinueNoApps.TabIndex = 6;
            this.ceWifiAdapterAfterContinueNoApps.TabStop = false;
            // 
            // ceWifiAdapterAfterContinue
            // 
            this.ceWifiAdapterAfterContinue.Enabled = false;
            this.ceWifiAdapterAfterContinue.Location = new System.Drawing.Point(169, 136);
            this.ceWifiAdapterAfterContinue.Name = "ceWifiAdapterAfterContinue";
            this.ceWifiAdapterAfterContinue.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceWifiAdapterAfterContinue.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceWifiAdapterAfterContinue.Properties.RadioGroupIndex = 3;
            this.ceWifiAdapterAfterContinue.Size = new System.Drawing.Size(157, 20);
            this.ceWifiAdapterAfterContinue.TabIndex = 5;
            this.ceWifiAdapterAfterContinue.TabStop = false;
            // 
            // ceWifiAdapterAfterCloseThinKiosk
            // 
            this.ceWifiAdapterAfterCloseThinKiosk.Enabled = false;
            this.ceWifiAdapterAfterCloseThinKiosk.Location = new System.Drawing.Point(63, 136);
            this.ceWifiAdapterAfterCloseThinKiosk.Name = "ceWifiAdapterAfterCloseThinKiosk";
            this.ceWifiAdapterAfterCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceWifiAdapterAfterCloseThinKiosk.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceWifiAdapterAfterCloseThinKiosk.Properties.RadioGroupIndex = 3;
            this.ceWifiAdapterAfterCloseThinKiosk.Size = new System.Drawing.Size(100, 20);
            this.ceWifiAdapterAfterCloseThinKiosk.TabIndex = 4;
            this.ceWifiAdapterAfterCloseThinKiosk.TabStop = false;
            // 
            // sbWifiAdapterEditMessage
            // 
            this.sbWifiAdapterEditMessage.Enabled = false;
            this.sbWifiAdapterEditMessage.Location = new System.Drawing.Point(45, 84);
            this.sbWifiAdapterEditMessage.Name = "sbWifiAdapterEditMessage";
            this.sbWifiAdapterEditMessage.Size = new System.Drawing.Size(109, 23);
            this.sbWifiAdapterEditMessage.TabIndex = 2;
            this.sbWifiAdapterEditMessage.Text = "Edit Message";
            this.sbWifiAdapterEditMessage.Click += new System.EventHandler(this.sbWifiAdapterEditMessage_Click);
            // 
            // gcWriteFilter
            // 
            this.gcWriteFilter.Controls.Add(this.lcWriteFilter2);
            this.gcWriteFilter.Controls.Add(this.lcWriteFilter1);
            this.gcWriteFilter.Controls.Add(this.teWriteFilterSizeMB);
            this.gcWriteFilter.Controls.Add(this.ceEnableWriteFilter);
            this.gcWriteFilter.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcWriteFilter.Location = new System.Drawing.Point(0, 439);
            this.gcWriteFilter.Name = "gcWriteFilter";
            this.gcWriteFilter.Size = new System.Drawing.Size(707, 97);
            this.gcWriteFilter.TabIndex = 3;
            this.gcWriteFilter.Text = "Write Filter";
            // 
            // lcWriteFilter2
            // 
            this.lcWriteFilter2.Enabled = false;
            this.lcWriteFilter2.Location = new System.Drawing.Point(221, 60);
            this.lcWriteFilter2.Name = "lcWriteFilter2";
            this.lcWriteFilter2.Size = new System.Drawing.Size(14, 13);
            this.lcWriteFilter2.TabIndex = 3;
            this.lcWriteFilter2.Text = "MB";
            // 
            // lcWriteFilter1
            // 
            this.lcWriteFilter1.Enabled = false;
            this.lcWriteFilter1.Location = new System.Drawing.Point(43, 60);
            this.lcWriteFilter1.Name = "lcWriteFilter1";
            this.lcWriteFilter1.Size = new System.Drawing.Size(105, 13);
            this.lcWriteFilter1.TabIndex = 1;
            this.lcWriteFilter1.Text = "Write Filter cache size";
            // 
            // teWriteFilterSizeMB
            // 
            this.teWriteFilterSizeMB.EditValue = "600";
            this.teWriteFilterSizeMB.Enabled = false;
            this.teWriteFilterSizeMB.Location = new System.Drawing.Point(154, 57);
            this.teWriteFilterSizeMB.Name = "teWriteFilterSizeMB";
            this.teWriteFilterSizeMB.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teWriteFilterSizeMB.Size = new System.Drawing.Size(61, 20);
            this.teWriteFilterSizeMB.TabIndex = 2;
            // 
            // ceEnableWriteFilter
            // 
            this.ceEnableWriteFilter.Location = new System.Drawing.Point(19, 32);
            this.ceEnableWriteFilter.Name = "ceEnableWriteFilter";
            this.ceEnableWriteFilter.Properties.AutoWidth = true;
            this.ceEnableWriteFilter.Properties.Caption = "Enable Write Filter";
            this.ceEnableWriteFilter.Size = new System.Drawing.Size(111, 20);
            this.ceEnableWriteFilter.TabIndex = 0;
            this.ceEnableWriteFilter.CheckedChanged += new System.EventHandler(this.CeEnableWriteFilter_CheckedChanged);
            // 
            // labelControl1
            // 
            this.labelControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl1.Location = new System.Drawing.Point(470, 26);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(221, 13);
            this.labelControl1.TabIndex = 2;
            this.labelControl1.Text = "* only applicable if access policies are disabled";
            // 
            // labelControl2
            // 
            this.labelControl2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl2.Location = new System.Drawing.Point(470, 26);
            this.labelControl2.Name = "labelControl2";
            this.labelControl2.Size = new System.Drawing.Size(221, 13);
            this.labelControl2.TabIndex = 8;
            this.labelControl2.Text = "* only applicable if access policies are disabled";
            // 
            // EndPointSecurity
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "End Point Security";
            this.Controls.Add(this.gcWriteFilter);
            this.Controls.Add(this.groupControl53);
            this.Controls.Add(this.groupControl45);
            this.Controls.Add(this.groupControl43);
            this.Name = "EndPointSecurity";
            this.Size = new System.Drawing.Size(707, 810);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl53)).EndInit();
            this.groupControl53.ResumeLayout(false);
            this.groupControl53.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockUSBAccess.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl45)).EndInit();
            this.groupControl45.ResumeLayout(false);
            this.groupControl45.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAllowHyperVParent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionDisplayMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterContinueNoApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterContinue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceVMDetectionAfterCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl43)).EndInit();
            this.groupControl43.ResumeLayout(false);
            this.groupControl43.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterIgnoreNotConnected.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterContinueToCheck.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterDisplayMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterContinueNoApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterContinue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWifiAdapterAfterCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWriteFilter)).EndInit();
            this.gcWriteFilter.ResumeLayout(false);
            this.gcWriteFilter.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWriteFilterSizeMB.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWriteFilter.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
