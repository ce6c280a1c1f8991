/*
 * Moves a profile's login script settings between the profile and this tab's editors. LoadProfile
 * fills the checkboxes, type combo, script text and timeout, and SaveProfile writes them back. The
 * CheckedChanged handler, wired in InitializeComponent, switches the other editors on or off with
 * the enable box.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class LoginScript : ProfileTabControl
    {
        public LoginScript()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Setting Checked can raise CheckedChanged, which matches the dependent editors to it;
            // the designer starts them disabled.
            ceEnableLoginScript.Checked = tkProfile.ComputerSettings.LoginScript.Enabled;
            ceShowLoginScript.Checked = tkProfile.ComputerSettings.LoginScript.Visible;
            // Indexes 0, 1 and 2 follow the combo item order .bat, .vbs, .ps1 from
            // InitializeComponent; SaveProfile relies on the same order.
            switch (tkProfile.ComputerSettings.LoginScript.Type)
            {
                case ScriptType.BAT:
                    cbeLoginScriptType.SelectedIndex = 0;
                    break;
                case ScriptType.VBS:
                    cbeLoginScriptType.SelectedIndex = 1;
                    break;
                case ScriptType.PS1:
                    cbeLoginScriptType.SelectedIndex = 2;
                    break;
                // Any other type falls back to the .vbs item and turns the script off, after
                // queuing a load warning.
                default:
                    Helper.AddLoadWarning("The configured login script type is invalid, so we have set it to VBS and disabled the startup script");
                    cbeLoginScriptType.SelectedIndex = 1;
                    ceEnableLoginScript.Checked = false;
                    break;
            }
            meLoginScript.Lines = tkProfile.ComputerSettings.LoginScript.Data.ToArray();
            teLoginScriptTimeout.Text = tkProfile.ComputerSettings.LoginScript.Timeout.ToString();
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.LoginScript.Enabled = ceEnableLoginScript.Checked;
            tkProfile.ComputerSettings.LoginScript.Visible = ceShowLoginScript.Checked;
            // SelectedIndex is -1 when nothing is selected, which reaches the throwing default.
            switch (cbeLoginScriptType.SelectedIndex)
            {
                case 0:
                    tkProfile.ComputerSettings.LoginScript.Type = ScriptType.BAT;
                    break;
                case 1:
                    tkProfile.ComputerSettings.LoginScript.Type = ScriptType.VBS;
                    break;
                case 2:
                    tkProfile.ComputerSettings.LoginScript.Type = ScriptType.PS1;
                    break;
                default:
                    throw (new Exception("This configured login script type is invalid"));
            }
            tkProfile.ComputerSettings.LoginScript.Data = meLoginScript.Lines.ToList();
            try
            {
                // Empty text saves as 0; text such as "abc" or a value beyond Int32 range fails to
                // convert and lands in the catch.
                if (String.IsNullOrEmpty(teLoginScriptTimeout.Text))
                    tkProfile.ComputerSettings.LoginScript.Timeout = 0;
                else
                    tkProfile.ComputerSettings.LoginScript.Timeout = Convert.ToInt32(teLoginScriptTimeout.Text);
            }
            catch
            {
                // Enabled was written above, so a bad timeout is an error only for an enabled
                // script; otherwise it saves as 0.
                if (tkProfile.ComputerSettings.LoginScript.Enabled)
                {
                    throw (new Exception("The login script timeout value is invalid"));
                }
                else
                {
                    tkProfile.ComputerSettings.LoginScript.Timeout = 0;
                }
            }
        }

        /// <summary>
        /// Keeps the visible box, timeout, script text and type combo editable only while the
        /// script is enabled.
        /// </summary>
        private void ceEnableLoginScript_CheckedChanged(object sender, EventArgs e)
        {
            ceShowLoginScript.Enabled = ceEnableLoginScript.Checked;
            teLoginScriptTimeout.Enabled = ceEnableLoginScript.Checked;
            meLoginScript.Enabled = ceEnableLoginScript.Checked;
            cbeLoginScriptType.Enabled = ceEnableLoginScript.Checked;
        }
    }
}
