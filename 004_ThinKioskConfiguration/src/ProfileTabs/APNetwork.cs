/*
 * Moves the network access-policy settings between a TKProfile and this tab's editors. LoadProfile
 * fills the controls from the profile, and SaveProfile reads them back, throwing an Exception with
 * a message for the user when a size or server entry is missing or invalid. The two server choices
 * share radio group 1, and their CheckedChanged handlers switch between the download-size editor
 * and the custom server box. Setting Checked during loading raises these handlers when the value
 * changes, so the enabled state follows the loaded profile.
 */
using System;
using System.Net;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class APNetwork : Controls.ProfileTabControl
    {
        public APNetwork()
        {
            this.InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Only one server field is filled. The custom URL is left blank in management-server
            // mode, and the download size is left blank in custom mode.
            if (tkProfile.AccessPolicies.Bandwidth.UseManagementServer.Enabled == true)
            {
                this.ceUseManagementServer.Checked = true;
                this.teDownloadMB.Text = tkProfile.AccessPolicies.Bandwidth.UseManagementServer.Data.ToString();
            }
            else
            {
                this.ceUseCustomWebServer.Checked = true;
                this.teCustomWebServer.Text = tkProfile.AccessPolicies.Bandwidth.DownloadUrl;
            }

            this.teUploadMB.Text = tkProfile.AccessPolicies.Bandwidth.UploadSize.ToString();

            // The stored uint is turned back into dotted form. This reverses the byte conversion
            // done in SaveProfile.
            this.tePublicIPMask.Text = new IPAddress((long)tkProfile.AccessPolicies.PublicIPAddress.ChangedMask).ToString();

            this.ceDownloadTime.Checked = tkProfile.AccessPolicies.Bandwidth.DownloadSeconds.Enabled;
            this.teDownloadSeconds.Text = tkProfile.AccessPolicies.Bandwidth.DownloadSeconds.Data.ToString();

            this.ceUploadTime.Checked = tkProfile.AccessPolicies.Bandwidth.UploadSeconds.Enabled;
            this.teUploadSeconds.Text = tkProfile.AccessPolicies.Bandwidth.UploadSeconds.Data.ToString();
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            if (ceUseManagementServer.Checked == true)
            {
                try
                {

                    // Empty text, non-numeric text, a value too large for Convert.ToInt32 and a
                    // negative number all end in the catch, which gives them one message. For
                    // example, "-5" parses to -5, fails the check and reports the size message.
                    if (String.IsNullOrEmpty(this.teDownloadMB.Text) == true) { throw new Exception(); }
                    int size = Convert.ToInt32(this.teDownloadMB.Text);
                    if (size < 0) { throw new Exception(); }

                    tkProfile.AccessPolicies.Bandwidth.UseManagementServer = new ValueBool<int>(true, size);
                }
                catch
                {
                    throw new Exception("You must specify a download bandwdith size");
                }
            }
            else
            {
                if (String.IsNullOrEmpty(this.teCustomWebServer.Text) == true) { throw new Exception("You must specify a custom web server to perform the download bandwidth test"); }
                tkProfile.AccessPolicies.Bandwidth.DownloadUrl = this.teCustomWebServer.Text;
                // Custom mode stores a disabled pair with size 0, so a download size entered
                // earlier is not kept.
                tkProfile.AccessPolicies.Bandwidth.UseManagementServer = new ValueBool<int>(false, 0);
            }

            try
            {
                if (String.IsNullOrEmpty(this.teUploadMB.Text) == true) { throw new Exception(); }
                int size = Convert.ToInt32(this.teUploadMB.Text);
                if (size < 0) { throw new Exception(); }

                tkProfile.AccessPolicies.Bandwidth.UploadSize = size;
            }
            catch
            {
                throw new Exception("You must specify an upload bandwdith size");
            }

            tkProfile.AccessPolicies.PublicIPAddress.ChangedMask = BitConverter.ToUInt32(IPAddress.Parse(this.tePublicIPMask.Text).GetAddressBytes(), 0);

            // Seconds are saved even when their check edit is cleared, so the number is kept with
            // Enabled false. These conversions sit outside any try, so bad text raises the
            // conversion's own exception.
            tkProfile.AccessPolicies.Bandwidth.DownloadSeconds = new ValueBool<int>(ceDownloadTime.Checked, Convert.ToInt32(teDownloadSeconds.Text));
            tkProfile.AccessPolicies.Bandwidth.UploadSeconds = new ValueBool<int>(ceUploadTime.Checked, Convert.ToInt32(teUploadSeconds.Text));
        }

        #region Events

        /// <summary>
        /// A radio switch raises both handlers, one for the box being unchecked and one for the box
        /// being checked. Both give the same enabled state.
        /// </summary>
        private void ceUseManagementServer_CheckedChanged(object sender, EventArgs e)
        {
            this.lcDownload1.Enabled = this.ceUseManagementServer.Checked;
            this.lcDownload2.Enabled = this.ceUseManagementServer.Checked;
            this.teDownloadMB.Enabled = this.ceUseManagementServer.Checked;

            this.teCustomWebServer.Enabled = !ceUseManagementServer.Checked;
        }

        private void ceUseCustomWebServer_CheckedChanged(object sender, EventArgs e)
        {
            this.teCustomWebServer.Enabled = this.ceUseCustomWebServer.Checked;
            this.lcDownload1.Enabled = !this.ceUseCustomWebServer.Checked;
            this.lcDownload2.Enabled = !this.ceUseCustomWebServer.Checked;
            this.teDownloadMB.Enabled = !this.ceUseCustomWebServer.Checked;
        }

        /// <summary>
        /// The seconds box and its label can be edited only while timed testing is chosen.
        /// </summary>
        private void ceDownloadTime_CheckedChanged(object sender, EventArgs e)
        {
            this.teDownloadSeconds.Enabled = this.ceDownloadTime.Checked;
            this.lcDownload3.Enabled = this.ceDownloadTime.Checked;
        }

        private void ceUploadTime_CheckedChanged(object sender, EventArgs e)
        {
            this.teUploadSeconds.Enabled = this.ceUploadTime.Checked;
            this.lcDownload4.Enabled = this.ceUploadTime.Checked;
        }
        #endregion
    }
}
