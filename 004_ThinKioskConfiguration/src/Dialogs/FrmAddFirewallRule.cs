/*
 * Drives a modal dialog that creates or edits a firewall rule. Load copies an existing
 * FirewallRule into the controls, or sets defaults for a new one, then runs the enable/disable
 * handlers once so the controls start in a consistent state. The checkbox and combo handlers keep
 * dependent fields enabled only when they apply, and the eventActive flag lets the All profile box
 * and the three single profile boxes update each other without looping. On Add/Update,
 * ValidateForm checks profiles, port lists, the name and IP lists. Only if it passes is a fresh
 * FirewallRule built from the controls and the dialog closed with OK; callers read the result
 * through FirewallRule.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Dialogs
{
    internal partial class FrmAddFirewallRule
    {
        /// <summary>
        /// Caption for every message box this dialog shows.
        /// </summary>
        private const string StrAppTitle = "PrileRex Profile Editor";

        /// <summary>
        /// Re-entrancy guard shared by the two profile handlers: it is set while one of them
        /// changes checkboxes, so the CheckedChanged events that raises are ignored rather than
        /// feeding back.
        /// </summary>
        private bool eventActive = false;

        /// <summary>
        /// Read by the caller after the dialog returns OK; on Cancel it is still the rule passed
        /// in, or null.
        /// </summary>
        public FirewallRule FirewallRule => _rule;

        private FirewallRule _rule;

        /// <summary>
        /// A null rule opens the dialog in Add mode; a non-null rule fills the controls in Load and
        /// switches the captions to Update.
        /// </summary>
        public FrmAddFirewallRule(FirewallRule rule = null)
        {
            // Stored before InitializeComponent; Load, not the constructor, reads it.
            _rule = rule;

            InitializeComponent();
        }

        private void FrmAddFirewallRule_Load(object sender, EventArgs e)
        {
            if(_rule != null)
            {
                ceEnabled.Checked = _rule.Enabled;
                rgDirection.SelectedIndex = (int)_rule.Direction;
                teDisplayName.Text = _rule.Name;
                // Index 1 is "This program path:", index 0 is "All programs".
                rgProgram.SelectedIndex = _rule.ProgramPath.Enabled ? 1 : 0;
                teProgramPath.Text = _rule.ProgramPath.Data;

                // Maps the protocol number to the combo: null gives Any, 6 gives TCP, 17 gives
                // UDP, any other number gives Custom. Selecting an index raises
                // SelectedIndexChanged, which may overwrite nudProtocol, so the stored number is
                // written after this.
                if (!_rule.Protocol.HasValue)
                    cbeProtocol.SelectedIndex = 0;
                else if (_rule.Protocol == 6)
                    cbeProtocol.SelectedIndex = 1;
                else if (_rule.Protocol == 17)
                    cbeProtocol.SelectedIndex = 2;
                else
                    cbeProtocol.SelectedIndex = 3;

                // For Custom this puts the real number, e.g. 47, into nudProtocol, which the combo
                // handler leaves untouched for that choice.
                if (_rule.Protocol.HasValue)
                    nudProtocol.Value = _rule.Protocol.Value;

                // Port checkboxes are set after the protocol; the explicit
                // cbeProtocol_SelectedIndexChanged call at the end clears them again when the
                // protocol is Any or Custom.
                ceLocalPorts.Checked = _rule.LocalPorts.Enabled;
                teLocalPorts.Text = _rule.LocalPorts.Data;
                ceRemotePorts.Checked = _rule.RemotePorts.Enabled;
                teRemotePorts.Text = _rule.RemotePorts.Data;
                ceIPlocal.Checked = _rule.LocalAddresses.Enabled;
                teIPlocal.Text = _rule.LocalAddresses.Data;
                ceIPremote.Checked = _rule.RemoteAddresses.Enabled;
                teIPremote.Text = _rule.RemoteAddresses.Data;
                rgAllowBlock.SelectedIndex = !_rule.Allowed ? 1 : 0;
                sbOk.Text = "Update";
                Text = "Update Firewall Rule";

                // Each assignment raises OnNetworkProfileCheckedChanged, which already recomputes
                // All; the line after restates the same result, e.g. Public|Domain leaves All
                // unchecked.
                ceProfilePublic.Checked = _rule.Profile.HasFlag(FirewallProfile.Public);
                ceProfilePrivate.Checked = _rule.Profile.HasFlag(FirewallProfile.Private);
                ceProfileDomain.Checked = _rule.Profile.HasFlag(FirewallProfile.Domain);
                ceProfileAll.Checked = ceProfilePublic.Checked && ceProfilePrivate.Checked && ceProfileDomain.Checked;
            }
            else
            {
                ceEnabled.Checked = true;
                cbeProtocol.SelectedIndex = 0;
                sbOk.Text = "Add";
                Text = "Add Firewall Rule";

                // Setting all three individually also turns All on through
                // OnNetworkProfileCheckedChanged.
                ceProfilePublic.Checked = true;
                ceProfilePrivate.Checked = true;
                ceProfileDomain.Checked = true;
                ceProfileAll.Checked = true;
            }

            // These calls with null arguments apply the enable rules even when an assignment above
            // raised no change event because it matched the control's default. The protocol
            // handler runs before the port handlers so the port text boxes follow any checkbox it
            // cleared, and ceEnabled runs last to enable or disable the whole panel.
            rgProgram_SelectedIndexChanged(null, null);
            cbeProtocol_SelectedIndexChanged(null, null);
            ceRemotePorts_CheckedChanged(null, null);
            ceLocalPorts_CheckedChanged(null, null);
            ceIPlocal_CheckedChanged(null, null);
            ceIPremote_CheckedChanged(null, null);
            ceEnabled_CheckedChanged(null, null);
        }

        /// <summary>
        /// Returns false at the first profile or port error, each with its own message; name and IP
        /// errors are gathered and shown together in one box. As a side effect, spaces are stripped
        /// from the IP text boxes, so the saved addresses carry no spaces.
        /// </summary>
        private bool ValidateForm()
        {
            List<string> errors = new List<string>();

            if (!ceProfilePublic.Checked && !ceProfilePrivate.Checked && !ceProfileDomain.Checked)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("Invalid network profile selected. At least one from Public, Private or Domain must be selected.", StrAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            // Port lists are only checked when their checkbox is on; an unchecked list's text is
            // saved as it stands.
            if (ceLocalPorts.Checked && !IsPortValid(teLocalPorts.Text))
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("The local port list is not valid. Multiple ports can be entered as a comma-seperated list." + Environment.NewLine +
                    "Port numbers must be in the 0-65535 range. Port ranges (hyphenated) can be entered." + Environment.NewLine +
                    "The lower limit of a port range must be less than or equal to the upper limit of the port range.", StrAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            if (ceRemotePorts.Checked && !IsPortValid(teRemotePorts.Text))
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("The remote port list is not valid. Multiple ports can be entered as a comma-seperated list." + Environment.NewLine +
                    "Port numbers must be in the 0-65535 range. Port ranges (hyphenated) can be entered." + Environment.NewLine +
                    "The lower limit of a port range must be less than or equal to the upper limit of the port range.", StrAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            if (string.IsNullOrEmpty(teDisplayName.Text))
            {
                errors.Add("Rule name is required.");
            }

            if (ceIPlocal.Checked)
            {
                // The stripped text is written back into the control, which sbOK_Click later
                // reads.
                teIPlocal.Text = teIPlocal.Text.Replace(" ", "");
                if(!IsIpValidMultiple(teIPlocal.Text))
                {
                    errors.Add("You must specify a valid local IP address.");
                }
            }

            if (ceIPremote.Checked)
            {
                teIPremote.Text = teIPremote.Text.Replace(" ", "");
                if (!IsIpValidMultiple(teIPremote.Text))
                {
                    errors.Add("You must specify a valid remote IP address.");
                }
            }


            if(errors.Count() > 0)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show(string.Join(Environment.NewLine, errors.ToArray()), StrAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Accepts a comma-separated list of single ports and lo-hi ranges, each within 0–65535.
        /// Example "80, 443, 5000-5010": int.TryParse tolerates the leading spaces and 5000 ≤ 5010,
        /// so the result is true; "6000-5000" fails the min ≤ max check. Empty input is false.
        /// </summary>
        private bool IsPortValid(string portCommaDelimString)
        {
            //Check if port range is valid, return false if not

            int portParse;
            int portMin;
            int portMax;

            if (string.IsNullOrEmpty(portCommaDelimString))
            {
                return false;
            }
                

            foreach(string partPortList in portCommaDelimString.Split(','))
            {
                if(partPortList.Contains("-"))
                {
                    // More than one hyphen, e.g. "1-2-3", gives three parts and is rejected; a
                    // leading hyphen leaves an empty first part that fails to parse, so negative
                    // numbers cannot get through.
                    string[] portRanges = partPortList.Split('-');

                    if (portRanges.Length != 2 || !int.TryParse(portRanges[0], out portMin))
                    {
                        return false;
                    }

                    if (!int.TryParse(portRanges[1], out portMax))
                    {
                        return false;
                    }

                    if (portMin > 65535)
                    {
                        return false;
                    }

                    if (portMax > 65535)
                    {
                        return false;
                    }

                    if (portMin > portMax)
                    {
                        return false;
                    }

                }
                else
                {
                    // A part without a hyphen cannot parse as negative, so only the upper bound
                    // needs checking; an empty part from "80,,443" fails the parse.
                    if(int.TryParse(partPortList, out portParse))
                    {
                        if(portParse > 65535)
                        {
                            return false;
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
            }


            return true;
        }

        private bool IsIpValidMultiple(string ipCommaDelimString)
        {
            //Check if value is a valid ip, return false if not
            //Supports ipv4, ipv4/subnet, ipv6 and ipv6/subnet

            int parseSubnet;

            if (string.IsNullOrEmpty(ipCommaDelimString))
            {
                return false;
            }

            foreach (string partIPlist in ipCommaDelimString.Split(','))
            {
                bool isValid = false;
                if (partIPlist.Contains('/'))
                {

                    // A non-numeric prefix leaves isValid false and rejects the whole list.
                    if (int.TryParse(partIPlist.Substring(partIPlist.LastIndexOf('/')+1), out parseSubnet))
                    {
                        
                        // A prefix of 0–32 reaches both checks below, so either address family can
                        // satisfy it.
                        if ((parseSubnet <= 32) && (parseSubnet >= 0))
                        {
                            if(IsIpv4Valid(partIPlist.Substring(0, partIPlist.LastIndexOf('/'))))
                            {
                                isValid = true;
                            }
                        }

                        if ((parseSubnet <= 128) && (parseSubnet >= 0))
                        {
                            if(IsIpv6Valid(partIPlist.Substring(0, partIPlist.LastIndexOf('/'))))
                            {
                                isValid = true;
                            }
                        }
                    }
                }
                else
                {
                    if(IsIpv4Valid(partIPlist) || IsIpv6Valid(partIPlist))
                    {
                        isValid = true;
                    }
                }

                if (!isValid)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Requires exactly four dot-separated octets, each 0–255, anchored at both ends.
        /// </summary>
        private bool IsIpv4Valid(string ip)
        {
            //check regular ipv4

            if (Regex.IsMatch(ip, @"^((25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.){3}(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)$"))
                return true;

            return false;
        }

        /// <summary>
        /// IPAddress.TryParse also accepts IPv4 text, so the family test keeps this to IPv6 only.
        /// </summary>
        private bool IsIpv6Valid(string ip)
        {
            //check regular ipv6

            if (IPAddress.TryParse(ip, out IPAddress ipAddress) && ipAddress.AddressFamily == AddressFamily.InterNetworkV6)
                return true;

            return false;
        }

        /// <summary>
        /// Builds a new FirewallRule instead of editing the one passed in, so the caller's original
        /// object is left unchanged. Disabled fields are still copied, with their checkbox state as
        /// the Enabled flag.
        /// </summary>
        private void sbOK_Click(object sender, EventArgs e)
        {
            if (!ValidateForm())
                return;

            _rule = new FirewallRule();

            _rule.Name = teDisplayName.Text;
            // Relies on the radio order, Inbound then Outbound, matching the Direction values;
            // Load casts back the same way.
            _rule.Direction = (Direction) rgDirection.SelectedIndex;
            
            // Any stores null; TCP, UDP and Custom store whatever nudProtocol holds, which the
            // combo handler set to 6 or 17 for the first two.
            if(cbeProtocol.SelectedIndex == 0)
            {
                _rule.Protocol = null;
            }
            else
            {
                _rule.Protocol = (int) nudProtocol.Value;
            }

            _rule.ProgramPath = new ValueBool<string>((rgProgram.SelectedIndex == 0) ? false : true, teProgramPath.Text);
            _rule.LocalPorts = new ValueBool<string>(ceLocalPorts.Checked, teLocalPorts.Text);
            _rule.RemotePorts = new ValueBool<string>(ceRemotePorts.Checked, teRemotePorts.Text);
            _rule.LocalAddresses = new ValueBool<string>(ceIPlocal.Checked, teIPlocal.Text);
            _rule.RemoteAddresses = new ValueBool<string>(ceIPremote.Checked, teIPremote.Text);
            // Combines the checked boxes into flags, e.g. Public and Domain give Public | Domain;
            // ValidateForm ensures at least one is set.
            _rule.Profile = (ceProfilePublic.Checked ? FirewallProfile.Public : 0) | (ceProfilePrivate.Checked ? FirewallProfile.Private : 0) | (ceProfileDomain.Checked ? FirewallProfile.Domain : 0);
            _rule.Enabled = ceEnabled.Checked;

            if (rgAllowBlock.SelectedIndex == 0)
                _rule.Allowed = true;
            else
                _rule.Allowed = false;

            // Setting DialogResult closes a dialog shown modally.
            DialogResult = DialogResult.OK;
        }


        private void sbCancel_Click(object sender, EventArgs e)
        {

            DialogResult = DialogResult.Cancel;
        }

        private void rgProgram_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (rgProgram.SelectedIndex == 0)
            {
                teProgramPath.Enabled = false;
            }
            else
            {
                teProgramPath.Enabled = true;
            }
        }

        /// <summary>
        /// Any (0) and Custom (3) clear and lock the port checkboxes, so ports are only stored as
        /// enabled for TCP or UDP. Custom is the only choice that leaves the number editable,
        /// keeping its current value.
        /// </summary>
        private void cbeProtocol_SelectedIndexChanged(object sender, EventArgs e)
        {
            if(cbeProtocol.SelectedIndex == 0 || cbeProtocol.SelectedIndex == 3)
            {
                ceLocalPorts.Checked = false;
                ceRemotePorts.Checked = false;

                ceLocalPorts.Enabled = false;
                ceRemotePorts.Enabled = false;
            }
            else
            {
                ceLocalPorts.Enabled = true;
                ceRemotePorts.Enabled = true;
            }

            if (cbeProtocol.SelectedIndex == 0)
            {
                nudProtocol.Value = 0;
            }
            else if(cbeProtocol.SelectedIndex == 1)
            {
                nudProtocol.Value = 6;
            }
            else if (cbeProtocol.SelectedIndex == 2)
            {
                nudProtocol.Value = 17;
            }


            if(cbeProtocol.SelectedIndex == 3)
            {
                nudProtocol.Enabled = true;
            }
            else
            {
                nudProtocol.Enabled = false;
            }


        }

        private void ceLocalPorts_CheckedChanged(object sender, EventArgs e)
        {
            if(ceLocalPorts.Checked)
            {
                teLocalPorts.Enabled = true;
            }
            else
            {
                teLocalPorts.Enabled = false;
            }
        }

        private void ceRemotePorts_CheckedChanged(object sender, EventArgs e)
        {
            if (ceRemotePorts.Checked)
            {
                teRemotePorts.Enabled = true;
            }
            else
            {
                teRemotePorts.Enabled = false;
            }
        }

        private void ceIPlocal_CheckedChanged(object sender, EventArgs e)
        {
            if (ceIPlocal.Checked)
            {
                teIPlocal.Enabled = true;
            }
            else
            {
                teIPlocal.Enabled = false;
            }
        }

        private void ceIPremote_CheckedChanged(object sender, EventArgs e)
        {
            if (ceIPremote.Checked)
            {
                teIPremote.Enabled = true;
            }
            else
            {
                teIPremote.Enabled = false;
            }
        }

        /// <summary>
        /// Disables every rule field at once through their shared panel; their values are still
        /// saved.
        /// </summary>
        private void ceEnabled_CheckedChanged(object sender, EventArgs e)
        {
            panel1.Enabled = ceEnabled.Checked;

        }

        /// <summary>
        /// Shared by the Public, Private and Domain boxes: All is checked only when all three are.
        /// The guard stops ceProfileAll_CheckedChanged from then copying All back onto the three.
        /// </summary>
        private void OnNetworkProfileCheckedChanged(object sender, EventArgs e)
        {
            if (!eventActive)
            {
                eventActive = true;
                ceProfileAll.Checked = ceProfilePublic.Checked && ceProfilePrivate.Checked && ceProfileDomain.Checked;
                eventActive = false;
            }
        }

        /// <summary>
        /// Copies All onto the three boxes. Without the guard, checking All while only Domain is
        /// set would, once Public is set, find Private still off, clear All again and uncheck
        /// everything.
        /// </summary>
        private void ceProfileAll_CheckedChanged(object sender, EventArgs e)
        {
            if (!eventActive)
            {
                bool value = ceProfileAll.Checked;
                eventActive = true;
                ceProfilePublic.Checked = value;
                ceProfilePrivate.Checked = value;
                ceProfileDomain.Checked = value;
                eventActive = false;
            }
        }
    }
}
