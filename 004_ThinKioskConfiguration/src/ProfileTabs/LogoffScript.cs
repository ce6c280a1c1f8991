/*
 * Moves a profile's logoff script settings between the profile and this tab's editors. LoadProfile
 * copies the enabled and visible flags, the script type, the script lines and the timeout into the
 * controls, and SaveProfile copies them back. Toggling the enable checkbox turns the dependent
 * editors on or off through the handler that InitializeComponent attaches.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class LogoffScript : ProfileTabControl
    {
        public LogoffScript()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Changing Checked can fire CheckedChanged, bringing the other editors in line; they
            // are disabled in the designer to match an unchecked box.
            ceEnableLogoffScript.Checked = tkProfile.ComputerSettings.LogoffScript.Enabled;
            ceShowLogoffScript.Checked = tkProfile.ComputerSettings.LogoffScript.Visible;
            // The combo items are .bat, .vbs, .ps1 in that order, so indexes 0, 1 and 2 stand for
            // BAT, VBS and PS1 here and in SaveProfile.
            switch (tkProfile.ComputerSettings.LogoffScript.Type)
            {
                case ScriptType.BAT:
                    cbeLogoffScriptType.SelectedIndex = 0;
                    break;
                case ScriptType.VBS:
                    cbeLogoffScriptType.SelectedIndex = 1;
                    break;
                case ScriptType.PS1:
                    cbeLogoffScriptType.SelectedIndex = 2;
                    break;
                // An unrecognised type selects .vbs and unchecks the enable box, with a load
                // warning added.
                default:
                    Helper.AddLoadWarning("The configured logoff script type is invalid, so we have set it to VBS and disabled the startup script");
                    cbeLogoffScriptType.SelectedIndex = 1;
                    ceEnableLogoffScript.Checked = false;
                    break;
            }
            meLogoffScript.Lines = tkProfile.ComputerSettings.LogoffScript.Data.ToArray();
            teLogoffScriptTimeout.Text = tkProfile.ComputerSettings.LogoffScript.Timeout.ToString();
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.LogoffScript.Enabled = ceEnableLogoffScript.Checked;
            tkProfile.ComputerSettings.LogoffScript.Visible = ceShowLogoffScript.Checked;
            // With no item selected the index is -1, so the default throws.
            switch (cbeLogoffScriptType.SelectedIndex)
            {
                case 0:
                    tkProfile.ComputerSettings.LogoffScript.Type = ScriptType.BAT;
                    break;
                case 1:
                    tkProfile.ComputerSettings.LogoffScript.Type = ScriptType.VBS;
                    break;
                case 2:
                    tkProfile.ComputerSettings.LogoffScript.Type = ScriptType.PS1;
                    break;
                default:
                    throw (new Exception("This configured Logoff script type is invalid"));
            }
            tkProfile.ComputerSettings.LogoffScript.Data = meLogoffScript.Lines.ToList();
            try
            {
                // A blank box saves a timeout of 0; non-numeric or out-of-range text makes
                // Convert.ToInt32 throw.
                if (String.IsNullOrEmpty(teLogoffScriptTimeout.Text))
                    tkProfile.ComputerSettings.LogoffScript.Timeout = 0;
                else
                    tkProfile.ComputerSettings.LogoffScript.Timeout = Convert.ToInt32(teLogoffScriptTimeout.Text);
            }
            catch
            {
                // Reads the Enabled value just saved, so an invalid timeout only throws when the
                // script is on; a disabled script saves 0.
                if (tkProfile.ComputerSettings.LogoffScript.Enabled)
                {
                    throw new Exception("The Logoff script timeout value is invalid");
                }
                else
                {
                    tkProfile.ComputerSettings.LogoffScript.Timeout = 0;
                }
            }
        }

        /// <summary>
        /// Ties the enabled state of the visible box, timeout, script text and type combo to the
        /// enable checkbox.
        /// </summary>
        private void ceEnableLogoffScript_CheckedChanged(object sender, EventArgs e)
        {
            ceShowLogoffScript.Enabled = ceEnableLogoffScript.Checked;
            teLogoffScriptTimeout.Enabled = ceEnableLogoffScript.Checked;
            meLogoffScript.Enabled = ceEnableLogoffScript.Checked;
            cbeLogoffScriptType.Enabled = ceEnableLogoffScript.Checked;
        }
    }
}
