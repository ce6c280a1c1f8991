/*
 * Binds a profile's startup script settings to this tab's editors. LoadProfile copies the enabled
 * and visible flags, script type, script lines and timeout into the controls, and SaveProfile
 * writes them back. The type combo box is mapped by position: 0 is .bat, 1 is .vbs and 2 is .ps1,
 * matching the order of the designer's items. The enable check box's handler turns the other
 * editors on or off to follow its state.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class StartupScript : ProfileTabControl
    {
        public StartupScript()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            ceEnableStartupScript.Checked = tkProfile.ComputerSettings.StartupScript.Enabled;
            ceShowStartupScript.Checked = tkProfile.ComputerSettings.StartupScript.Visible;

            // An unknown type does not stop the load: it is shown as .vbs, the script is unchecked
            // and a load warning is recorded.
            switch (tkProfile.ComputerSettings.StartupScript.Type)
            {
                case ScriptType.BAT:
                    cbeScriptType.SelectedIndex = 0;
                    break;
                case ScriptType.VBS:
                    cbeScriptType.SelectedIndex = 1;
                    break;

                case ScriptType.PS1:
                    cbeScriptType.SelectedIndex = 2;
                    break;

                default:
                    Helper.AddLoadWarning($"The configured startup script type is invalid, so we have set it to VBS and disabled the startup script");
                    cbeScriptType.SelectedIndex = 1;
                    ceEnableStartupScript.Checked = false;
                    break;
            }

            meStartupScript.Lines = tkProfile.ComputerSettings.StartupScript.Data.ToArray();
            teStartupScriptTimeout.Text = tkProfile.ComputerSettings.StartupScript.Timeout.ToString();
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.StartupScript.Enabled = ceEnableStartupScript.Checked;
            tkProfile.ComputerSettings.StartupScript.Visible = ceShowStartupScript.Checked;

            // These indexes must match the order of the combo box items, so reordering that list
            // changes which type is saved.
            switch (cbeScriptType.SelectedIndex)
            {
                case 0:
                    tkProfile.ComputerSettings.StartupScript.Type = ScriptType.BAT;
                    break;

                case 1:
                    tkProfile.ComputerSettings.StartupScript.Type = ScriptType.VBS;
                    break;

                case 2:
                    tkProfile.ComputerSettings.StartupScript.Type = ScriptType.PS1;
                    break;

                default:
                    // An index of -1, meaning nothing is selected, reaches this branch and aborts
                    // the save.
                    throw new Exception("This configured startup script type is invalid");
            }

            tkProfile.ComputerSettings.StartupScript.Data = meStartupScript.Lines.ToList();

            try
            {
                // An empty box is saved as a timeout of 0.
                if (string.IsNullOrEmpty(teStartupScriptTimeout.Text))
                {
                    tkProfile.ComputerSettings.StartupScript.Timeout = 0;
                }
                else
                {
                    tkProfile.ComputerSettings.StartupScript.Timeout = Convert.ToInt32(teStartupScriptTimeout.Text);
                }
            }
            catch
            {
                // Convert.ToInt32 throws on text such as "abc" or "3000000000". Enabled was
                // already set from the check box above, so the save fails only when the script is
                // enabled; otherwise the timeout becomes 0.
                if (tkProfile.ComputerSettings.StartupScript.Enabled == true)
                {
                    throw new Exception("The startup script timeout value is invalid");
                }
                else
                {
                    tkProfile.ComputerSettings.StartupScript.Timeout = 0;
                }


            }
        }

        /// <summary>
        /// Also runs when LoadProfile sets Checked, so the editors, which the designer creates
        /// disabled, match the loaded profile.
        /// </summary>
        private void ceEnableStartupScript_CheckedChanged(object sender, EventArgs e)
        {
            ceShowStartupScript.Enabled = ceEnableStartupScript.Checked;
            cbeScriptType.Enabled = ceEnableStartupScript.Checked;
            meStartupScript.Enabled = ceEnableStartupScript.Checked;
            teStartupScriptTimeout.Enabled = ceEnableStartupScript.Checked;
        }
    }
}
