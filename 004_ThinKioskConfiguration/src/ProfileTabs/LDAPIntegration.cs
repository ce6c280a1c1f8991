/*
 * Shows a profile's LDAP integration settings in DevExpress editors and writes them back to the
 * same `TKProfile`. `LoadProfile` copies every setting into its editor first. It then clears the
 * enable checkbox if the username, password or domain list is missing. Changing that checkbox
 * raises `ceEnableReceiverPasswordChange_CheckedChanged`, which turns every dependent editor on or
 * off to match. `SaveProfile` refuses to save an enabled integration that lacks a username,
 * password or domain text. The read-only password box can only be filled from the profile or from
 * the `PasswordEntry` dialog.
 */
using ThinKiosk.Configuration.Profile;
using System;
using System.Linq;

namespace ThinKiosk.Configuration.ProfileTabs
{
    using Dialogs;

    internal partial class LDAPIntegration
    {

        public LDAPIntegration()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The enable checkbox is set from the profile first and may be cleared by any of the three
        /// checks below. A warning is added only when the profile itself had the integration
        /// enabled.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            this.ceEnableReceiverPasswordChange.Checked = tkProfile.Applications.LDAPIntegration.Enabled;
            this.teLdapUserName.Text = tkProfile.Applications.LDAPIntegration.Username;
            this.teLDAPPassword.Text = tkProfile.Applications.LDAPIntegration.Password;
            this.ceOnlyShowLDAP.Checked = tkProfile.Applications.LDAPIntegration.OnlyShowLDAPWhenPasswordExpired;
            this.ceSecureLDAP.Checked = tkProfile.Applications.LDAPIntegration.Secure;
            this.ceValidateCredsOnLDAPFirst.Checked = tkProfile.Applications.LDAPIntegration.ValidateConnectorLogins;
            this.cePrependDomain.Checked = tkProfile.Applications.LDAPIntegration.PrependDomainToUsername;
            this.ceRetryConnectorLoginAfterPasswordChange.Checked = tkProfile.Applications.LDAPIntegration.RetryLoginAfterPasswordChange;
            this.ceHideDNSDomain.Checked = tkProfile.Applications.LDAPIntegration.HideDomainList;
            this.mePasswordPolicy.Lines = tkProfile.Applications.LDAPIntegration.PasswordPolicy.ToArray();

            if (string.IsNullOrEmpty(tkProfile.Applications.LDAPIntegration.Username))
            {
                if (tkProfile.Applications.LDAPIntegration.Enabled)
                    Helper.AddLoadWarning("LDAP integration has been disabled as a username was not configured");
                this.ceEnableReceiverPasswordChange.Checked = false;
            }

            if (string.IsNullOrEmpty(tkProfile.Applications.LDAPIntegration.Password))
            {
                if (tkProfile.Applications.LDAPIntegration.Enabled)
                    Helper.AddLoadWarning("LDAP integration has been disabled as a password was not configured");
                this.ceEnableReceiverPasswordChange.Checked = false;
            }

            // Domains are joined with a trailing separator, e.g. ["a.local", "b.local"] becomes
            // "a.local;b.local;". `SaveProfile` splits with `RemoveEmptyEntries`, which drops the
            // empty piece after the last ';' and gives back the same two entries.
            if (tkProfile.Applications.LDAPIntegration.Domains.Count > 0)
            {
                string allDomains = "";
                foreach (var domain in tkProfile.Applications.LDAPIntegration.Domains)
                    allDomains += domain + ";";
                this.teLdapDomainList.Text = allDomains;
            }
            else
            {
                // The box is cleared explicitly so text from an earlier load does not remain when
                // this profile has no domains.
                this.teLdapDomainList.Text = "";
                if (tkProfile.Applications.LDAPIntegration.Enabled)
                    Helper.AddLoadWarning("LDAP integration has been disabled as at least one domain was not configured");
                this.ceEnableReceiverPasswordChange.Checked = false;
            }
        }

        /// <summary>
        /// Validation runs before any assignment, so a thrown exception leaves `tkProfile`
        /// unchanged. When the integration is disabled, the fields are saved as they stand, even if
        /// empty.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            if (this.ceEnableReceiverPasswordChange.Checked)
            {
                if (string.IsNullOrEmpty(this.teLdapUserName.Text) || string.IsNullOrEmpty(this.teLDAPPassword.Text) || string.IsNullOrEmpty(this.teLdapDomainList.Text))
                    throw new Exception("LDAP Integration has been enabled, but you must supply and username, password and at least one domain");
            }

            tkProfile.Applications.LDAPIntegration.Enabled = this.ceEnableReceiverPasswordChange.Checked;
            tkProfile.Applications.LDAPIntegration.Username = this.teLdapUserName.Text;
            tkProfile.Applications.LDAPIntegration.Password = this.teLDAPPassword.Text;
            // "a.local;;b.local;" is split into ["a.local", "b.local"], because empty entries
            // between or after separators are discarded.
            tkProfile.Applications.LDAPIntegration.Domains = this.teLdapDomainList.Text.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).ToList();
            tkProfile.Applications.LDAPIntegration.OnlyShowLDAPWhenPasswordExpired = this.ceOnlyShowLDAP.Checked;
            tkProfile.Applications.LDAPIntegration.Secure = this.ceSecureLDAP.Checked;
            tkProfile.Applications.LDAPIntegration.ValidateConnectorLogins = this.ceValidateCredsOnLDAPFirst.Checked;
            tkProfile.Applications.LDAPIntegration.PrependDomainToUsername = this.cePrependDomain.Checked;
            tkProfile.Applications.LDAPIntegration.RetryLoginAfterPasswordChange = this.ceRetryConnectorLoginAfterPasswordChange.Checked;
            tkProfile.Applications.LDAPIntegration.HideDomainList = ceHideDNSDomain.Checked;
            // Each line of the memo becomes one entry of the password policy list.
            tkProfile.Applications.LDAPIntegration.PasswordPolicy = mePasswordPolicy.Lines.ToList();
        }

        /// <summary>
        /// Mirrors the enable checkbox onto every dependent editor and the Set Password button. The
        /// designer starts them all disabled, so they stay disabled after a load until the checkbox
        /// actually becomes checked.
        /// </summary>
        private void ceEnableReceiverPasswordChange_CheckedChanged(object sender, EventArgs e)
        {
            this.ceOnlyShowLDAP.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.teLdapUserName.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.teLDAPPassword.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.teLdapDomainList.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.ceSecureLDAP.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.ceValidateCredsOnLDAPFirst.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.ceRetryConnectorLoginAfterPasswordChange.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.ceHideDNSDomain.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.sbSetLdapPassword.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.mePasswordPolicy.Enabled = ceEnableReceiverPasswordChange.Checked;
            this.cePrependDomain.Enabled = ceEnableReceiverPasswordChange.Checked;
        }

        /// <summary>
        /// `teLDAPPassword` is read-only, so this dialog is the only way to change the password
        /// here. The text is replaced only on OK; cancelling keeps the current value.
        /// </summary>
        private void sbSetLdapPassword_Click(object sender, EventArgs e)
        {
            var form = new PasswordEntry();
            if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                this.teLDAPPassword.Text = form.Password;
            }
        }
    }
}
