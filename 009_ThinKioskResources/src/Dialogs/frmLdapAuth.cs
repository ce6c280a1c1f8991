/*
 * A modal login dialog that collects a username, a password and a domain chosen from a fixed list,
 * then passes them to the caller's DoAuth delegate. The constructor fills the combo with
 * DomainDropDownMember items and preselects the default domain. ValidateForm enables Ok only while
 * both text boxes hold text, and it runs from the constructor, both edit handlers and after every
 * attempt. DoAuth must be assigned before the user presses Ok, because a null delegate throws
 * inside the try and is reported as an unreachable server. On success, Username is recorded and
 * DialogResult.OK closes the form.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using ThinKiosk.Configuration;
using ThinKiosk.Resources.Properties;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PrileRex.Authentication.AuthProviderDetails.LDAP;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmLdapAuth : XtraForm
    {
        /// <summary>
        /// Combo item whose ToString supplies both the text the combo shows and the display name
        /// passed to DoAuth, while DomainId carries the host name.
        /// </summary>
        private class DomainDropDownMember
        {
            private string _displayName;
            public string DomainId { get; }
            public DomainDropDownMember( string displayName, string id )
            {
                _displayName = displayName;
                DomainId = id;
            }

            override public string ToString()
            {
                return _displayName;
            }
        }

        /// <summary>
        /// True means the credentials were accepted; when it returns false, notConnected separates
        /// an unreachable server from a rejected login.
        /// </summary>
        public delegate bool DoAuthAction(string domainId,
          string domainDisplayName,
          string username,
          string password,
          out bool notConnected);
        public DoAuthAction DoAuth { get; set; }

        public string Username { get; private set; }

        public frmLdapAuth(List<AuthProviderDetailsLDAP.DomainItem> domainList, string defaultUsername, string defaultDomainId)
            : this(domainList, defaultUsername, defaultDomainId, null)
        {
        }

        public frmLdapAuth(List<AuthProviderDetailsLDAP.DomainItem> domainList, string defaultUsername, string defaultDomainId, Action<Form> initializeCallback)
        {
            InitializeComponent();

            initializeCallback?.Invoke(this);

            int selectedIndex = 0;
            // The last domain whose HostName equals defaultDomainId wins, and index 0 is used if
            // none match; for example, hosts "a","b","c" with default "b" give index 1.
            for (int i = 0; i < domainList.Count; i++)
            {
                teDomain.Properties.Items.Add(new DomainDropDownMember(domainList[i].DisplayName, domainList[i].HostName) );
                if(defaultDomainId == domainList[i].HostName)
                    selectedIndex = i;
            }

            if (!string.IsNullOrEmpty(defaultUsername))
                txtuser.Text = defaultUsername;

            // With the text editor disabled, only listed items can be chosen, so SelectedItem is
            // either a DomainDropDownMember or null.
            teDomain.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            teDomain.SelectedIndex = selectedIndex;

            this.ValidateForm();
        }

        private void sbOk_Click( Object sender, EventArgs e )
        {
            var selectedDomain = (DomainDropDownMember)teDomain.SelectedItem;
            // Nothing is selected, for example when the domain list was empty, so the click does
            // nothing.
            if (selectedDomain == null)
                return;

            try
            {
                // Blocks repeat clicks while DoAuth runs; because the password is cleared
                // afterwards, Ok stays disabled until the user types a new password.
                sbOk.Enabled = false;
                if (this.DoAuth(selectedDomain.DomainId, selectedDomain.ToString(), txtuser.Text, txtpassword.Text, out bool notConnected))
                {
                    this.Username = txtuser.Text;
                    this.DialogResult = DialogResult.OK;
                }
                else {
                    if( notConnected )
                        XtraMessageBox.Show("Your credentials could not be verified. The server could not be contacted", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    else
                        XtraMessageBox.Show("The username and/or password supplied are incorrect.", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch {
                // Any exception from DoAuth gets the same message as an unreachable server.
                XtraMessageBox.Show("Your credentials could not be verified. The server could not be contacted", Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // Runs after success as well, so the password box is emptied even though Username was
            // already captured.
            txtpassword.Text = "";
            txtpassword.Focus();
            this.ValidateForm();
        }

        private void txtuser_EditValueChanged(object sender, EventArgs e)
        {
            this.ValidateForm();
        }

        private void txtpassword_EditValueChanged(object sender, EventArgs e)
        {
            this.ValidateForm();
        }

        private void ValidateForm()
        {
            if (txtuser.Text.Length > 0 && txtpassword.Text.Length > 0)
            {
                this.sbOk.Enabled = true;
            }
            else
            {
                this.sbOk.Enabled = false;
            }
        }

        /// <summary>
        /// Focus starts on the password box when a default username was filled in.
        /// </summary>
        private void frmLdapAuth_Shown(object sender, EventArgs e)
        {
            if (txtuser.Text.Length > 0)
            {
                txtpassword.Focus();
            }
        }
    }
}
