using DevExpress.XtraEditors;
namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class LDAPIntegration : Controls.ProfileTabControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupControl48 = new DevExpress.XtraEditors.GroupControl();
            this.ceOnlyShowLDAP = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl63 = new DevExpress.XtraEditors.LabelControl();
            this.mePasswordPolicy = new DevExpress.XtraEditors.MemoEdit();
            this.ceHideDNSDomain = new DevExpress.XtraEditors.CheckEdit();
            this.ceRetryConnectorLoginAfterPasswordChange = new DevExpress.XtraEditors.CheckEdit();
            this.ceValidateCredsOnLDAPFirst = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecureLDAP = new DevExpress.XtraEditors.CheckEdit();
            this.sbSetLdapPassword = new DevExpress.XtraEditors.SimpleButton();
            this.LabelControl51 = new DevExpress.XtraEditors.LabelControl();
            this.teLDAPPassword = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl48 = new DevExpress.XtraEditors.LabelControl();
            this.teLdapUserName = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl38 = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableReceiverPasswordChange = new DevExpress.XtraEditors.CheckEdit();
            this.teLdapDomainList = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl37 = new DevExpress.XtraEditors.LabelControl();
            this.cePrependDomain = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl48)).BeginInit();
            this.GroupControl48.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceOnlyShowLDAP.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.mePasswordPolicy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDNSDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetryConnectorLoginAfterPasswordChange.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceValidateCredsOnLDAPFirst.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecureLDAP.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLDAPPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLdapUserName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableReceiverPasswordChange.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLdapDomainList.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrependDomain.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl48
            // 
            this.GroupControl48.Controls.Add(this.cePrependDomain);
            this.GroupControl48.Controls.Add(this.ceOnlyShowLDAP);
            this.GroupControl48.Controls.Add(this.LabelControl63);
            this.GroupControl48.Controls.Add(this.mePasswordPolicy);
            this.GroupControl48.Controls.Add(this.ceHideDNSDomain);
            this.GroupControl48.Controls.Add(this.ceRetryConnectorLoginAfterPasswordChange);
            this.GroupControl48.Controls.Add(this.ceValidateCredsOnLDAPFirst);
            this.GroupControl48.Controls.Add(this.ceSecureLDAP);
            this.GroupControl48.Controls.Add(this.sbSetLdapPassword);
            this.GroupControl48.Controls.Add(this.LabelControl51);
            this.GroupControl48.Controls.Add(this.teLDAPPassword);
            this.GroupControl48.Controls.Add(this.LabelControl48);
            this.GroupControl48.Controls.Add(this.teLdapUserName);
            this.GroupControl48.Controls.Add(this.LabelControl38);
            this.GroupControl48.Controls.Add(this.ceEnableReceiverPasswordChange);
            this.GroupControl48.Controls.Add(this.teLdapDomainList);
            this.GroupControl48.Controls.Add(this.LabelControl37);
            this.GroupControl48.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl48.Location = new System.Drawing.Point(0, 0);
            this.GroupControl48.Name = "GroupControl48";
            this.GroupControl48.Size = new System.Drawing.Size(680, 484);
            this.GroupControl48.TabIndex = 0;
            this.GroupControl48.Text = "Enable LDAP Password Change / Verification integration:";
            // 
            // ceOnlyShowLDAP
            // 
            this.ceOnlyShowLDAP.Enabled = false;
            this.ceOnlyShowLDAP.Location = new System.Drawing.Point(5, 187);
            this.ceOnlyShowLDAP.Name = "ceOnlyShowLDAP";
            this.ceOnlyShowLDAP.Properties.Caption = "Only show LDAP Password change dialog when the password is expired";
            this.ceOnlyShowLDAP.Size = new System.Drawing.Size(381, 20);
            this.ceOnlyShowLDAP.TabIndex = 28;
            // 
            // LabelControl63
            // 
            this.LabelControl63.Location = new System.Drawing.Point(35, 343);
            this.LabelControl63.Name = "LabelControl63";
            this.LabelControl63.Size = new System.Drawing.Size(80, 13);
            this.LabelControl63.TabIndex = 13;
            this.LabelControl63.Text = "Password policy:";
            // 
            // mePasswordPolicy
            // 
            this.mePasswordPolicy.Enabled = false;
            this.mePasswordPolicy.Location = new System.Drawing.Point(37, 362);
            this.mePasswordPolicy.Name = "mePasswordPolicy";
            this.mePasswordPolicy.Size = new System.Drawing.Size(416, 107);
            this.mePasswordPolicy.TabIndex = 14;
            // 
            // ceHideDNSDomain
            // 
            this.ceHideDNSDomain.Enabled = false;
            this.ceHideDNSDomain.Location = new System.Drawing.Point(5, 314);
            this.ceHideDNSDomain.Name = "ceHideDNSDomain";
            this.ceHideDNSDomain.Properties.Caption = "Hide domain list in password change dialog";
            this.ceHideDNSDomain.Size = new System.Drawing.Size(230, 20);
            this.ceHideDNSDomain.TabIndex = 12;
            // 
            // ceRetryConnectorLoginAfterPasswordChange
            // 
            this.ceRetryConnectorLoginAfterPasswordChange.Enabled = false;
            this.ceRetryConnectorLoginAfterPasswordChange.Location = new System.Drawing.Point(5, 289);
            this.ceRetryConnectorLoginAfterPasswordChange.Name = "ceRetryConnectorLoginAfterPasswordChange";
            this.ceRetryConnectorLoginAfterPasswordChange.Properties.Caption = "Automatically retry Connector login after successful password change";
            this.ceRetryConnectorLoginAfterPasswordChange.Size = new System.Drawing.Size(357, 20);
            this.ceRetryConnectorLoginAfterPasswordChange.TabIndex = 11;
            // 
            // ceValidateCredsOnLDAPFirst
            // 
            this.ceValidateCredsOnLDAPFirst.Enabled = false;
            this.ceValidateCredsOnLDAPFirst.Location = new System.Drawing.Point(5, 237);
            this.ceValidateCredsOnLDAPFirst.Name = "ceValidateCredsOnLDAPFirst";
            this.ceValidateCredsOnLDAPFirst.Properties.Caption = "Validate Connector credentials via LDAP";
            this.ceValidateCredsOnLDAPFirst.Size = new System.Drawing.Size(217, 20);
            this.ceValidateCredsOnLDAPFirst.TabIndex = 10;
            this.ceValidateCredsOnLDAPFirst.ToolTip = "Connections via storefront or RDS are first verified against LDAP.";
            // 
            // ceSecureLDAP
            // 
            this.ceSecureLDAP.Enabled = false;
            this.ceSecureLDAP.Location = new System.Drawing.Point(5, 212);
            this.ceSecureLDAP.Name = "ceSecureLDAP";
            this.ceSecureLDAP.Properties.Caption = "Enable Secure LDAP (636)";
            this.ceSecureLDAP.Size = new System.Drawing.Size(156, 20);
            this.ceSecureLDAP.TabIndex = 9;
            this.ceSecureLDAP.ToolTip = "Enables SSL based LDAP. (note, SSL certificate of LDAP servers must be trusted).";
            // 
            // sbSetLdapPassword
            // 
            this.sbSetLdapPassword.Enabled = false;
            this.sbSetLdapPassword.Location = new System.Drawing.Point(319, 80);
            this.sbSetLdapPassword.Name = "sbSetLdapPassword";
            this.sbSetLdapPassword.Size = new System.Drawing.Size(83, 23);
            this.sbSetLdapPassword.TabIndex = 5;
            this.sbSetLdapPassword.Text = "Set Password";
            this.sbSetLdapPassword.Click += new System.EventHandler(this.sbSetLdapPassword_Click);
            // 
            // LabelControl51
            // 
            this.LabelControl51.Location = new System.Drawing.Point(37, 85);
            this.LabelControl51.Name = "LabelControl51";
            this.LabelControl51.Size = new System.Drawing.Size(78, 13);
            this.LabelControl51.TabIndex = 3;
            this.LabelControl51.Text = "LDAP Password:";
            // 
            // teLDAPPassword
            // 
            this.teLDAPPassword.Enabled = false;
            this.teLDAPPassword.Location = new System.Drawing.Point(121, 82);
            this.teLDAPPassword.Name = "teLDAPPassword";
            this.teLDAPPassword.Properties.ReadOnly = true;
            this.teLDAPPassword.Properties.UseSystemPasswordChar = true;
            this.teLDAPPassword.Size = new System.Drawing.Size(191, 20);
            this.teLDAPPassword.TabIndex = 4;
            this.teLDAPPassword.ToolTip = "Ldap bind account password.";
            // 
            // LabelControl48
            // 
            this.LabelControl48.Location = new System.Drawing.Point(35, 59);
            this.LabelControl48.Name = "LabelControl48";
            this.LabelControl48.Size = new System.Drawing.Size(80, 13);
            this.LabelControl48.TabIndex = 1;
            this.LabelControl48.Text = "LDAP Username:";
            // 
            // teLdapUserName
            // 
            this.teLdapUserName.Enabled = false;
            this.teLdapUserName.Location = new System.Drawing.Point(121, 56);
            this.teLdapUserName.Name = "teLdapUserName";
            this.teLdapUserName.Size = new System.Drawing.Size(191, 20);
            this.teLdapUserName.TabIndex = 2;
            this.teLdapUserName.ToolTip = "LDAP bind account name";
            // 
            // LabelControl38
            // 
            this.LabelControl38.Location = new System.Drawing.Point(69, 134);
            this.LabelControl38.Name = "LabelControl38";
            this.LabelControl38.Size = new System.Drawing.Size(500, 26);
            this.LabelControl38.TabIndex = 8;
            this.LabelControl38.Text = "Note: This integration relies on LDAP. When specifying a domain, use the FQDN, e." +
    "g. domain.name.local\r\n(to use multiple domains seperate with a \";\". e.g. doma" +
    "in.local;top.domain.local)\r\n";
            // 
            // ceEnableReceiverPasswordChange
            // 
            this.ceEnableReceiverPasswordChange.Location = new System.Drawing.Point(5, 24);
            this.ceEnableReceiverPasswordChange.Name = "ceEnableReceiverPasswordChange";
            this.ceEnableReceiverPasswordChange.Properties.Caption = "Enable Password Change integration";
            this.ceEnableReceiverPasswordChange.Size = new System.Drawing.Size(203, 20);
            this.ceEnableReceiverPasswordChange.TabIndex = 0;
            this.ceEnableReceiverPasswordChange.ToolTip = "Allows users to change their passwords (LDAP must be configured).";
            this.ceEnableReceiverPasswordChange.CheckedChanged += new System.EventHandler(this.ceEnableReceiverPasswordChange_CheckedChanged);
            // 
            // teLdapDomainList
            // 
            this.teLdapDomainList.EditValue = "";
            this.teLdapDomainList.Enabled = false;
            this.teLdapDomainList.Location = new System.Drawing.Point(121, 108);
            this.teLdapDomainList.Name = "teLdapDomainList";
            this.teLdapDomainList.Size = new System.Drawing.Size(332, 20);
            this.teLdapDomainList.TabIndex = 7;
            // 
            // LabelControl37
            // 
            this.LabelControl37.Location = new System.Drawing.Point(57, 111);
            this.LabelControl37.Name = "LabelControl37";
            this.LabelControl37.Size = new System.Drawing.Size(58, 13);
            this.LabelControl37.TabIndex = 6;
            this.LabelControl37.Text = "Domain List:";
            // 
            // cePrependDomain
            // 
            this.cePrependDomain.Enabled = false;
            this.cePrependDomain.Location = new System.Drawing.Point(5, 263);
            this.cePrependDomain.Name = "cePrependDomain";
            this.cePrependDomain.Properties.Caption = "Prepend domain to username";
            this.cePrependDomain.Size = new System.Drawing.Size(217, 20);
            this.cePrependDomain.TabIndex = 29;
            this.cePrependDomain.ToolTip = "Prepend the domain to the username when validating LDAP credentials";
            // 
            // LDAPIntegration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "LDAP Integration";
            this.Controls.Add(this.GroupControl48);
            this.Name = "LDAPIntegration";
            this.Size = new System.Drawing.Size(680, 750);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl48)).EndInit();
            this.GroupControl48.ResumeLayout(false);
            this.GroupControl48.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceOnlyShowLDAP.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.mePasswordPolicy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDNSDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRetryConnectorLoginAfterPasswordChange.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceValidateCredsOnLDAPFirst.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecureLDAP.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLDAPPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLdapUserName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableReceiverPasswordChange.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLdapDomainList.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrependDomain.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal GroupControl GroupControl48;
        internal LabelControl LabelControl63;
        internal MemoEdit mePasswordPolicy;
        internal CheckEdit ceHideDNSDomain;
        internal CheckEdit ceRetryConnectorLoginAfterPasswordChange;
        internal CheckEdit ceValidateCredsOnLDAPFirst;
        internal CheckEdit ceSecureLDAP;
        internal SimpleButton sbSetLdapPassword;
        internal LabelControl LabelControl51;
        internal TextEdit teLDAPPassword;
        internal LabelControl LabelControl48;
        internal TextEdit teLdapUserName;
        internal LabelControl LabelControl38;
        internal CheckEdit ceEnableReceiverPasswordChange;
        internal TextEdit teLdapDomainList;
        internal LabelControl LabelControl37;
        internal CheckEdit ceOnlyShowLDAP;
        internal CheckEdit cePrependDomain;
    }
}
