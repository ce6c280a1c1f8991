/*
 * A settings tab that copies the administration section of a TKProfile into its editors and writes
 * it back. LoadProfile fills the controls; SaveProfile copies them into the profile and throws an
 * Exception with a readable message when a required value is missing. The unlock password never
 * appears in clear text: the editor shows masked placeholder text, and the stored salted hash
 * travels in the editor's Tag. When the product has the LicensedByCreator capability, the
 * exclusion, inclusion and administrative-access groups are hidden, and both load and save skip
 * the group lists. Checkbox handlers enable each list editor only while its checkbox is checked.
 */
using System;
using System.Windows.Forms;
using System.Linq;
using System.Collections.Generic;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Controls;
using PrileRex.Core.Products;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Security;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class Administration : ProfileTabControl
    {
        #region Variables

        /// <summary>
        /// Product given to the constructor; it drives the LicensedByCreator checks and the macro
        /// expansion of error messages.
        /// </summary>
        private ProductType currentProduct;

        #endregion

        #region Constructor
        public Administration(ProductType product)
        {
            this.currentProduct = product;

            // Must run before the Visible assignments below, because it creates the group
            // controls.
            InitializeComponent();


            // The password group (groupControl26) stays visible in every case; only these three
            // groups depend on the capability.
            bool licensedbyCreator = ProductManager.IsEnabled(product, ProductCapabilities.LicensedByCreator);
            gcExclusions.Visible = !licensedbyCreator;
            gcInclusions.Visible = !licensedbyCreator;
            gcAdministrativeAccess.Visible = !licensedbyCreator;
        }

        #endregion


        #region Properties
        public ProductType ProductType { get; set; }

        #endregion


        #region Overrides
        public override void LoadProfile(TKProfile tkProfile)
        {

            // Tag keeps the stored hash unchanged, so a profile saved without pressing Set
            // Password writes back the same value. The placeholder text keeps the editor
            // non-empty, which SaveProfile checks.
            if (!string.IsNullOrEmpty(tkProfile.Administration.UnlockPassword))
            {
                teUnlockPassword.Text = "aaaaaaaaaaaa";
                teUnlockPassword.Tag = tkProfile.Administration.UnlockPassword;
            }
            else
            {
                teUnlockPassword.Text = "";
                teUnlockPassword.Tag = null;
            }
            
            ceDisableUnlockHotkey.Checked = tkProfile.Administration.DisableUnlockHotkey;
            ceCloseAfterUnlock.Checked = tkProfile.Administration.CloseThinKioskAfterUnlock;
            ceLaunchExplorerAfterUnlock.Checked = tkProfile.Administration.LaunchExplorerAterUnlock;
            cePromptCloseOnAdminLogin.Checked = tkProfile.Administration.PromptToCloseWhenAdmin;
            // Only a default. The branch below overrides it, so the box ends up checked exactly
            // when the user list has entries, whatever Enabled says. Setting Checked fires the
            // CheckedChanged handler, which enables the text editor.
            cePromptCloseOnUserLogin.Checked = tkProfile.Administration.PromptToCloseWhenUser.Enabled;
            if (tkProfile.Administration.PromptToCloseWhenUser.Data.Count > 0)
            {
                cePromptCloseOnUserLogin.Checked = true;
                string u = "";
                foreach(string account in tkProfile.Administration.PromptToCloseWhenUser.Data)
                {
                    // Each entry is followed by a comma. For example, ["u1","u2"] becomes
                    // "u1,u2,", and SaveProfile's split with RemoveEmptyEntries turns that back
                    // into ["u1","u2"].
                    u += account + ",";
                }
                tePromptCloseOnUserLogin.Text = u;
            }
            else
            {
                cePromptCloseOnUserLogin.Checked = false;
            }

            // Same gate as in the constructor, so hidden group lists are neither shown nor
            // written.
            if (!ProductManager.IsEnabled(currentProduct, ProductCapabilities.LicensedByCreator))
            {
                ceExcludeGroups.Checked = tkProfile.Administration.ExcludedPolicyGroups.Enabled;
                if (tkProfile.Administration.ExcludedPolicyGroups.Data.Count > 0)
                {
                    string u = "";
                    foreach (string group in tkProfile.Administration.ExcludedPolicyGroups.Data)
                    {
                        u += group + ",";
                    }
                    teExcludedGroups.Text = u;
                }
                else
                {
                    ceExcludeGroups.Checked = false;
                }

                ceIncludeGroups.Checked = tkProfile.Administration.IncludedPolicyGroups.Enabled;
                if (tkProfile.Administration.IncludedPolicyGroups.Data.Count > 0)
                {
                    string u = "";
                    foreach (string group in tkProfile.Administration.IncludedPolicyGroups.Data)
                    {
                        u += group + ",";
                    }
                    teIncludedGroups.Text = u;
                }
                else
                {
                    ceIncludeGroups.Checked = false;
                }
            }



            
        }
        public override void SaveProfile(TKProfile tkProfile)
        {
            // The password check runs first, so a failure here leaves the profile untouched. Later
            // throws leave the fields assigned before them already written.
            if (teUnlockPassword.Text.Length > 0)
            {
                tkProfile.Administration.UnlockPassword = (string)teUnlockPassword.Tag;
            }
            else
            {
                throw new Exception("You must specify an unlock password");
            }
            tkProfile.Administration.DisableUnlockHotkey = ceDisableUnlockHotkey.Checked;
            tkProfile.Administration.CloseThinKioskAfterUnlock = ceCloseAfterUnlock.Checked;
            tkProfile.Administration.LaunchExplorerAterUnlock = ceLaunchExplorerAfterUnlock.Checked;
            tkProfile.Administration.PromptToCloseWhenAdmin = cePromptCloseOnAdminLogin.Checked;

            if (cePromptCloseOnUserLogin.Checked)
            {
                if (!string.IsNullOrEmpty(tePromptCloseOnUserLogin.Text))
                {
                    // Splits on commas only and does not trim. For example, "u1, u2" gives "u1"
                    // and " u2".
                    tkProfile.Administration.PromptToCloseWhenUser = new ThinKiosk.Configuration.Profile.ValueBool<System.Collections.Generic.List<string>>(true, tePromptCloseOnUserLogin.Text.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries).ToList());
                }
                else
                {
                    // The message goes through Macros.ExpandMacros with currentProduct, the same
                    // %PROD_NAME% token the captions use.
                    throw new Exception(Macros.ExpandMacros("The list of users to prompt to close %PROD_NAME% is empty", currentProduct));
                }
            }

            // Mirrors the gate in LoadProfile, so the exclusion and inclusion lists are only
            // validated and saved when their groups are visible.
            if (!ProductManager.IsEnabled(currentProduct, ProductCapabilities.LicensedByCreator))
            {
                if (ceExcludeGroups.Checked)
                {
                    if (!string.IsNullOrEmpty(teExcludedGroups.Text))
                    {
                        tkProfile.Administration.ExcludedPolicyGroups = new ThinKiosk.Configuration.Profile.ValueBool<System.Collections.Generic.List<string>>(true, teExcludedGroups.Text.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries).ToList());
                    }
                    else
                    {
                        throw new Exception(Macros.ExpandMacros("The list of groups to exclude from the %PROD_NAME% policy is empty", currentProduct));
                    }
                }

                if (ceIncludeGroups.Checked)
                {
                    if (!string.IsNullOrEmpty(teIncludedGroups.Text))
                    {
                        tkProfile.Administration.IncludedPolicyGroups = new ThinKiosk.Configuration.Profile.ValueBool<System.Collections.Generic.List<string>>(true, teIncludedGroups.Text.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries).ToList());
                    }
                    else
                    {
                        throw new Exception(Macros.ExpandMacros("The list of groups to include in the %PROD_NAME% policy is empty", currentProduct));
                    }
                }

            }
        }

        #endregion

        /// <summary>
        /// Wired in InitializeComponent. The text editor starts disabled there, and this keeps it
        /// in step with the checkbox.
        /// </summary>
        private void cePromptCloseOnUserLogin_CheckedChanged(object sender, EventArgs e)
        {
            tePromptCloseOnUserLogin.Enabled = cePromptCloseOnUserLogin.Checked;
        }

        /// <summary>
        /// Nothing changes unless the dialog returns OK. Only the salted hash from
        /// Squiggles.GenerateHashWithSalt is kept, in Tag; the entered password goes no further
        /// than this call.
        /// </summary>
        private void sbSetUnlockPassword_Click(object sender, EventArgs e)
        {
            PasswordEntry p = new PasswordEntry();
            if (p.ShowDialog() == DialogResult.OK)
            {
                teUnlockPassword.Text = "aaaaaaaaaaaa";
                teUnlockPassword.Tag = PrileRex.Core.Security.Squiggles.GenerateHashWithSalt(p.Password);
            }
        }

        /// <summary>
        /// Same pattern as the user-list handler, for the excluded groups editor.
        /// </summary>
        private void ceExcludeGroups_CheckedChanged(object sender, EventArgs e)
        {
            teExcludedGroups.Enabled = ceExcludeGroups.Checked;
        }

        /// <summary>
        /// Same pattern for the included groups editor.
        /// </summary>
        private void ceIncludeGroups_CheckedChanged(object sender, EventArgs e)
        {
            teIncludedGroups.Enabled = ceIncludeGroups.Checked;
        }

        #region Designer

        /// <summary>
        /// Stays null unless designer components are added; Dispose checks for that.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        internal DevExpress.XtraEditors.LabelControl labelControl29;
        internal DevExpress.XtraEditors.CheckEdit ceIncludeGroups;
        internal DevExpress.XtraEditors.TextEdit teIncludedGroups;
        internal DevExpress.XtraEditors.LabelControl LabelControl55;
        internal DevExpress.XtraEditors.CheckEdit ceExcludeGroups;
        internal DevExpress.XtraEditors.TextEdit teExcludedGroups;
        internal DevExpress.XtraEditors.LabelControl LabelControl32;
        internal DevExpress.XtraEditors.CheckEdit cePromptCloseOnUserLogin;
        internal DevExpress.XtraEditors.TextEdit tePromptCloseOnUserLogin;
        internal DevExpress.XtraEditors.CheckEdit cePromptCloseOnAdminLogin;
        internal DevExpress.XtraEditors.CheckEdit ceLaunchExplorerAfterUnlock;
        internal DevExpress.XtraEditors.CheckEdit ceCloseAfterUnlock;
        internal DevExpress.XtraEditors.CheckEdit ceDisableUnlockHotkey;
        internal DevExpress.XtraEditors.LabelControl LabelControl9;
        internal DevExpress.XtraEditors.SimpleButton sbSetUnlockPassword;
        internal DevExpress.XtraEditors.TextEdit teUnlockPassword;
        private DevExpress.XtraEditors.GroupControl gcInclusions;
        private DevExpress.XtraEditors.GroupControl gcExclusions;
        private DevExpress.XtraEditors.GroupControl gcAdministrativeAccess;
        private DevExpress.XtraEditors.GroupControl groupControl26;

        /// <summary>
        /// Disposes the components container only on an explicit dispose, then lets the base class
        /// release the controls.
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
        /// All four groups dock to the top. WinForms docks the last-added control first, so
        /// groupControl26 sits at the top, followed by administrative access, exclusions and
        /// inclusions (Y = 0, 142, 282, 395). The list editors start disabled, and the inclusion
        /// and exclusion groups start hidden until the constructor sets their visibility.
        /// </summary>
        private void InitializeComponent()
        {
            this.gcInclusions = new DevExpress.XtraEditors.GroupControl();
            this.labelControl29 = new DevExpress.XtraEditors.LabelControl();
            this.ceIncludeGroups = new DevExpress.XtraEditors.CheckEdit();
            this.teIncludedGroups = new DevExpress.XtraEditors.TextEdit();
            this.gcExclusions = new DevExpress.XtraEditors.GroupControl();
            this.LabelControl55 = new DevExpress.XtraEditors.LabelControl();
            this.ceExcludeGroups = new DevExpress.XtraEditors.CheckEdit();
            this.teExcludedGroups = new DevExpress.XtraEditors.TextEdit();
            this.gcAdministrativeAccess = new DevExpress.XtraEditors.GroupControl();
            this.LabelControl32 = new DevExpress.XtraEditors.LabelControl();
            this.cePromptCloseOnUserLogin = new DevExpress.XtraEditors.CheckEdit();
            this.tePromptCloseOnUserLogin = new DevExpress.XtraEditors.TextEdit();
            this.cePromptCloseOnAdminLogin = new DevExpress.XtraEditors.CheckEdit();
            this.groupControl26 = new DevExpress.XtraEditors.GroupControl();
            this.ceLaunchExplorerAfterUnlock = new DevExpress.XtraEditors.CheckEdit();
            this.ceCloseAfterUnlock = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableUnlockHotkey = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl9 = new DevExpress.XtraEditors.LabelControl();
            this.sbSetUnlockPassword = new DevExpress.XtraEditors.SimpleButton();
            this.teUnlockPassword = new DevExpress.XtraEditors.TextEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcInclusions)).BeginInit();
            this.gcInclusions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceIncludeGroups.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIncludedGroups.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcExclusions)).BeginInit();
            this.gcExclusions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeGroups.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teExcludedGroups.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAdministrativeAccess)).BeginInit();
            this.gcAdministrativeAccess.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptCloseOnUserLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePromptCloseOnUserLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptCloseOnAdminLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl26)).BeginInit();
            this.groupControl26.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceLaunchExplorerAfterUnlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseAfterUnlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUnlockHotkey.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUnlockPassword.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcInclusions
            // 
            this.gcInclusions.Controls.Add(this.labelControl29);
            this.gcInclusions.Controls.Add(this.ceIncludeGroups);
            this.gcInclusions.Controls.Add(this.teIncludedGroups);
            this.gcInclusions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcInclusions.Location = new System.Drawing.Point(0, 395);
            this.gcInclusions.Name = "gcInclusions";
            this.gcInclusions.Size = new System.Drawing.Size(616, 113);
            this.gcInclusions.TabIndex = 3;
            this.gcInclusions.Text = "Inclusions:";
            this.gcInclusions.Visible = false;
            // 
            // labelControl29
            // 
            this.labelControl29.Location = new System.Drawing.Point(45, 78);
            this.labelControl29.Name = "labelControl29";
            this.labelControl29.Size = new System.Drawing.Size(351, 13);
            this.labelControl29.TabIndex = 2;
            this.labelControl29.Text = "Add each group you wish to include users from seperated by a comma (,)";
            // 
            // ceIncludeGroups
            // 
            this.ceIncludeGroups.Location = new System.Drawing.Point(8, 26);
            this.ceIncludeGroups.Name = "ceIncludeGroups";
            this.ceIncludeGroups.Properties.Caption = "Only apply the policy to users who are members of at least one of these groups:";
            this.ceIncludeGroups.Size = new System.Drawing.Size(411, 19);
            this.ceIncludeGroups.TabIndex = 0;
            this.ceIncludeGroups.CheckedChanged += new System.EventHandler(this.ceIncludeGroups_CheckedChanged);
            // 
            // teIncludedGroups
            // 
            this.teIncludedGroups.Enabled = false;
            this.teIncludedGroups.Location = new System.Drawing.Point(8, 52);
            this.teIncludedGroups.Name = "teIncludedGroups";
            this.teIncludedGroups.Size = new System.Drawing.Size(445, 20);
            this.teIncludedGroups.TabIndex = 1;
            // 
            // gcExclusions
            // 
            this.gcExclusions.Controls.Add(this.LabelControl55);
            this.gcExclusions.Controls.Add(this.ceExcludeGroups);
            this.gcExclusions.Controls.Add(this.teExcludedGroups);
            this.gcExclusions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcExclusions.Location = new System.Drawing.Point(0, 282);
            this.gcExclusions.Name = "gcExclusions";
            this.gcExclusions.Size = new System.Drawing.Size(616, 113);
            this.gcExclusions.TabIndex = 2;
            this.gcExclusions.Text = "Exclusions:";
            this.gcExclusions.Visible = false;
            // 
            // LabelControl55
            // 
            this.LabelControl55.Location = new System.Drawing.Point(45, 78);
            this.LabelControl55.Name = "LabelControl55";
            this.LabelControl55.Size = new System.Drawing.Size(460, 13);
            this.LabelControl55.TabIndex = 2;
            this.LabelControl55.Text = "Add each group you wish to exclude from %PROD_NAME% lockdown seperated by a comma (,)";
            // 
            // ceExcludeGroups
            // 
            this.ceExcludeGroups.Location = new System.Drawing.Point(8, 26);
            this.ceExcludeGroups.Name = "ceExcludeGroups";
            this.ceExcludeGroups.Properties.Caption = "Exclude these groups from this policy:";
            this.ceExcludeGroups.Size = new System.Drawing.Size(216, 19);
            this.ceExcludeGroups.TabIndex = 0;
            this.ceExcludeGroups.CheckedChanged += new System.EventHandler(this.ceExcludeGroups_CheckedChanged);
            // 
            // teExcludedGroups
            // 
            this.teExcludedGroups.Enabled = false;
            this.teExcludedGroups.Location = new System.Drawing.Point(8, 52);
            this.teExcludedGroups.Name = "teExcludedGroups";
            this.teExcludedGroups.Size = new System.Drawing.Size(445, 20);
            this.teExcludedGroups.TabIndex = 1;
            // 
            // gcAdministrativeAccess
            // 
            this.gcAdministrativeAccess.Controls.Add(this.LabelControl32);
            this.gcAdministrativeAccess.Controls.Add(this.cePromptCloseOnUserLogin);
            this.gcAdministrativeAccess.Controls.Add(this.tePromptCloseOnUserLogin);
            this.gcAdministrativeAccess.Controls.Add(this.cePromptCloseOnAdminLogin);
            this.gcAdministrativeAccess.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcAdministrativeAccess.Location = new System.Drawing.Point(0, 142);
            this.gcAdministrativeAccess.Name = "gcAdministrativeAccess";
            this.gcAdministrativeAccess.Size = new System.Drawing.Size(616, 140);
            this.gcAdministrativeAccess.TabIndex = 1;
            this.gcAdministrativeAccess.Text = "Administrative Access:";
            // 
            // LabelControl32
            // 
            this.LabelControl32.Location = new System.Drawing.Point(45, 110);
            this.LabelControl32.Name = "LabelControl32";
            this.LabelControl32.Size = new System.Drawing.Size(227, 13);
            this.LabelControl32.TabIndex = 3;
            this.LabelControl32.Text = "Multiple users can be seperated by a comma (,)";
            // 
            // cePromptCloseOnUserLogin
            // 
            this.cePromptCloseOnUserLogin.Location = new System.Drawing.Point(8, 59);
            this.cePromptCloseOnUserLogin.Name = "cePromptCloseOnUserLogin";
            this.cePromptCloseOnUserLogin.Properties.AutoWidth = true;
            this.cePromptCloseOnUserLogin.Properties.Caption = "Prompt to close %PROD_NAME% if the following users log into the device";
            this.cePromptCloseOnUserLogin.Size = new System.Drawing.Size(376, 19);
            this.cePromptCloseOnUserLogin.TabIndex = 1;
            this.cePromptCloseOnUserLogin.CheckedChanged += new System.EventHandler(this.cePromptCloseOnUserLogin_CheckedChanged);
            // 
            // tePromptCloseOnUserLogin
            // 
            this.tePromptCloseOnUserLogin.Enabled = false;
            this.tePromptCloseOnUserLogin.Location = new System.Drawing.Point(8, 84);
            this.tePromptCloseOnUserLogin.Name = "tePromptCloseOnUserLogin";
            this.tePromptCloseOnUserLogin.Size = new System.Drawing.Size(445, 20);
            this.tePromptCloseOnUserLogin.TabIndex = 2;
            // 
            // cePromptCloseOnAdminLogin
            // 
            this.cePromptCloseOnAdminLogin.Location = new System.Drawing.Point(8, 34);
            this.cePromptCloseOnAdminLogin.Name = "cePromptCloseOnAdminLogin";
            this.cePromptCloseOnAdminLogin.Properties.AutoWidth = true;
            this.cePromptCloseOnAdminLogin.Properties.Caption = "Prompt to close %PROD_NAME% when an administrator logs into the device";
            this.cePromptCloseOnAdminLogin.Size = new System.Drawing.Size(389, 19);
            this.cePromptCloseOnAdminLogin.TabIndex = 0;
            this.cePromptCloseOnAdminLogin.ToolTip = "When an administrator logs in, enable this option to allow the administrator quickly unlock or revert back to the windows desktop.";
            // 
            // groupControl26
            // 
            this.groupControl26.Controls.Add(this.ceLaunchExplorerAfterUnlock);
            this.groupControl26.Controls.Add(this.ceCloseAfterUnlock);
            this.groupControl26.Controls.Add(this.ceDisableUnlockHotkey);
            this.groupControl26.Controls.Add(this.LabelControl9);
            this.groupControl26.Controls.Add(this.sbSetUnlockPassword);
            this.groupControl26.Controls.Add(this.teUnlockPassword);
            this.groupControl26.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl26.Location = new System.Drawing.Point(0, 0);
            this.groupControl26.Name = "groupControl26";
            this.groupControl26.Size = new System.Drawing.Size(616, 142);
            this.groupControl26.TabIndex = 0;
            this.groupControl26.Text = "Administrator Access:";
            // 
            // ceLaunchExplorerAfterUnlock
            // 
            this.ceLaunchExplorerAfterUnlock.Location = new System.Drawing.Point(8, 111);
            this.ceLaunchExplorerAfterUnlock.Name = "ceLaunchExplorerAfterUnlock";
            this.ceLaunchExplorerAfterUnlock.Properties.Caption = "Launch Windows Explorer after unlock";
            this.ceLaunchExplorerAfterUnlock.Size = new System.Drawing.Size(205, 19);
            this.ceLaunchExplorerAfterUnlock.TabIndex = 5;
            // 
            // ceCloseAfterUnlock
            // 
            this.ceCloseAfterUnlock.Location = new System.Drawing.Point(8, 86);
            this.ceCloseAfterUnlock.Name = "ceCloseAfterUnlock";
            this.ceCloseAfterUnlock.Properties.AutoWidth = true;
            this.ceCloseAfterUnlock.Properties.Caption = "Close %PROD_NAME% after unlock";
            this.ceCloseAfterUnlock.Size = new System.Drawing.Size(195, 19);
            this.ceCloseAfterUnlock.TabIndex = 4;
            // 
            // ceDisableUnlockHotkey
            // 
            this.ceDisableUnlockHotkey.Location = new System.Drawing.Point(8, 61);
            this.ceDisableUnlockHotkey.Name = "ceDisableUnlockHotkey";
            this.ceDisableUnlockHotkey.Properties.Caption = "Disable unlock keyboard hotkey (CTRL+ALT+U)";
            this.ceDisableUnlockHotkey.Size = new System.Drawing.Size(256, 19);
            this.ceDisableUnlockHotkey.TabIndex = 3;
            // 
            // LabelControl9
            // 
            this.LabelControl9.Location = new System.Drawing.Point(8, 38);
            this.LabelControl9.Name = "LabelControl9";
            this.LabelControl9.Size = new System.Drawing.Size(114, 13);
            this.LabelControl9.TabIndex = 0;
            this.LabelControl9.Text = "Local Unlock Password: ";
            // 
            // sbSetUnlockPassword
            // 
            this.sbSetUnlockPassword.Location = new System.Drawing.Point(373, 33);
            this.sbSetUnlockPassword.Name = "sbSetUnlockPassword";
            this.sbSetUnlockPassword.Size = new System.Drawing.Size(80, 23);
            this.sbSetUnlockPassword.TabIndex = 2;
            this.sbSetUnlockPassword.Text = "Set Password";
            this.sbSetUnlockPassword.Click += new System.EventHandler(this.sbSetUnlockPassword_Click);
            // 
            // teUnlockPassword
            // 
            this.teUnlockPassword.EditValue = "KioskPassw0rd";
            this.teUnlockPassword.Location = new System.Drawing.Point(128, 35);
            this.teUnlockPassword.Name = "teUnlockPassword";
            this.teUnlockPassword.Properties.ReadOnly = true;
            this.teUnlockPassword.Properties.UseSystemPasswordChar = true;
            this.teUnlockPassword.Properties.ValidateOnEnterKey = true;
            this.teUnlockPassword.Size = new System.Drawing.Size(208, 20);
            this.teUnlockPassword.TabIndex = 1;
            // 
            // Administration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Administration";
            this.Controls.Add(this.gcInclusions);
            this.Controls.Add(this.gcExclusions);
            this.Controls.Add(this.gcAdministrativeAccess);
            this.Controls.Add(this.groupControl26);
            this.Name = "Administration";
            this.Size = new System.Drawing.Size(616, 611);
            ((System.ComponentModel.ISupportInitialize)(this.gcInclusions)).EndInit();
            this.gcInclusions.ResumeLayout(false);
            this.gcInclusions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceIncludeGroups.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIncludedGroups.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcExclusions)).EndInit();
            this.gcExclusions.ResumeLayout(false);
            this.gcExclusions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeGroups.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teExcludedGroups.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAdministrativeAccess)).EndInit();
            this.gcAdministrativeAccess.ResumeLayout(false);
            this.gcAdministrativeAccess.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptCloseOnUserLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePromptCloseOnUserLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptCloseOnAdminLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl26)).EndInit();
            this.groupControl26.ResumeLayout(false);
            this.groupControl26.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceLaunchExplorerAfterUnlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseAfterUnlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUnlockHotkey.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUnlockPassword.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
