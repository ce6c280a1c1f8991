/*
 * Shows the login options of a TKProfile on a WinForms tab built from DevExpress editors, and
 * writes them back. LoadProfile copies Applications.LoginOptions into the controls, and
 * SaveProfile reads them back, throwing when the dialog offset is switched on but not a valid pair
 * of integers. GetProfileValidators offers one optional check that can clear the
 * only-allow-domains flag in both the profile and the checkbox. The CheckedChanged handlers enable
 * the editors that depend on a checkbox. The constructor must run InitializeComponent before any
 * load or save, because the control fields are null until then.
 */
using PrileRex.Core;
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using System.Text.RegularExpressions;

namespace ThinKiosk.Configuration.ProfileTabs
{
    class ConnectorLogin : ProfileTabControl
    {
        public ConnectorLogin()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // The box is cleared first because each domain is appended with a trailing separator.
            // For example, ["a","b"] becomes "a;b;", and on save that trailing ";" yields an empty
            // entry that is dropped.
            teDefaultDomain.Text = "";
            foreach (string str in tkProfile.Applications.LoginOptions.Domains)
            {
                teDefaultDomain.Text = teDefaultDomain.Text + str + ";";
            }
            ceRetainLastUsername.Checked = tkProfile.Applications.LoginOptions.RetainLastUsername;
            ceRetainLastDomainName.Checked = tkProfile.Applications.LoginOptions.RetainLastDomainname;
            ceRetainLastUserPassword.Checked = tkProfile.Applications.LoginOptions.RetainLastUserPassword;
            ceDontScrubCredentials.Checked = tkProfile.Applications.LoginOptions.DontScrubCredentials;
            ceOnlyAllowSpecifiedDomains.Checked = tkProfile.Applications.LoginOptions.OnlyAllowConfiguredDomains;

            // Setting Checked below raises the wired CheckedChanged handler when the value
            // changes, which enables or disables these X/Y boxes to match.
            teConnectorDialogOffsetX.Text = tkProfile.Applications.LoginOptions.LoginDialogOffset.Data.X.ToString();
            teConnectorDialogOffsetY.Text = tkProfile.Applications.LoginOptions.LoginDialogOffset.Data.Y.ToString();
            ceConnectorDialogOffset.Checked = tkProfile.Applications.LoginOptions.LoginDialogOffset.Enabled;

            // In each ValueBool, Enabled drives the parent checkbox and Data drives its
            // include-domain checkbox.
            ceSetMgmtDeviceNameConnector.Checked = tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnConnectorLogon.Enabled;
            ceDeviceNameConnectorIncludeDomain.Checked = tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnConnectorLogon.Data;
            ceSetMgmtDeviceNameHorizonClient.Checked = tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnHorizonClientLogon.Enabled;
            ceDeviceNameHorizonIncludeDomain.Checked = tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnHorizonClientLogon.Data;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Splitting with RemoveEmptyEntries turns "a;;b;" into ["a","b"], and empty text into
            // an empty list. Spaces around names are kept.
            tkProfile.Applications.LoginOptions.Domains = teDefaultDomain.Text.Split(new char[]{';'}, StringSplitOptions.RemoveEmptyEntries).ToList();
            tkProfile.Applications.LoginOptions.RetainLastUsername = ceRetainLastUsername.Checked;
            tkProfile.Applications.LoginOptions.RetainLastDomainname = ceRetainLastDomainName.Checked;
            tkProfile.Applications.LoginOptions.RetainLastUserPassword = ceRetainLastUserPassword.Checked;
            tkProfile.Applications.LoginOptions.DontScrubCredentials = ceDontScrubCredentials.Checked;
            tkProfile.Applications.LoginOptions.OnlyAllowConfiguredDomains = ceOnlyAllowSpecifiedDomains.Checked;

