/*
 * Copies a profile's validation tool settings into the tab's editors and back again. LoadProfile
 * fills each control from the profile and binds the user-data and help-link grids straight to the
 * profile's own lists. It keeps the management password in the password box's Tag while the box
 * shows a fixed mask. SaveProfile rebuilds a settings object from the controls through
 * GetValidationToolSettingsFromControls, which throws when upload is enabled but its details are
 * missing. The CheckedChanged handlers enable dependent editors only while their checkbox is
 * ticked, matching the disabled state those editors start with.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using PrileRex.Core.Security;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ValidationTool : ProfileTabControl
    {
        /// <summary>
        /// Default text of the upload-failure notification. LoadProfile sets it, the editor dialog
        /// replaces it only on OK, and GetValidationToolSettingsFromControls wraps it into a new
        /// UserMessage.
        /// </summary>
        private UserMessageLang _umUploadFailedMessage;

        public ValidationTool()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            teValWindowTitle.Text = tkProfile.ValidationToolSettings.WindowTitle;
            // The grid is bound to the profile's own list. Add and Delete therefore change that
            // list, and saving reads it back by casting DataSource.
            gcValCustomUserData.DataSource = tkProfile.ValidationToolSettings.UserDataFields;
            // Any count other than eight, including an empty list, discards the stored links and
            // builds one blank entry per test in a fixed order. For example, a list of seven loses
            // all seven link texts. The new list is written into the passed profile, so the grid
            // edits it in place.
            if (tkProfile.ValidationToolSettings.HelpLinks.Count != 8)
            {
                tkProfile.ValidationToolSettings.HelpLinks = new BindingList<ValidationToolSettings.HelpLink>
                {
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.BrowserProtocolHandlerTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.ImageFormatsTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.PrintingTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.VideoSupportTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.FlashSupportTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.UsbSupportTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.SpeedTestTest},
                    new ValidationToolSettings.HelpLink()
                        {Test = ValidationToolSettings.ValidationTest.NetworkConnectivityTest}
                };
            }

            gcValidationToolDocLinks.DataSource = tkProfile.ValidationToolSettings.HelpLinks;
            ceValMgmtIsEnabled.Checked = tkProfile.ValidationToolSettings.ManagementServerDetails.IsEnabled;
            teValManagementUri.Text = tkProfile.ValidationToolSettings.ManagementServerDetails.Uri;
            // The connect box is ticked only when both a password and a username were stored.
            // Ticking it fires its handler, which enables the credential editors.
            if (!string.IsNullOrEmpty(tkProfile.ValidationToolSettings.ManagementServerDetails.Password) &&
                !string.IsNullOrEmpty(tkProfile.ValidationToolSettings.ManagementServerDetails.Username))
                ceConnectConfiguredSite.Checked = true;
            else
                ceConnectConfiguredSite.Checked = false;

            // The stored password stays in Tag while the box shows only a fixed mask, so the
            // visible text never holds the real value. Saving reads Tag, not Text.
            teValMgmtSitePassword.Tag = tkProfile.ValidationToolSettings.ManagementServerDetails.Password;
            teValMgmtSitePassword.Text = "aaaaaaaa";
            teValMgmtSiteUsername.Text = tkProfile.ValidationToolSettings.ManagementServerDetails.Username;

            ceWelcomeScreen.Checked = tkProfile.ValidationToolSettings.IsScreenWelcomeShown;
            teWelcomeScreenMessage.Text = tkProfile.ValidationToolSettings.WelcomeScreenMessage;
            ceUserDataCollectionScreen.Checked = tkProfile.ValidationToolSettings.IsScreenUserDataShown;
            ceTestProgressScreen.Checked = tkProfile.ValidationToolSettings.IsScreenTestShown;
            // false becomes index 0 (Full) and true becomes index 1 (Minimal), matching the order
            // of the two radio items.
            rgTestProgressFullMinimal.SelectedIndex =
                Convert.ToInt16(tkProfile.ValidationToolSettings.IsScreenTestMinimal);
            ceCompletedScreen.Checked = tkProfile.ValidationToolSettings.IsScreenCompletedShown;
            teCompletedScreenMessage.Text = tkProfile.ValidationToolSettings.CompletedScreenMessage;
            ceViewResultsScreen.Checked = tkProfile.ValidationToolSettings.IsScreenResultShown;
            ceAllowJsonOverride.Checked = tkProfile.ValidationToolSettings.AllowJsonSettingsOverride;
            ceDisplayMessageOnUploadError.Checked = tkProfile.ValidationToolSettings.UploadFailedNotification.Enabled;
            _umUploadFailedMessage = tkProfile.ValidationToolSettings.UploadFailedNotification.Data.Default;
            ceSetDeviceName.Checked = tkProfile.ValidationToolSettings.SetDeviceName.Enabled;
            teDeviceName.Text = tkProfile.ValidationToolSettings.SetDeviceName.Data;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // If validation throws, the assignment never happens and the profile keeps its earlier
            // settings object.
            tkProfile.ValidationToolSettings = GetValidationToolSettingsFromControls();
        }

        private ValidationToolSettings GetValidationToolSettingsFromControls(bool validate = true)
        {
            // Starting from a fresh default profile means any setting not copied below keeps its
            // default value. With validate false or upload unticked, Uri, Username and Password
            // are not taken from the controls.
            var settings =
                TKProfile.CreateDefaultProfile(ProductType.ValidationTool).ValidationToolSettings;
            settings.WindowTitle = teValWindowTitle.Text;
            // Both casts assume DataSource still holds the BindingList set in LoadProfile. The
            // returned settings share those list instances with the grids.
            settings.UserDataFields = (BindingList<ValidationToolSettings.UserDataField>)gcValCustomUserData.DataSource;
            settings.HelpLinks = (BindingList<ValidationToolSettings.HelpLink>)gcValidationToolDocLinks.DataSource;

            settings.ManagementServerDetails.IsEnabled = ceValMgmtIsEnabled.Checked;
            // With validate false, both the checks and the copying of server details are skipped,
            // so a caller can build settings from incomplete fields.
            if (validate && ceValMgmtIsEnabled.Checked)
            {
                if (string.IsNullOrEmpty(teValManagementUri.Text))
                    throw new Exception(
                        "Please provide a management server URI to enable pre-install validation tool results upload functionality.");
                settings.ManagementServerDetails.Uri = teValManagementUri.Text;
                // Password text is the mask whenever a value was loaded or set, so this check reads
                // Tag rather than the mask.
                if (ceConnectConfiguredSite.Checked)
                    if (string.IsNullOrEmpty(teValMgmtSiteUsername.Text) ||
                        string.IsNullOrEmpty((string)teValMgmtSitePassword.Tag))
                        throw new Exception(
                            "Please provide a management site username and password to enable pre-install validation tool results upload functionality.");

                // Unticking the connect box saves null credentials even when the password Tag
                // still holds a value.
                if (ceConnectConfiguredSite.Checked)
                {
                    settings.ManagementServerDetails.Username = teValMgmtSiteUsername.Text;
                    settings.ManagementServerDetails.Password = (string)teValMgmtSitePassword.Tag;
                }
                else
                {
                    settings.ManagementServerDetails.Username = null;
                    settings.ManagementServerDetails.Password = null;
                }
            }

            settings.IsScreenWelcomeShown = ceWelcomeScreen.Checked;
            settings.WelcomeScreenMessage = teWelcomeScreenMessage.Text;
            settings.IsScreenUserDataShown = ceUserDataCollectionScreen.Checked;
            settings.IsScreenTestShown = ceTestProgressScreen.Checked;
            // Index 0 gives false; any other index, such as 1 for Minimal, gives true.
            settings.IsScreenTestMinimal = Convert.ToBoolean(rgTestProgressFullMinimal.SelectedIndex);
            settings.IsScreenCompletedShown = ceCompletedScreen.Checked;
            settings.CompletedScreenMessage = teCompletedScreenMessage.Text;
            settings.IsScreenResultShown = ceViewResultsScreen.Checked;
            settings.AllowJsonSettingsOverride = ceAllowJsonOverride.Checked;
            settings.UploadFailedNotification = new ValueBool<UserMessage>(ceDisplayMessageOnUploadError.Checked,
                new UserMessage
                {
                    Default = _umUploadFailedMessage
                });
            settings.SetDeviceName = new ValueBool<string>(ceSetDeviceName.Checked, teDeviceName.Text);
            return settings;
        }

        /// <summary>
        /// The message button needs both boxes ticked. The message checkbox itself can only be
        /// changed while upload is on.
        /// </summary>
        private void ceValMgmtIsEnabled_CheckedChanged(object sender, EventArgs e)
        {
            labelControl73.Enabled = ceValMgmtIsEnabled.Checked;
            groupBox1.Enabled = ceValMgmtIsEnabled.Checked;
            teValManagementUri.Enabled = ceValMgmtIsEnabled.Checked;
            ceDisplayMessageOnUploadError.Enabled = ceValMgmtIsEnabled.Checked;
            if (ceValMgmtIsEnabled.Checked && ceDisplayMessageOnUploadError.Checked)
                sbDisplayMessageOnUploadError.Enabled = true;
            else
                sbDisplayMessageOnUploadError.Enabled = false;
        }

        /// <summary>
        /// All credential controls inside groupBox1 toggle together. groupBox1 itself follows the
        /// upload checkbox instead.
        /// </summary>
        private void ceConnectConfiguredSite_CheckedChanged(object sender, EventArgs e)
        {
            lcManagementSiteCreds.Enabled = ceConnectConfiguredSite.Checked;
            lcSiteUsername.Enabled = ceConnectConfiguredSite.Checked;
            lcSitePassword.Enabled = ceConnectConfiguredSite.Checked;
            teValMgmtSiteUsername.Enabled = ceConnectConfiguredSite.Checked;
            teValMgmtSitePassword.Enabled = ceConnectConfiguredSite.Checked;
            sbValMgmtPass.Enabled = ceConnectConfiguredSite.Checked;
        }

        private void sbValMgmtPass_Click(object sender, EventArgs e)
        {
            var fPassEntry = new PasswordEntry();
            if (fPassEntry.ShowDialog() == DialogResult.OK)
            {
                // On OK, Tag receives what Squiggles.GenerateHashWithSalt returns for the entered
                // password, and the mask is shown again. Cancel leaves Tag and the text unchanged.
                teValMgmtSitePassword.Tag = Squiggles.GenerateHashWithSalt(fPassEntry.Password);
                teValMgmtSitePassword.Text = "aaaaaaaa";
            }
        }

        /// <summary>
        /// Adding to the bound BindingList makes the grid show the new blank row at once.
        /// </summary>
        private void sbValAddCustomUserData_Click(object sender, EventArgs e)
        {
            ((BindingList<ValidationToolSettings.UserDataField>)gcValCustomUserData.DataSource).Add(new ValidationToolSettings.UserDataField());
        }

        private void sbValDeleteCustomUserData_Click(object sender, EventArgs e)
        {
            // Removes the rows selected in the grid view from the list bound to it.
            gvValCustomUserData.DeleteSelectedRows();
        }

        private void CeWelcomeScreen_CheckedChanged(object sender, EventArgs e)
        {
            teWelcomeScreenMessage.Enabled = ceWelcomeScreen.Checked;
            label1.Enabled = ceWelcomeScreen.Checked;
        }

        private void CeUserDataCollectionScreen_CheckedChanged(object sender, EventArgs e)
        {
            gcValCustomUserData.Enabled = ceUserDataCollectionScreen.Checked;
            sbValAddCustomUserData.Enabled = ceUserDataCollectionScreen.Checked;
            sbValDeleteCustomUserData.Enabled = ceUserDataCollectionScreen.Checked;
        }

        private void CeTestProgressScreen_CheckedChanged(object sender, EventArgs e)
        {
            rgTestProgressFullMinimal.Enabled = ceTestProgressScreen.Checked;
            if (ceTestProgressScreen.Checked)
            {
                // Passing null sender and args works because the radio handler reads only the
                // radio group's index. The call reapplies the Full/Minimal rule to the help-link
                // controls.
                RgTestProgressFullMinimal_SelectedIndexChanged(null, null);
            }
            else
            {
                // With the progress screen off, the help-link controls stay disabled whatever the
                // Full/Minimal choice is.
                gcValidationToolDocLinks.Enabled = false;
                labelControl74.Enabled = false;
                labelControl1.Enabled = false;
            }
        }

        private void RgTestProgressFullMinimal_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Help links can be edited only in Full mode (index 0). Minimal, or no selection at
            // all, disables them.
            if (rgTestProgressFullMinimal.SelectedIndex == 0)
            {
                gcValidationToolDocLinks.Enabled = true;
                labelControl74.Enabled = true;
                labelControl1.Enabled = true;
            }
            else
            {
                gcValidationToolDocLinks.Enabled = false;
                labelControl74.Enabled = false;
                labelControl1.Enabled = false;
            }
        }

        private void CeCompletedScreen_CheckedChanged(object sender, EventArgs e)
        {
            teCompletedScreenMessage.Enabled = ceCompletedScreen.Checked;
            label2.Enabled = ceCompletedScreen.Checked;
        }

        private void SimpleButton1_Click(object sender, EventArgs e)
        {
            // The example form receives a snapshot of the current, possibly unsaved, control
            // values, built without validation so incomplete upload details do not stop it.
            var f = new FrmValidationToolJsonOverrideExample(GetValidationToolSettingsFromControls(false));
            f.ShowDialog();
        }

        private void CeAllowJsonOverride_CheckedChanged(object sender, EventArgs e)
        {
            sbJson.Enabled = ceAllowJsonOverride.Checked;
        }

        private void ceDisplayMessageOnUploadError_CheckedChanged(object sender, EventArgs e)
        {
            sbDisplayMessageOnUploadError.Enabled = ceDisplayMessageOnUploadError.Checked;
        }

        private void sbDisplayMessageOnUploadError_Click(object sender, EventArgs e)
        {
            // The editor receives the current message. The field changes only when the editor
            // returns OK, and the form is disposed either way.
            using (var editor = new FrmUserMessage("Upload Failed Message", _umUploadFailedMessage))
            {
                if (editor.ShowDialog() == DialogResult.OK) _umUploadFailedMessage = editor.UpdatedMessage;
            }
        }

        private void ceSetDeviceName_CheckedChanged(object sender, EventArgs e)
        {
            teDeviceName.Enabled = ceSetDeviceName.Checked;
        }
    }
}
