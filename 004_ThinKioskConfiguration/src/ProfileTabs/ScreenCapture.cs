/*
 * Backs the screen-capture email tab of the profile editor. LoadProfile copies the profile's
 * screen-capture settings into the controls, and SaveProfile writes them back, throwing an
 * exception when the input is invalid. The test button sends a real message using the values
 * currently on screen, without touching the profile. The enable checkbox's change handler switches
 * all SMTP groups and the test button on or off together.
 */
using PrileRex.Core;
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;
using System.Net.Mail;


namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ScreenCapture : ThinKiosk.Configuration.Controls.ProfileTabControl
    {
        /// <summary>
        /// Passed to Macros.ExpandMacros so that %PRODUCT_NAME% in message box titles and the test
        /// email body resolves for this product.
        /// </summary>
        private PrileRex.Core.Products.ProductType currentProduct;

        public ScreenCapture(PrileRex.Core.Products.ProductType product)
        {
            // Stored before InitializeComponent, so it is already set when any handler wired by
            // the designer runs.
            this.currentProduct = product;
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // The designer creates the SMTP groups disabled, and only
            // ceEnableSMTPOptions_CheckedChanged enables them. The groups follow this value only
            // when the assignment actually changes the checkbox state and fires that event.
            ceEnableSMTPOptions.Checked = tkProfile.Administration.ScreenCapture.Enabled;
            this.teSMTPServername.Text = tkProfile.Administration.ScreenCapture.SMTPServerName;
            this.ceSMTPrequiresssl.Checked = tkProfile.Administration.ScreenCapture.SMTPServerSSL;
            this.teSMTPPort.Text = tkProfile.Administration.ScreenCapture.SMTPServerPort.ToString();
            this.ceSMTPCredsRequired.Checked = tkProfile.Administration.ScreenCapture.SMTPRequiresCredentials;

            this.teSMTPFrom.Text = tkProfile.Administration.ScreenCapture.FromAddress;
            this.teSMTPTo.Text = tkProfile.Administration.ScreenCapture.ToAddress;
            this.teSMTPSubject.Text = tkProfile.Administration.ScreenCapture.Subject;
            this.ceCantChangeEmailDetails.Checked = tkProfile.Administration.ScreenCapture.ReadonlyDetails;
            this.ceEmailBodyMandatory.Checked = tkProfile.Administration.ScreenCapture.EmailBodyMandatory;
                       
            this.teSMTPUsername.Text = tkProfile.Administration.ScreenCapture.SMTPUsername;
            this.teSMTPPassword.Text = tkProfile.Administration.ScreenCapture.SMTPPassword;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {

            // Enabled is written first because the port catch below reads it to decide whether a
            // bad port is an error.
            tkProfile.Administration.ScreenCapture.Enabled = ceEnableSMTPOptions.Checked;
            tkProfile.Administration.ScreenCapture.SMTPServerName = this.teSMTPServername.Text;
            // Port text that isn't a whole number, such as "abc", throws here. When email is
            // disabled the error is swallowed and SMTPServerPort keeps its previous value. When
            // email is enabled, the exception leaves every field after this line unsaved.
            try { tkProfile.Administration.ScreenCapture.SMTPServerPort = Convert.ToInt32(this.teSMTPPort.Text); }
            catch { if (tkProfile.Administration.ScreenCapture.Enabled) { throw new Exception("You must specify a valid SMTP Server Port"); } }
            tkProfile.Administration.ScreenCapture.SMTPServerSSL = this.ceSMTPrequiresssl.Checked;
            tkProfile.Administration.ScreenCapture.SMTPRequiresCredentials = this.ceSMTPCredsRequired.Checked;

            tkProfile.Administration.ScreenCapture.FromAddress = this.teSMTPFrom.Text;
            tkProfile.Administration.ScreenCapture.ToAddress = this.teSMTPTo.Text;
            tkProfile.Administration.ScreenCapture.Subject = this.teSMTPSubject.Text;
            tkProfile.Administration.ScreenCapture.ReadonlyDetails = this.ceCantChangeEmailDetails.Checked;
            tkProfile.Administration.ScreenCapture.EmailBodyMandatory = this.ceEmailBodyMandatory.Checked;

            tkProfile.Administration.ScreenCapture.SMTPUsername = this.teSMTPUsername.Text;
            tkProfile.Administration.ScreenCapture.SMTPPassword = this.teSMTPPassword.Text;

            // This check runs even when email is disabled. Both username and password must be
            // non-empty, so a username with an empty password still throws. All fields have
            // already been written to the profile by this point.
            if (tkProfile.Administration.ScreenCapture.SMTPRequiresCredentials)
            {
                if (String.IsNullOrEmpty(tkProfile.Administration.ScreenCapture.SMTPUsername) || String.IsNullOrEmpty(tkProfile.Administration.ScreenCapture.SMTPPassword))
                { throw new Exception("You must specify an SMTP Server Username and Password"); }
            }
        }

        private void btnSMTPRevealPwd_Click(object sender, EventArgs e)
        {
            // teSMTPPassword is read-only in the designer, so the password is changed through this
            // dialog. If the dialog is cancelled, the current text stays as it is.
            var Dialog = new ThinKiosk.Configuration.Dialogs.PasswordEntry();
            if (Dialog.ShowDialog() == DialogResult.OK)
            {
                this.teSMTPPassword.Text = Dialog.Password;
            }
        }

        private void sbTestEmailSettings_Click(object sender, EventArgs e)
        {
            // Each check below shows a warning and returns before anything is sent. The port text
            // is only checked for being non-empty here, so "abc" passes and then fails at the
            // conversion, where it is reported by the catch.
            try
            {
                if (teSMTPServername.Text.Length == 0 || teSMTPPort.Text.Length == 0)
                { XtraMessageBox.Show("You must specify an SMTP Servername and Port Number", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor",currentProduct), MessageBoxButtons.OK, MessageBoxIcon.Warning); return; }

                if (this.ceSMTPCredsRequired.Checked)
                {
                    if (String.IsNullOrEmpty(teSMTPUsername.Text) || String.IsNullOrEmpty(teSMTPPassword.Text))
                    { XtraMessageBox.Show("You must specify an SMTP Username and Password", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.OK, MessageBoxIcon.Warning); return; }
                }

                if (String.IsNullOrEmpty(teSMTPFrom.Text) || String.IsNullOrEmpty(teSMTPTo.Text) || String.IsNullOrEmpty(teSMTPSubject.Text))
                { XtraMessageBox.Show("We need a subject, sender and recipient details to send a test email", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.OK, MessageBoxIcon.Warning); return; }

                var SMTPClient = new System.Net.Mail.SmtpClient();
                var mailMessage = new System.Net.Mail.MailMessage();

                SMTPClient.Host = teSMTPServername.Text;
                SMTPClient.Port = Convert.ToInt32(teSMTPPort.Text);
                SMTPClient.EnableSsl = this.ceSMTPrequiresssl.Checked;
                // Credentials are attached only when the checkbox is ticked. Otherwise the client
                // keeps its default credentials setting.
                if (this.ceSMTPCredsRequired.Checked) { SMTPClient.Credentials = new System.Net.NetworkCredential(teSMTPUsername.Text, teSMTPPassword.Text); }

                // An address the mail classes reject throws at this point and is reported through
                // the catch. The To text is passed as it is.
                mailMessage.From = new System.Net.Mail.MailAddress(teSMTPFrom.Text);
                mailMessage.To.Add(teSMTPTo.Text);
                mailMessage.Subject = teSMTPSubject.Text;
                mailMessage.Body = Macros.ExpandMacros("This is a test email from the %PRODUCT_NAME% Profile Editor", currentProduct);

                // Send is synchronous, so the editor waits until the server answers or the send
                // times out.
                SMTPClient.Send(mailMessage);

                XtraMessageBox.Show("Test Email has been sent", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                // Any failure, including an invalid port or address format, ends here with the
                // exception message appended.
                XtraMessageBox.Show("We failed to send the test Email. " + ex.Message, Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void ceEnableSMTPOptions_CheckedChanged(object sender, EventArgs e)
        {
            // The login details group is enabled whenever email is enabled, even if
            // ceSMTPCredsRequired is unticked.
            this.gcSmtpServer.Enabled = ceEnableSMTPOptions.Checked;
            this.gcSmtpDefaults.Enabled = ceEnableSMTPOptions.Checked;
            this.gcSMTPLoginDetails.Enabled = ceEnableSMTPOptions.Checked;
            this.sbTestEmailSettings.Enabled = ceEnableSMTPOptions.Checked;
        }
    }
}