            if (ceConnectorDialogOffset.Checked)
            {
                // An empty field gets the same message as a value that fails to parse.
                if (string.IsNullOrEmpty(teConnectorDialogOffsetX.Text) || string.IsNullOrEmpty(teConnectorDialogOffsetY.Text))
                {
                    throw new Exception("You must specify a valid X and Y offset for the PrileRex Connector dialog");
                }

                // Convert.ToInt32 throws on text such as "1.5" or "abc" and on values outside the
                // int range. The catch turns each of these into one message. Fields assigned
                // earlier in this method are already written to the profile when it throws.
                try
                {
                    int x = Convert.ToInt32(teConnectorDialogOffsetX.Text);
                    int y = Convert.ToInt32(teConnectorDialogOffsetY.Text);

                    tkProfile.Applications.LoginOptions.LoginDialogOffset = new ValueBool<Point>(true, new Point() { X = x, Y = y });
                }
                catch
                {
                    throw new Exception("You must specify a valid X and Y offset for the PrileRex Connector dialog");
                }
            }

            // Checkbox states map to ValueBool as (Enabled, Data), the reverse of the mapping in
            // LoadProfile.
            tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnConnectorLogon = new ValueBool<bool>(ceSetMgmtDeviceNameConnector.Checked, ceDeviceNameConnectorIncludeDomain.Checked);
            tkProfile.Applications.LoginOptions.SetMgmtDeviceNameOnHorizonClientLogon = new ValueBool<bool>(ceSetMgmtDeviceNameHorizonClient.Checked, ceDeviceNameHorizonIncludeDomain.Checked);
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // The validator reads the flag from the profile but reads the domain text from the
            // box, so only a truly empty box matches; ";" does not. The action clears both the
            // profile flag and the checkbox, so a later SaveProfile does not set it again.
            return new ProfileValidationAction[]
            {
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.Default,
                    Type = ValidationActionType.Optional,
                    Text = "Only allow domain names is enabled, but domain's names have not been specified.",
                    Validator = (profile => profile.Applications.LoginOptions.OnlyAllowConfiguredDomains && teDefaultDomain.Text == ""),
                    Action = (profile) =>
                    {
                        profile.Applications.LoginOptions.OnlyAllowConfiguredDomains = false;
                        ceOnlyAllowSpecifiedDomains.Checked = false;
                    }
                }
            };
        }

        /// <summary>
        /// While the checkbox itself is disabled, the X/Y boxes keep whatever Enabled state they
        /// have.
        /// </summary>
        private void ceConnectorDialogOffset_CheckedChanged(object sender, EventArgs e)
        {
            if (!ceConnectorDialogOffset.Enabled)
                return;

            teConnectorDialogOffsetX.Enabled = ceConnectorDialogOffset.Checked;
            teConnectorDialogOffsetY.Enabled = ceConnectorDialogOffset.Checked;
        }

        /// <summary>
        /// The include-domain option is editable only while its parent checkbox is ticked; the
        /// designer starts it disabled.
        /// </summary>
        private void ceSetMgmtDeviceName_CheckedChanged(object sender, EventArgs e)
        {
            ceDeviceNameConnectorIncludeDomain.Enabled = ceSetMgmtDeviceNameConnector.Checked;
        }

        /// <summary>
        /// Same dependency as above, for the second device-name option.
        /// </summary>
        private void ceSetMgmtDeviceNameHorizonClient_CheckedChanged(object sender, EventArgs e)
        {
            ceDeviceNameHorizonIncludeDomain.Enabled = ceSetMgmtDeviceNameHorizonClient.Checked;
        }

        protected override void Dispose(bool disposing)
        {
            // The null check lets Dispose run when no component container was created.
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        IContainer components;
        private DevExpress.XtraEditors.GroupControl GroupControl24;
        internal DevExpress.XtraEditors.CheckEdit ceRetainLastUserPassword;
        internal DevExpress.XtraEditors.LabelControl LabelControl49;
        internal DevExpress.XtraEditors.LabelControl LabelControl40;
        internal DevExpress.XtraEditors.TextEdit teConnectorDialogOffsetY;
        internal DevExpress.XtraEditors.TextEdit teConnectorDialogOffsetX;
        internal DevExpress.XtraEditors.CheckEdit ceConnectorDialogOffset;
        internal DevExpress.XtraEditors.CheckEdit ceDontScrubCredentials;
        internal DevExpress.XtraEditors.CheckEdit ceOnlyAllowSpecifiedDomains;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.Label Label8;
        internal DevExpress.XtraEditors.CheckEdit ceRetainLastDomainName;
        internal DevExpress.XtraEditors.CheckEdit ceRetainLastUsername;
        internal DevExpress.XtraEditors.LabelControl LabelControl6;
        internal DevExpress.XtraEditors.TextEdit teDefaultDomain;
        internal DevExpress.XtraEditors.CheckEdit ceDeviceNameConnectorIncludeDomain;
        internal DevExpress.XtraEditors.CheckEdit ceSetMgmtDeviceNameConnector;
        internal DevExpress.XtraEditors.CheckEdit ceDeviceNameHorizonIncludeDomain;
        internal DevExpress.XtraEditors.CheckEdit ceSetMgmtDeviceNameHorizonClient;

        /// <summary>
        /// Builds the layout inside a GroupControl docked at the top. BeginInit/EndInit and
        /// SuspendLayout/ResumeLayout wrap the property setup so the editors apply their settings
        /// together. The offset boxes and include-domain boxes start disabled until LoadProfile or
        /// the user ticks their checkboxes.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupControl24 = new DevExpress.XtraEditors.GroupControl();
            this.ceDeviceNameHorizonIncludeDomain = new DevExpress.XtraEditors.CheckEdit();
            this.ceSetMgmtDeviceNameHorizonClient = new DevExpress.XtraEditors.CheckEdit();
            this.ceDeviceNameConnectorIncludeDomain = new DevExpress.XtraEditors.CheckEdit();
            this.ceSetMgmtDeviceNameConnector = new DevExpress.XtraEditors.CheckEdit();
            this.ceRetainLastUserPassword = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl49 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl40 = new DevExpress.XtraEditors.LabelControl();
            this.teConnectorDialogOffsetY = new DevExpress.XtraEditors.TextEdit();
            this.teConnectorDialogOffsetX = new DevExpress.XtraEditors.TextEdit();
            this.ceConnectorDialogOffset = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontScrubCredentials = new DevExpress.XtraEditors.CheckEdit();
            this.ceOnlyAllowSpecifiedDomains = new DevExpress.XtraEditors.CheckEdit();
            this.Label9 = new System.Windows.Forms.Label();
            this.Label8 = new System.Windows.Forms.Label();
            this.ceRetainLastDomainName = new DevExpress.XtraEditors.CheckEdit();
            this.ceRetainLastUsername = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl6 = new DevExpress.XtraEditors.LabelControl();
            this.teDefaultDomain = new DevExpress.XtraEditors.TextEdit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl24)).BeginInit();
            this.GroupControl24.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceNameHorizonIncludeDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetMgmtDeviceNameHorizonClient.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceNameConnectorIncludeDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetMgmtDeviceNameConnector.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastUserPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorDialogOffsetY.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorDialogOffsetX.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDialogOffset.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontScrubCredentials.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOnlyAllowSpecifiedDomains.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastDomainName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastUsername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDefaultDomain.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl24
            // 
            this.GroupControl24.Controls.Add(this.ceDeviceNameHorizonIncludeDomain);
            this.GroupControl24.Controls.Add(this.ceSetMgmtDeviceNameHorizonClient);
            this.GroupControl24.Controls.Add(this.ceDeviceNameConnectorIncludeDomain);
            this.GroupControl24.Controls.Add(this.ceSetMgmtDeviceNameConnector);
            this.GroupControl24.Controls.Add(this.ceRetainLastUserPassword);
            this.GroupControl24.Controls.Add(this.LabelControl49);
            this.GroupControl24.Controls.Add(this.LabelControl40);
            this.GroupControl24.Controls.Add(this.teConnectorDialogOffsetY);
            this.GroupControl24.Controls.Add(this.teConnectorDialogOffsetX);
            this.GroupControl24.Controls.Add(this.ceConnectorDialogOffset);
            this.GroupControl24.Controls.Add(this.ceDontScrubCredentials);
            this.GroupControl24.Controls.Add(this.ceOnlyAllowSpecifiedDomains);
            this.GroupControl24.Controls.Add(this.Label9);
            this.GroupControl24.Controls.Add(this.Label8);
            this.GroupControl24.Controls.Add(this.ceRetainLastDomainName);
            this.GroupControl24.Controls.Add(this.ceRetainLastUsername);
            this.GroupControl24.Controls.Add(this.LabelControl6);
            this.GroupControl24.Controls.Add(this.teDefaultDomain);
            this.GroupControl24.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl24.Location = new System.Drawing.Point(0, 0);
            this.GroupControl24.Name = "GroupControl24";
            this.GroupControl24.Size = new System.Drawing.Size(657, 306);
            this.GroupControl24.TabIndex = 0;
            this.GroupControl24.Text = "Options:";
            // 
            // ceDeviceNameHorizonIncludeDomain
            // 
            this.ceDeviceNameHorizonIncludeDomain.Enabled = false;
            this.ceDeviceNameHorizonIncludeDomain.Location = new System.Drawing.Point(30, 270);
            this.ceDeviceNameHorizonIncludeDomain.Name = "ceDeviceNameHorizonIncludeDomain";
            this.ceDeviceNameHorizonIncludeDomain.Properties.AutoWidth = true;
            this.ceDeviceNameHorizonIncludeDomain.Properties.Caption = "Include the domain name";
            this.ceDeviceNameHorizonIncludeDomain.Size = new System.Drawing.Size(142, 19);
            this.ceDeviceNameHorizonIncludeDomain.TabIndex = 19;
            // 
            // ceSetMgmtDeviceNameHorizonClient
            // 
            this.ceSetMgmtDeviceNameHorizonClient.Location = new System.Drawing.Point(5, 245);
            this.ceSetMgmtDeviceNameHorizonClient.Name = "ceSetMgmtDeviceNameHorizonClient";
            this.ceSetMgmtDeviceNameHorizonClient.Properties.AutoWidth = true;
            this.ceSetMgmtDeviceNameHorizonClient.Properties.Caption = "Update the device name in the Management Console to the last logged on Horizon Cl" +
    "ient user";
            this.ceSetMgmtDeviceNameHorizonClient.Size = new System.Drawing.Size(470, 19);
            this.ceSetMgmtDeviceNameHorizonClient.TabIndex = 18;
            this.ceSetMgmtDeviceNameHorizonClient.CheckedChanged += new System.EventHandler(this.ceSetMgmtDeviceNameHorizonClient_CheckedChanged);
            // 
            // ceDeviceNameConnectorIncludeDomain
            // 
            this.ceDeviceNameConnectorIncludeDomain.Enabled = false;
            this.ceDeviceNameConnectorIncludeDomain.Location = new System.Drawing.Point(30, 208);
            this.ceDeviceNameConnectorIncludeDomain.Name = "ceDeviceNameConnectorIncludeDomain";
            this.ceDeviceNameConnectorIncludeDomain.Properties.AutoWidth = true;
            this.ceDeviceNameConnectorIncludeDomain.Properties.Caption = "Include the domain name";
            this.ceDeviceNameConnectorIncludeDomain.Size = new System.Drawing.Size(142, 19);
            this.ceDeviceNameConnectorIncludeDomain.TabIndex = 15;
            // 
            // ceSetMgmtDeviceNameConnector
            // 
            this.ceSetMgmtDeviceNameConnector.Location = new System.Drawing.Point(5, 183);
            this.ceSetMgmtDeviceNameConnector.Name = "ceSetMgmtDeviceNameConnector";
            this.ceSetMgmtDeviceNameConnector.Properties.AutoWidth = true;
            this.ceSetMgmtDeviceNameConnector.Properties.Caption = "Update the device name in the Management Console to the last logged on Connector" +
    " user";
            this.ceSetMgmtDeviceNameConnector.Size = new System.Drawing.Size(454, 19);
            this.ceSetMgmtDeviceNameConnector.TabIndex = 14;
            this.ceSetMgmtDeviceNameConnector.CheckedChanged += new System.EventHandler(this.ceSetMgmtDeviceName_CheckedChanged);
            // 
            // ceRetainLastUserPassword
            // 
            this.ceRetainLastUserPassword.Location = new System.Drawing.Point(404, 80);
            this.ceRetainLastUserPassword.Name = "ceRetainLastUserPassword";
            this.ceRetainLastUserPassword.Properties.Caption = "Retain Last User Password";
            this.ceRetainLastUserPassword.Size = new System.Drawing.Size(152, 19);
            this.ceRetainLastUserPassword.TabIndex = 6;
            this.ceRetainLastUserPassword.ToolTip = "If an application contains a login prompt, the user password will be retained in the registry for next use.";
            // 
            // LabelControl49
            // 
            this.LabelControl49.Location = new System.Drawing.Point(324, 150);
            this.LabelControl49.Name = "LabelControl49";
            this.LabelControl49.Size = new System.Drawing.Size(10, 13);
            this.LabelControl49.TabIndex = 12;
            this.LabelControl49.Text = "Y:";
            // 
            // LabelControl40
            // 
            this.LabelControl40.Location = new System.Drawing.Point(254, 150);
            this.LabelControl40.Name = "LabelControl40";
            this.LabelControl40.Size = new System.Drawing.Size(10, 13);
            this.LabelControl40.TabIndex = 10;
            this.LabelControl40.Text = "X:";
            // 
            // teConnectorDialogOffsetY
            // 
            this.teConnectorDialogOffsetY.EditValue = "";
            this.teConnectorDialogOffsetY.Enabled = false;
            this.teConnectorDialogOffsetY.Location = new System.Drawing.Point(340, 147);
            this.teConnectorDialogOffsetY.Name = "teConnectorDialogOffsetY";
            this.teConnectorDialogOffsetY.Size = new System.Drawing.Size(42, 20);
            this.teConnectorDialogOffsetY.TabIndex = 13;
            // 
            // teConnectorDialogOffsetX
            // 
            this.teConnectorDialogOffsetX.EditValue = "";
            this.teConnectorDialogOffsetX.Enabled = false;
            this.teConnectorDialogOffsetX.Location = new System.Drawing.Point(270, 147);
            this.teConnectorDialogOffsetX.Name = "teConnectorDialogOffsetX";
            this.teConnectorDialogOffsetX.Size = new System.Drawing.Size(42, 20);
            this.teConnectorDialogOffsetX.TabIndex = 11;
            // 
            // ceConnectorDialogOffset
            // 
            this.ceConnectorDialogOffset.Location = new System.Drawing.Point(5, 148);
            this.ceConnectorDialogOffset.Name = "ceConnectorDialogOffset";
            this.ceConnectorDialogOffset.Properties.Caption = "Offset the Connector logon dialog placement";
            this.ceConnectorDialogOffset.Size = new System.Drawing.Size(242, 19);
            this.ceConnectorDialogOffset.TabIndex = 9;
            this.ceConnectorDialogOffset.ToolTip = "Note: Offset coordinates are from the centre of %PROD_NAME%\'s main UI";
            this.ceConnectorDialogOffset.CheckedChanged += new System.EventHandler(this.ceConnectorDialogOffset_CheckedChanged);
            // 
            // ceDontScrubCredentials
            // 
            this.ceDontScrubCredentials.Location = new System.Drawing.Point(404, 105);
            this.ceDontScrubCredentials.Name = "ceDontScrubCredentials";
            this.ceDontScrubCredentials.Properties.Caption = "Don\'t remove credentials from files";
            this.ceDontScrubCredentials.Size = new System.Drawing.Size(188, 19);
            this.ceDontScrubCredentials.TabIndex = 7;
            // 
            // ceOnlyAllowSpecifiedDomains
            // 
            this.ceOnlyAllowSpecifiedDomains.Location = new System.Drawing.Point(5, 114);
            this.ceOnlyAllowSpecifiedDomains.Name = "ceOnlyAllowSpecifiedDomains";
            this.ceOnlyAllowSpecifiedDomains.Properties.Caption = "Only allow domain names specified in the Domain Name field";
            this.ceOnlyAllowSpecifiedDomains.Size = new System.Drawing.Size(315, 19);
            this.ceOnlyAllowSpecifiedDomains.TabIndex = 8;
            // 
            // Label9
            // 
            this.Label9.AutoSize = true;
            this.Label9.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Italic);
            this.Label9.Location = new System.Drawing.Point(7, 83);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(309, 13);
            this.Label9.TabIndex = 5;
            this.Label9.Text = "To specify multiple domains, seperate them with semi colons (;)";
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Italic);
            this.Label8.Location = new System.Drawing.Point(7, 58);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(309, 13);
            this.Label8.TabIndex = 3;
            this.Label8.Text = "These settings are used for apps, ica, view and rdp integration";
            // 
            // ceRetainLastDomainName
            // 
            this.ceRetainLastDomainName.Location = new System.Drawing.Point(404, 55);
            this.ceRetainLastDomainName.Name = "ceRetainLastDomainName";
            this.ceRetainLastDomainName.Properties.Caption = "Retain Last Domain Name";
            this.ceRetainLastDomainName.Size = new System.Drawing.Size(152, 19);
            this.ceRetainLastDomainName.TabIndex = 4;
            this.ceRetainLastDomainName.ToolTip = "If an application contains a login prompt, the domain name will be retained in th" +
    "e registry for next use.";
            // 
            // ceRetainLastUsername
            // 
            this.ceRetainLastUsername.Location = new System.Drawing.Point(404, 30);
            this.ceRetainLastUsername.Name = "ceRetainLastUsername";
            this.ceRetainLastUsername.Properties.Caption = "Retain Last Username";
            this.ceRetainLastUsername.Size = new System.Drawing.Size(128, 19);
            this.ceRetainLastUsername.TabIndex = 2;
            this.ceRetainLastUsername.ToolTip = "If an application contains a login prompt, the username will be retained in the" +
    " registry for next use.";
            // 
            // LabelControl6
            // 
            this.LabelControl6.Location = new System.Drawing.Point(10, 32);
            this.LabelControl6.Name = "LabelControl6";
            this.LabelControl6.Size = new System.Drawing.Size(69, 13);
            this.LabelControl6.TabIndex = 0;
            this.LabelControl6.Text = "Domain Name:";
            // 
            // teDefaultDomain
            // 
            this.teDefaultDomain.Location = new System.Drawing.Point(85, 29);
            this.teDefaultDomain.Name = "teDefaultDomain";
            this.teDefaultDomain.Size = new System.Drawing.Size(240, 20);
            this.teDefaultDomain.TabIndex = 1;
            this.teDefaultDomain.ToolTip = "The Default domain name to display for applications which require authentication" +
    ".";
            // 
            // ConnectorLogin
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Connector Login";
            this.Controls.Add(this.GroupControl24);
            this.Name = "ConnectorLogin";
            this.Size = new System.Drawing.Size(657, 341);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl24)).EndInit();
            this.GroupControl24.ResumeLayout(false);
            this.GroupControl24.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceNameHorizonIncludeDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetMgmtDeviceNameHorizonClient.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceNameConnectorIncludeDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetMgmtDeviceNameConnector.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastUserPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorDialogOffsetY.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorDialogOffsetX.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDialogOffset.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontScrubCredentials.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOnlyAllowSpecifiedDomains.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastDomainName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetainLastUsername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDefaultDomain.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
