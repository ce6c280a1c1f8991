/*
 * A modal login dialog for LDAPv2 providers. The constructor turns each LDAPv2 UserAuthProvider
 * into one or more domain entries and keeps the auth delegate for later use. On Ok, the typed
 * username gets the selected domain's suffix when it has no "@", then the delegate is called. Its
 * ResultText string picks either success (store Username and close with OK) or one of several
 * warning messages. Typing "@" in the username disables the domain combo. Ok is enabled only while
 * both text boxes hold text.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using ThinKiosk.Configuration;
using ThinKiosk.Resources.Properties;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PrileRex.Authentication.AuthProviderDetails;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmLdapV2Auth : XtraForm
    {
        /// <summary>
        /// Entries built from target domains hold the provider's AuthProviderId and the domain's
        /// DomainName as suffix; fallback entries hold TargetServerName as id and an empty suffix,
        /// so no suffix is appended for them.
        /// </summary>
        private class DomainDropDownMember
        {
            private string _displayName;
            public string DomainId { get; }
            public string DomainSuffix { get; }

            public DomainDropDownMember(string displayName, string domainSuffix, string domainId)
            {
                _displayName = displayName;
                DomainId = domainId;
                DomainSuffix = domainSuffix;
            }

            override public string ToString()
            {
                return _displayName;
            }
        }

        /// <summary>
        /// The delegate receives both the username as typed and the possibly suffixed form; the
        /// returned ResultText decides the outcome.
        /// </summary>
        public delegate PrileRex.Management.Interface.ClientAuthRequestResult DoAuthAction(string domainId,
          string domainDisplayName,
          string enteredUserName,
          string username,
          string password,
          out bool notConnected);
        private DoAuthAction _doAuthAction;

        public string Username { get; private set; }

        public frmLdapV2Auth(DoAuthAction authDelegate, List<UserAuthProvider> userAuthProviders, string defaultUsername, string defaultDomain)
          : this(authDelegate, userAuthProviders, defaultUsername, defaultDomain, null)
        {
        }

        public frmLdapV2Auth(DoAuthAction authDelegate, List<UserAuthProvider> userAuthProviders, string defaultUsername, string defaultDomain, Action<Form> initializeCallback)
        {
            _doAuthAction = authDelegate;
            InitializeComponent();

            initializeCallback?.Invoke(this);

            if (!string.IsNullOrEmpty(defaultUsername))
                teUsername.Text = defaultUsername;

            int selectedIndex = 0;
            foreach (var authProvider in userAuthProviders)
            {
                // Providers of any other type add no entries.
                if (authProvider.Type != PrileRex.Authentication.AuthProviderDetails.Enumerations.AuthProviderType.LDAPv2)
                    continue;

                // A provider with target domains adds one entry per domain; otherwise it adds a
                // single entry for itself.
                if (authProvider.Details.LDAPv2.TargetDomains != null &&
                    authProvider.Details.LDAPv2.TargetDomains.Count > 0)
                {
                    foreach (var domain in authProvider.Details.LDAPv2.TargetDomains)
                    {

                        teDomain.Properties.Items.Add( new DomainDropDownMember(domain.DisplayName, domain.DomainName, authProvider.AuthProviderId) );
                        // The match is on display name, and the index counts every item added so
                        // far across providers; for example, two domains from provider A followed
                        // by a match on B's fallback entry gives index 2. The last match wins.
                        if (defaultDomain == domain.DisplayName)
                            selectedIndex = teDomain.Properties.Items.Count - 1;
                    }
                }
                else
                {
                    teDomain.Properties.Items.Add(new DomainDropDownMember(authProvider.DisplayName, "", authProvider.Details.LDAPv2.TargetServerName));
                    if (defaultDomain == authProvider.DisplayName)
                        selectedIndex = teDomain.Properties.Items.Count - 1;
                }
            }
            // Limits input to choosing a listed entry, so SelectedItem is either a
            // DomainDropDownMember or null.
            teDomain.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            teDomain.SelectedIndex = selectedIndex;
        }

        private void sbOk_Click( object sender, EventArgs e )
        {
            var selectedDomain = (DomainDropDownMember)teDomain.SelectedItem;
            if (selectedDomain == null)
                return;

            try
            {
                sbOk.Enabled = false;

                string enteredUserName = teUsername.Text;
                string userName = enteredUserName;
                if (!userName.Contains("@") && !string.IsNullOrEmpty(selectedDomain.DomainSuffix))
                {
                    userName += "@" + selectedDomain.DomainSuffix;
                }
                PrileRex.Management.Interface.ClientAuthRequestResult loginResult = _doAuthAction(selectedDomain.DomainId, selectedDomain.ToString(), enteredUserName, userName, tePassword.Text, out bool notConnected );

                // The order matters: notConnected is checked before BadCredentials and
                // NotAuthorised, so any non-success result with notConnected set shows the server
                // message.
                if (loginResult.ResultText == "Success")
                {
                    // The stored Username is the suffixed form, not the text the user typed.
                    this.Username = userName;
                    this.DialogResult = DialogResult.OK;
                }
                else if( notConnected )
                {
                    XtraMessageBox.Show("Your credentials could not be verified. The server could not be contacted", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (loginResult.ResultText == "BadCredentials")
                {
                    XtraMessageBox.Show("The username and/or password supplied are incorrect.", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (loginResult.ResultText == "NotAuthorised")
                {
                    XtraMessageBox.Show("You are not authorized to login", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    XtraMessageBox.Show("Your credentials could not be verified", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

            }
            catch
            {
                // Any exception from the delegate, including a null result, is reported as an
                // unreachable server.
                XtraMessageBox.Show("Your credentials could not be verified. The server could not be contacted", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // The password is cleared after every attempt; Ok, disabled at the start of the
            // attempt, is re-enabled only when an edit runs ValidateForm.
            tePassword.Text = "";
            tePassword.Focus();
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            // Gives the same result as the button's DialogResult of Cancel that the designer sets.
            this.DialogResult = DialogResult.Cancel;
        }

        private void teUsername_EditValueChanged(object sender, EventArgs e)
        {
            // The combo is disabled, but sbOk_Click still reads its selected item for DomainId,
            // and no suffix is added because the name already contains "@".
            teDomain.Enabled = !teUsername.Text.Contains("@");
            ValidateForm();
        }

        private void tePassword_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ValidateForm()
        {
            // Whitespace counts as text, so a single space in each box enables Ok.
            sbOk.Enabled = (teUsername.Text.Length > 0 && tePassword.Text.Length > 0);
        }

        private void frmLdapV2Auth_Shown(object sender, EventArgs e)
        {
            // Focus starts on the password box when a default username was filled in.
            if (teUsername.Text.Length > 0)
            {
                tePassword.Focus();
            }
        }
    }
}
