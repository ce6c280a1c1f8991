/*
 * Mirrors the computer-restriction section of a kiosk profile onto a tab of checkboxes and writes
 * the edited values back. LoadProfile copies the general flags, the set of visible Settings pages,
 * the drive-access bitmask and the Ctrl+Alt+Del screen flags from the profile into the controls,
 * and SaveProfile reverses that mapping field by field. Drives travel as a long in which bit 0
 * stands for A: and bit 25 for Z:. Two master checkboxes enable or disable their detail group
 * boxes through CheckedChanged handlers. All controls are created in InitializeComponent, which
 * the constructor runs, so the load and save methods depend on it having completed.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Profile tab whose fields are the checkbox controls themselves; no separate model is kept, so
    /// the controls' Checked state is the only copy of the edited values between LoadProfile and
    /// SaveProfile.
    /// </summary>
    internal class ComputerSettings : ThinKiosk.Configuration.Controls.ProfileTabControl
    {

        /// <summary>
        /// Product type handed to the constructor, stored before any control exists.
        /// </summary>
        private ProductType currentProduct;

        /// <summary>
        /// Container that Dispose releases only when it is non-null.
        /// </summary>
        private IContainer components;
        internal CheckEdit ceDontRestrictEmbedCAD;
        internal CheckEdit ceDontRestrictChangePass;
        internal CheckEdit ceDontRestrictUtilman;
        internal CheckEdit ceDontRestrictLockWorkstation;
        internal CheckEdit ceDontRestrictFastUserSwitch;
        internal CheckEdit ceDontRestrictShutdown;
        internal CheckEdit ceDontRestrictRestart;
        internal CheckEdit ceDontRestrictLogoff;
        internal CheckEdit ceDontRestrictRegistryTools;
        private GroupBox gbDrives;
        internal CheckEdit ceDriveG;
        internal CheckEdit ceDriveA;
        private SimpleButton sbClearAllDrives;
        internal CheckEdit ceDriveN;
        private SimpleButton sbSelectAllDrives;
        internal CheckEdit ceDriveJ;
        internal CheckEdit ceDriveW;
        internal CheckEdit ceDriveX;
        internal CheckEdit ceDriveB;
        internal CheckEdit ceDriveK;
        internal CheckEdit ceDriveO;
        internal CheckEdit ceDriveY;
        internal CheckEdit ceDriveI;
        internal CheckEdit ceDriveL;
        internal CheckEdit ceDriveV;
        internal CheckEdit ceDriveZ;
        internal CheckEdit ceDriveC;
        internal CheckEdit ceDriveM;
        internal CheckEdit ceDriveP;
        internal CheckEdit ceDriveS;
        internal CheckEdit ceDriveH;
        internal CheckEdit ceDriveF;
        internal CheckEdit ceDriveU;
        internal CheckEdit ceDriveR;
        internal CheckEdit ceDriveD;
        internal CheckEdit ceDriveE;
        internal CheckEdit ceDriveQ;
        internal CheckEdit ceDriveT;
        internal CheckEdit ceDontRestrictCommandPrompt;
        internal CheckEdit ceDontREstrictHelp;
        internal CheckEdit ceDontRestrictRUn;
        internal CheckEdit ceDontRestrictCPL;
        internal CheckEdit ceDontBreakHTTP;
        internal CheckEdit ceDontRestrictTaskMgr;
        internal CheckEdit ceDontRestrictDisks;
        private GroupControl GroupControl12;
        private GroupControl groupControl11;
        internal CheckEdit ceDontRestrictPrintScreen;
        private GroupBox gpCPLItems;
        internal CheckEdit ceCPLSystem;
        private SimpleButton sbClearAllCPL;
        private SimpleButton sbSelectAllCPL;
        internal CheckEdit ceCPLPersonalisation;
        internal CheckEdit ceCPLPhone;
        internal CheckEdit ceCPLAccounts;
        internal CheckEdit ceCPLEase;
        internal CheckEdit ceCPLApps;
        internal CheckEdit ceCPLGaming;
        internal CheckEdit ceCPLNetwork;
        internal CheckEdit ceCPLDevices;
        internal CheckEdit ceCPLTime;
        internal CheckEdit ceCPLUpdateSecurity;
        internal CheckEdit ceCPLPrivacy;
        private Label label1;

        /// <summary>
        /// The product is stored first and InitializeComponent runs next; until it has run every
        /// control field is null and LoadProfile or SaveProfile would throw NullReferenceException.
        /// </summary>
        public ComputerSettings(ProductType product)
        {
            this.currentProduct = product;
            InitializeComponent();
        }

        /// <summary>
        /// Copies each restriction from the profile into its checkbox. Setting Checked on the two
        /// master boxes can raise their CheckedChanged handlers, which enable or disable the
        /// Settings-page and drive group boxes to match.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceDontRestrictCommandPrompt.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictCommandPrompt;
            ceDontRestrictRegistryTools.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictRegistryTools;

            ceDontRestrictCPL.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictControlPanel;

            // The twelve page boxes are only refreshed when Control Panel access is restricted;
            // otherwise they keep whatever state they already had and their group is disabled
            // anyway.
            if (!tkProfile.ComputerSettings.Restrictions.DontRestrictControlPanel)
            {
                // A page box is checked exactly when the profile's CPLSettings contains that page,
                // so an empty collection leaves all twelve unchecked.
                ceCPLSystem.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.System);
                ceCPLDevices.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Devices);
                ceCPLPhone.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Phone);
                ceCPLNetwork.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Network);
                ceCPLPersonalisation.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Personalisation);
                ceCPLApps.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Apps);
                ceCPLAccounts.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Accounts);
                ceCPLTime.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.TimeAndLanguage);
                ceCPLGaming.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.GamingAccessories);
                ceCPLEase.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.EaseOfAccess);
                ceCPLPrivacy.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.Privacy);
                ceCPLUpdateSecurity.Checked = tkProfile.ComputerSettings.Restrictions.CPLSettings.Contains(ControlPanelSettingsPageVisibility.UpdateAndSecurity);
                
            }
            
            ceDontBreakHTTP.Checked = tkProfile.ComputerSettings.Restrictions.DontBreakHTTPAssociation;
            ceDontRestrictTaskMgr.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictTaskManager;
            ceDontRestrictRUn.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictRun;
            ceDontREstrictHelp.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictHelp;
            ceDontRestrictPrintScreen.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictPrintScreen;
            
            // Enabled on the ValueBool means every drive is left unrestricted, while Data holds
            // the per-drive mask used otherwise.
            ceDontRestrictDisks.Checked = tkProfile.ComputerSettings.Restrictions.DontRestrictDriveAccess.Enabled;

            // In the all-drives case every letter box is ticked, and Data is not read at all.
            if (ceDontRestrictDisks.Checked)
                CheckDrives(true);
            else
            {
                // All boxes are cleared first because the tests below only ever set true; a bit
                // absent from the mask must leave its letter unchecked rather than keep an earlier
                // state.
                CheckDrives(false);
                // Example: Data = 0xC (12) has bits 0x4 and 0x8 set, so only C: and D: end up
                // checked.
                long dontRestrictDriveAccess = tkProfile.ComputerSettings.Restrictions.DontRestrictDriveAccess.Data;
                // Each test masks one bit, doubling per letter from A: = 0x1 up to Z: = 0x2000000
                // (bit 25); any bits above bit 25 are ignored.
                if ((dontRestrictDriveAccess & 0x00001) > 0)
                    ceDriveA.Checked = true;
                if ((dontRestrictDriveAccess & 0x00002) > 0)
                    ceDriveB.Checked = true;
                if ((dontRestrictDriveAccess & 0x00004) > 0)
                    ceDriveC.Checked = true;
                if ((dontRestrictDriveAccess & 0x00008) > 0)
                    ceDriveD.Checked = true;
                if ((dontRestrictDriveAccess & 0x00010) > 0)
                    ceDriveE.Checked = true;
                if ((dontRestrictDriveAccess & 0x00020) > 0)
                    ceDriveF.Checked = true;
                if ((dontRestrictDriveAccess & 0x00040) > 0)
                    ceDriveG.Checked = true;
                if ((dontRestrictDriveAccess & 0x00080) > 0)
                    ceDriveH.Checked = true;
                if ((dontRestrictDriveAccess & 0x00100) > 0)
                    ceDriveI.Checked = true;
                if ((dontRestrictDriveAccess & 0x00200) > 0)
                    ceDriveJ.Checked = true;
                if ((dontRestrictDriveAccess & 0x00400) > 0)
                    ceDriveK.Checked = true;
                if ((dontRestrictDriveAccess & 0x00800) > 0)
                    ceDriveL.Checked = true;
                if ((dontRestrictDriveAccess & 0x01000) > 0)
                    ceDriveM.Checked = true;
                if ((dontRestrictDriveAccess & 0x02000) > 0)
                    ceDriveN.Checked = true;
                if ((dontRestrictDriveAccess & 0x04000) > 0)
                    ceDriveO.Checked = true;
                if ((dontRestrictDriveAccess & 0x08000) > 0)
                    ceDriveP.Checked = true;
                if ((dontRestrictDriveAccess & 0x10000) > 0)
                    ceDriveQ.Checked = true;
                if ((dontRestrictDriveAccess & 0x20000) > 0)
                    ceDriveR.Checked = true;
                if ((dontRestrictDriveAccess & 0x40000) > 0)
                    ceDriveS.Checked = true;
                if ((dontRestrictDriveAccess & 0x80000) > 0)
                    ceDriveT.Checked = true;
                if ((dontRestrictDriveAccess & 0x100000) > 0)
                    ceDriveU.Checked = true;
                if ((dontRestrictDriveAccess & 0x200000) > 0)
                    ceDriveV.Checked = true;
                if ((dontRestrictDriveAccess & 0x400000) > 0)
                    ceDriveW.Checked = true;
                if ((dontRestrictDriveAccess & 0x800000) > 0)
                    ceDriveX.Checked = true;
                if ((dontRestrictDriveAccess & 0x1000000) > 0)
                    ceDriveY.Checked = true;
                if ((dontRestrictDriveAccess & 0x2000000) > 0)
                    ceDriveZ.Checked = true;
            }

            // The eight Ctrl+Alt+Del screen options are copied straight across with no dependency
            // on the other settings.
            ceDontRestrictEmbedCAD.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictCAD;
            ceDontRestrictLogoff.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictLogoff;
            ceDontRestrictFastUserSwitch.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictFastUserSwitching;
            ceDontRestrictRestart.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictRestart;
            ceDontRestrictLockWorkstation.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock;
            ceDontRestrictShutdown.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictShutdown;
            ceDontRestrictUtilman.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictUtilMan;
            ceDontRestrictChangePass.Checked = tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictChangePwd;

        }

        /// <summary>
        /// Writes the checkbox states back into the same profile sections LoadProfile reads, using
        /// the same bit layout for drives so a save followed by a load reproduces the boxes.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.Restrictions.DontRestrictCommandPrompt = ceDontRestrictCommandPrompt.Checked;
            tkProfile.ComputerSettings.Restrictions.DontRestrictRegistryTools = ceDontRestrictRegistryTools.Checked;

            // The Control Panel flag is written whether or not any page boxes are checked.
            tkProfile.ComputerSettings.Restrictions.DontRestrictControlPanel = ceDontRestrictCPL.Checked;

            // Each checked page is passed to CPLSettings.Add; the page boxes are read here
            // regardless of whether ceDontRestrictCPL is checked.
            if (ceCPLSystem.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.System);
            if (ceCPLDevices.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Devices);
            if (ceCPLPhone.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Phone);
            if (ceCPLNetwork.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Network);
            if (ceCPLPersonalisation.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Personalisation);
            if (ceCPLApps.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Apps);
            if (ceCPLAccounts.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Accounts);
            if (ceCPLTime.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.TimeAndLanguage);
            if (ceCPLGaming.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.GamingAccessories);
            if (ceCPLEase.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.EaseOfAccess);
            if (ceCPLPrivacy.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.Privacy);
            if (ceCPLUpdateSecurity.Checked)
                tkProfile.ComputerSettings.Restrictions.CPLSettings.Add(ControlPanelSettingsPageVisibility.UpdateAndSecurity);

            // General restriction flags, saved one to one from their checkboxes.
            tkProfile.ComputerSettings.Restrictions.DontBreakHTTPAssociation = ceDontBreakHTTP.Checked;
            tkProfile.ComputerSettings.Restrictions.DontRestrictTaskManager = ceDontRestrictTaskMgr.Checked;
            tkProfile.ComputerSettings.Restrictions.DontRestrictRun = ceDontRestrictRUn.Checked;
            tkProfile.ComputerSettings.Restrictions.DontRestrictHelp = ceDontREstrictHelp.Checked;
            tkProfile.ComputerSettings.Restrictions.DontRestrictPrintScreen = ceDontRestrictPrintScreen.Checked;

            // When all drives are unrestricted the mask is stored as 0 alongside the true flag,
            // since LoadProfile ignores Data in that case.
            if (ceDontRestrictDisks.Checked)
                tkProfile.ComputerSettings.Restrictions.DontRestrictDriveAccess = new ValueBool<long>(true, 0);
            else
            {
                // Each letter adds a distinct power of two at most once, so the sum equals a
                // bitwise OR. Example: A: and C: checked gives 0x1 + 0x4 = 5.
                long dontRestrictDriveAccess = 0;

                if (ceDriveA.Checked)
                    dontRestrictDriveAccess += 0x00001;
                if (ceDriveB.Checked)
                    dontRestrictDriveAccess += 0x00002;
                if (ceDriveC.Checked)
                    dontRestrictDriveAccess += 0x00004;
                if (ceDriveD.Checked)
                    dontRestrictDriveAccess += 0x00008;
                if (ceDriveE.Checked)
                    dontRestrictDriveAccess += 0x00010;
                if (ceDriveF.Checked)
                    dontRestrictDriveAccess += 0x00020;
                if (ceDriveG.Checked)
                    dontRestrictDriveAccess += 0x00040;
                if (ceDriveH.Checked)
                    dontRestrictDriveAccess += 0x00080;
                if (ceDriveI.Checked)
                    dontRestrictDriveAccess += 0x00100;
                if (ceDriveJ.Checked)
                    dontRestrictDriveAccess += 0x00200;
                if (ceDriveK.Checked)
                    dontRestrictDriveAccess += 0x00400;
                if (ceDriveL.Checked)
                    dontRestrictDriveAccess += 0x00800;
                if (ceDriveM.Checked)
                    dontRestrictDriveAccess += 0x01000;
                if (ceDriveN.Checked)
                    dontRestrictDriveAccess += 0x02000;
                if (ceDriveO.Checked)
                    dontRestrictDriveAccess += 0x04000;
                if (ceDriveP.Checked)
                    dontRestrictDriveAccess += 0x08000;
                if (ceDriveQ.Checked)
                    dontRestrictDriveAccess += 0x10000;
                if (ceDriveR.Checked)
                    dontRestrictDriveAccess += 0x20000;
                if (ceDriveS.Checked)
                    dontRestrictDriveAccess += 0x40000;
                if (ceDriveT.Checked)
                    dontRestrictDriveAccess += 0x80000;
                if (ceDriveU.Checked)
                    dontRestrictDriveAccess += 0x100000;
                if (ceDriveV.Checked)
                    dontRestrictDriveAccess += 0x200000;
                if (ceDriveW.Checked)
                    dontRestrictDriveAccess += 0x400000;
                if (ceDriveX.Checked)
                    dontRestrictDriveAccess += 0x800000;
                if (ceDriveY.Checked)
                    dontRestrictDriveAccess += 0x1000000;
                if (ceDriveZ.Checked)
                    dontRestrictDriveAccess += 0x2000000;


                // The flag is false and Data carries the mask; with no letter checked the mask is
                // 0.
                tkProfile.ComputerSettings.Restrictions.DontRestrictDriveAccess = new ValueBool<long>(false, dontRestrictDriveAccess);
            }

            // The Ctrl+Alt+Del screen options are saved last, mirroring the order of LoadProfile.
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictCAD = ceDontRestrictEmbedCAD.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictLogoff = ceDontRestrictLogoff.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictFastUserSwitching = ceDontRestrictFastUserSwitch.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictRestart = ceDontRestrictRestart.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock = ceDontRestrictLockWorkstation.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictShutdown = ceDontRestrictShutdown.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictUtilMan = ceDontRestrictUtilman.Checked;
            tkProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictChangePwd = ceDontRestrictChangePass.Checked;

        }

        /// <summary>
        /// Lets the base class handle the change first, then reacts to one setting raised
        /// elsewhere: the session-password switch drives the lock-workstation box. value is unboxed
        /// to bool, so a non-bool throws InvalidCastException and a null value throws
        /// NullReferenceException; a null name also throws.
        /// </summary>
        public override void UpdateProfile(string name, object value)
        {
            base.UpdateProfile(name, value);

            if (name.Equals("ThinKiosk.SecureRemoteWorker.EnableSessionPassword"))
            {
                ceDontRestrictLockWorkstation.Checked = (bool)value;
            }
        }
         
        /// <summary>
        /// Sets all twenty-six drive boxes to one state; used by LoadProfile to reset before
        /// applying the mask and by the Select All and ClearAll drive buttons.
        /// </summary>
        private void CheckDrives(bool isChecked)
        {
            ceDriveA.Checked = isChecked;
            ceDriveB.Checked = isChecked;
            ceDriveC.Checked = isChecked;
            ceDriveD.Checked = isChecked;
            ceDriveE.Checked = isChecked;
            ceDriveF.Checked = isChecked;
            ceDriveG.Checked = isChecked;
            ceDriveH.Checked = isChecked;
            ceDriveI.Checked = isChecked;
            ceDriveJ.Checked = isChecked;
            ceDriveK.Checked = isChecked;
            ceDriveL.Checked = isChecked;
            ceDriveM.Checked = isChecked;
            ceDriveN.Checked = isChecked;
            ceDriveO.Checked = isChecked;
            ceDriveP.Checked = isChecked;
            ceDriveQ.Checked = isChecked;
            ceDriveR.Checked = isChecked;
            ceDriveS.Checked = isChecked;
            ceDriveT.Checked = isChecked;
            ceDriveU.Checked = isChecked;
            ceDriveV.Checked = isChecked;
            ceDriveW.Checked = isChecked;
            ceDriveX.Checked = isChecked;
            ceDriveY.Checked = isChecked;
            ceDriveZ.Checked = isChecked;
        }

        /// <summary>
        /// Sets all twelve Settings-page boxes to one state, called only from the page group's
        /// Select All and ClearAll buttons.
        /// </summary>
        private void CheckCPLItems(bool isChecked)
        {
            ceCPLSystem.Checked = isChecked;
            ceCPLDevices.Checked = isChecked;
            ceCPLPhone.Checked = isChecked;
            ceCPLNetwork.Checked = isChecked;
            ceCPLPersonalisation.Checked = isChecked;
            ceCPLApps.Checked = isChecked;
            ceCPLAccounts.Checked = isChecked;
            ceCPLTime.Checked = isChecked;
            ceCPLGaming.Checked = isChecked;
            ceCPLEase.Checked = isChecked;
            ceCPLPrivacy.Checked = isChecked;
            ceCPLUpdateSecurity.Checked = isChecked;

        }

        /// <summary>
        /// Wired in InitializeComponent; disabling the group box also disables every drive box and
        /// button inside it while leaving their Checked values as they are.
        /// </summary>
        private void ceDontRestrictDisks_CheckedChanged(object sender, EventArgs e)
        {
            gbDrives.Enabled = !ceDontRestrictDisks.Checked;
        }

        /// <summary>
        /// Click handler attached through SetupButton.
        /// </summary>
        private void sbSelectAllDrives_Click(object sender, EventArgs e)
        {
            CheckDrives(true);
        }

        /// <summary>
        /// Click handler attached through SetupButton.
        /// </summary>
        private void sbClearAllDrives_Click(object sender, EventArgs e)
        {
            CheckDrives(false);
        }

        /// <summary>
        /// Click handler attached through SetupButton for the Settings-page group.
        /// </summary>
        private void sbSelectAllCPL_Click(object sender, EventArgs e)
        {
            CheckCPLItems(true);
        }

        /// <summary>
        /// Click handler attached through SetupButton for the Settings-page group.
        /// </summary>
        private void sbClearAllCPL_Click(object sender, EventArgs e)
        {
            CheckCPLItems(false);
        }

        /// <summary>
        /// Disables the Settings-page group while Control Panel access is unrestricted; the page
        /// boxes keep their Checked values, which SaveProfile still reads.
        /// </summary>
        private void ceDontRestrictCPL_CheckedChanged(object sender, EventArgs e)
        {
            gpCPLItems.Enabled = !ceDontRestrictCPL.Checked;
        }

        /// <summary>
        /// Standard control disposal: the container is released only when disposing from code, then
        /// the base class disposes the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Applies position, name, caption, width and tab order to one checkbox; the height is
        /// fixed at 20 for every checkbox on this tab.
        /// </summary>
        private void SetupCheckEdit(CheckEdit checkEdit, string name, string caption, int x, int y, int width, int tabIndex)
        {
            checkEdit.Location = new Point(x, y);
            checkEdit.Name = name;
            checkEdit.Properties.Caption = caption;
            checkEdit.Size = new Size(width, 20);
            checkEdit.TabIndex = tabIndex;
        }

        /// <summary>
        /// Applies layout to a button at the fixed size 75x23 and subscribes onClick, so calling it
        /// twice on one button would run the handler twice per click.
        /// </summary>
        private void SetupButton(SimpleButton button, string name, string text, int x, int y, int tabIndex, EventHandler onClick)
        {
            button.Location = new Point(x, y);
            button.Name = name;
            button.Size = new Size(75, 23);
            button.TabIndex = tabIndex;
            button.Text = text;
            button.Click += onClick;
        }

        /// <summary>
        /// Builds the tab. The local arrays group the checkboxes only so BeginInit and EndInit can
        /// be issued in loops; every BeginInit and SuspendLayout call is matched by an EndInit or
        /// ResumeLayout near the end, so editing the control set means updating the arrays, the
        /// Controls.Add calls and the setup calls together.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupControl12 = new GroupControl();
            this.ceDontRestrictEmbedCAD = new CheckEdit();
            this.ceDontRestrictChangePass = new CheckEdit();
            this.ceDontRestrictUtilman = new CheckEdit();
            this.ceDontRestrictLockWorkstation = new CheckEdit();
            this.ceDontRestrictFastUserSwitch = new CheckEdit();
            this.ceDontRestrictShutdown = new CheckEdit();
            this.ceDontRestrictRestart = new CheckEdit();
            this.ceDontRestrictLogoff = new CheckEdit();
            this.groupControl11 = new GroupControl();
            this.gpCPLItems = new GroupBox();
            this.label1 = new Label();
            this.ceCPLUpdateSecurity = new CheckEdit();
            this.ceCPLPrivacy = new CheckEdit();
            this.ceCPLSystem = new CheckEdit();
            this.sbClearAllCPL = new SimpleButton();
            this.sbSelectAllCPL = new SimpleButton();
            this.ceCPLPersonalisation = new CheckEdit();
            this.ceCPLPhone = new CheckEdit();
            this.ceCPLAccounts = new CheckEdit();
            this.ceCPLEase = new CheckEdit();
            this.ceCPLApps = new CheckEdit();
            this.ceCPLGaming = new CheckEdit();
            this.ceCPLNetwork = new CheckEdit();
            this.ceCPLDevices = new CheckEdit();
            this.ceCPLTime = new CheckEdit();
            this.ceDontRestrictPrintScreen = new CheckEdit();
            this.ceDontRestrictRegistryTools = new CheckEdit();
            this.gbDrives = new GroupBox();
            this.ceDriveG = new CheckEdit();
            this.ceDriveA = new CheckEdit();
            this.sbClearAllDrives = new SimpleButton();
            this.ceDriveN = new CheckEdit();
            this.sbSelectAllDrives = new SimpleButton();
            this.ceDriveJ = new CheckEdit();
            this.ceDriveW = new CheckEdit();
            this.ceDriveX = new CheckEdit();
            this.ceDriveB = new CheckEdit();
            this.ceDriveK = new CheckEdit();
            this.ceDriveO = new CheckEdit();
            this.ceDriveY = new CheckEdit();
            this.ceDriveI = new CheckEdit();
            this.ceDriveL = new CheckEdit();
            this.ceDriveV = new CheckEdit();
            this.ceDriveZ = new CheckEdit();
            this.ceDriveC = new CheckEdit();
            this.ceDriveM = new CheckEdit();
            this.ceDriveP = new CheckEdit();
            this.ceDriveS = new CheckEdit();
            this.ceDriveH = new CheckEdit();
            this.ceDriveF = new CheckEdit();
            this.ceDriveU = new CheckEdit();
            this.ceDriveR = new CheckEdit();
            this.ceDriveD = new CheckEdit();
            this.ceDriveE = new CheckEdit();
            this.ceDriveQ = new CheckEdit();
            this.ceDriveT = new CheckEdit();
            this.ceDontRestrictCommandPrompt = new CheckEdit();
            this.ceDontREstrictHelp = new CheckEdit();
            this.ceDontRestrictRUn = new CheckEdit();
            this.ceDontRestrictCPL = new CheckEdit();
            this.ceDontBreakHTTP = new CheckEdit();
            this.ceDontRestrictTaskMgr = new CheckEdit();
            this.ceDontRestrictDisks = new CheckEdit();

            CheckEdit[] ctrlAltDelEdits =
            {
                this.ceDontRestrictEmbedCAD, this.ceDontRestrictChangePass, this.ceDontRestrictUtilman,
                this.ceDontRestrictLockWorkstation, this.ceDontRestrictFastUserSwitch, this.ceDontRestrictShutdown,
                this.ceDontRestrictRestart, this.ceDontRestrictLogoff
            };
            CheckEdit[] cplEdits =
            {
                this.ceCPLUpdateSecurity, this.ceCPLPrivacy, this.ceCPLSystem, this.ceCPLPersonalisation,
                this.ceCPLPhone, this.ceCPLAccounts, this.ceCPLEase, this.ceCPLApps, this.ceCPLGaming,
                this.ceCPLNetwork, this.ceCPLDevices, this.ceCPLTime
            };
            CheckEdit[] driveEdits =
            {
                this.ceDriveG, this.ceDriveA, this.ceDriveN, this.ceDriveJ, this.ceDriveW, this.ceDriveX,
                this.ceDriveB, this.ceDriveK, this.ceDriveO, this.ceDriveY, this.ceDriveI, this.ceDriveL,
                this.ceDriveV, this.ceDriveZ, this.ceDriveC, this.ceDriveM, this.ceDriveP, this.ceDriveS,
                this.ceDriveH, this.ceDriveF, this.ceDriveU, this.ceDriveR, this.ceDriveD, this.ceDriveE,
                this.ceDriveQ, this.ceDriveT
            };
            CheckEdit[] restrictionEdits =
            {
                this.ceDontRestrictCommandPrompt, this.ceDontREstrictHelp, this.ceDontRestrictRUn,
                this.ceDontRestrictCPL, this.ceDontBreakHTTP, this.ceDontRestrictTaskMgr, this.ceDontRestrictDisks
            };

            ((ISupportInitialize)(this.GroupControl12)).BeginInit();
            this.GroupControl12.SuspendLayout();
            foreach (CheckEdit checkEdit in ctrlAltDelEdits)
                ((ISupportInitialize)(checkEdit.Properties)).BeginInit();
            ((ISupportInitialize)(this.groupControl11)).BeginInit();
            this.groupControl11.SuspendLayout();
            this.gpCPLItems.SuspendLayout();
            foreach (CheckEdit checkEdit in cplEdits)
                ((ISupportInitialize)(checkEdit.Properties)).BeginInit();
            ((ISupportInitialize)(this.ceDontRestrictPrintScreen.Properties)).BeginInit();
            ((ISupportInitialize)(this.ceDontRestrictRegistryTools.Properties)).BeginInit();
            this.gbDrives.SuspendLayout();
            foreach (CheckEdit checkEdit in driveEdits)
                ((ISupportInitialize)(checkEdit.Properties)).BeginInit();
            foreach (CheckEdit checkEdit in restrictionEdits)
                ((ISupportInitialize)(checkEdit.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl12
            // 
            this.GroupControl12.Controls.Add(this.ceDontRestrictEmbedCAD);
            this.GroupControl12.Controls.Add(this.ceDontRestrictChangePass);
            this.GroupControl12.Controls.Add(this.ceDontRestrictUtilman);
            this.GroupControl12.Controls.Add(this.ceDontRestrictLockWorkstation);
            this.GroupControl12.Controls.Add(this.ceDontRestrictFastUserSwitch);
            this.GroupControl12.Controls.Add(this.ceDontRestrictShutdown);
            this.GroupControl12.Controls.Add(this.ceDontRestrictRestart);
            this.GroupControl12.Controls.Add(this.ceDontRestrictLogoff);
            this.GroupControl12.Dock = DockStyle.Top;
            this.GroupControl12.Location = new Point(0, 531);
            this.GroupControl12.Name = "GroupControl12";
            this.GroupControl12.Size = new Size(601, 171);
            this.GroupControl12.TabIndex = 1;
            this.GroupControl12.Text = "Ctrl+Alt+Del Screen:";

            SetupCheckEdit(this.ceDontRestrictEmbedCAD, "ceDontRestrictEmbedCAD", "Don't auto-restrict Ctrl+Alt+Del", 5, 34, 173, 0);
            SetupCheckEdit(this.ceDontRestrictChangePass, "ceDontRestrictChangePass", "Don't auto-restrict Change Password", 284, 59, 215, 4);
            SetupCheckEdit(this.ceDontRestrictUtilman, "ceDontRestrictUtilman", "Don't Restrict UtilMan.exe ([Windows] + [U])", 284, 34, 245, 2);
            SetupCheckEdit(this.ceDontRestrictLockWorkstation, "ceDontRestrictLockWorkstation", "Don't auto-restrict lock workstation", 5, 134, 202, 7);
            SetupCheckEdit(this.ceDontRestrictFastUserSwitch, "ceDontRestrictFastUserSwitch", "Don't auto-restrict Fast User Switching", 284, 84, 215, 6);
            SetupCheckEdit(this.ceDontRestrictShutdown, "ceDontRestrictShutdown", "Don't auto-restrict Shutdown", 5, 84, 173, 3);
            SetupCheckEdit(this.ceDontRestrictRestart, "ceDontRestrictRestart", "Don't auto-restrict Restart", 5, 59, 173, 1);
            SetupCheckEdit(this.ceDontRestrictLogoff, "ceDontRestrictLogoff", "Don't auto-restrict Log Off", 5, 109, 150, 5);
            // 
            // groupControl11
            // 
            this.groupControl11.Controls.Add(this.gpCPLItems);
            this.groupControl11.Controls.Add(this.ceDontRestrictPrintScreen);
            this.groupControl11.Controls.Add(this.ceDontRestrictRegistryTools);
            this.groupControl11.Controls.Add(this.gbDrives);
            this.groupControl11.Controls.Add(this.ceDontRestrictCommandPrompt);
            this.groupControl11.Controls.Add(this.ceDontREstrictHelp);
            this.groupControl11.Controls.Add(this.ceDontRestrictRUn);
            this.groupControl11.Controls.Add(this.ceDontRestrictCPL);
            this.groupControl11.Controls.Add(this.ceDontBreakHTTP);
            this.groupControl11.Controls.Add(this.ceDontRestrictTaskMgr);
            this.groupControl11.Controls.Add(this.ceDontRestrictDisks);
            this.groupControl11.Dock = DockStyle.Top;
            this.groupControl11.Location = new Point(0, 0);
            this.groupControl11.Name = "groupControl11";
            this.groupControl11.Size = new Size(601, 531);
            this.groupControl11.TabIndex = 0;
            this.groupControl11.Text = "Local Device Restrictions:";
            // 
            // gpCPLItems
            // 
            this.gpCPLItems.Controls.Add(this.label1);
            this.gpCPLItems.Controls.Add(this.ceCPLUpdateSecurity);
            this.gpCPLItems.Controls.Add(this.ceCPLPrivacy);
            this.gpCPLItems.Controls.Add(this.ceCPLSystem);
            this.gpCPLItems.Controls.Add(this.sbClearAllCPL);
            this.gpCPLItems.Controls.Add(this.sbSelectAllCPL);
            this.gpCPLItems.Controls.Add(this.ceCPLPersonalisation);
            this.gpCPLItems.Controls.Add(this.ceCPLPhone);
            this.gpCPLItems.Controls.Add(this.ceCPLAccounts);
            this.gpCPLItems.Controls.Add(this.ceCPLEase);
            this.gpCPLItems.Controls.Add(this.ceCPLApps);
            this.gpCPLItems.Controls.Add(this.ceCPLGaming);
            this.gpCPLItems.Controls.Add(this.ceCPLNetwork);
            this.gpCPLItems.Controls.Add(this.ceCPLDevices);
            this.gpCPLItems.Controls.Add(this.ceCPLTime);
            this.gpCPLItems.Location = new Point(5, 187);
            this.gpCPLItems.Name = "gpCPLItems";
            this.gpCPLItems.Size = new Size(584, 167);
            this.gpCPLItems.TabIndex = 10;
            this.gpCPLItems.TabStop = false;
            this.gpCPLItems.Text = "Select the Settings Items you want to show";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(426, 17);
            this.label1.Name = "label1";
            this.label1.Size = new Size(148, 13);
            this.label1.TabIndex = 31;
            this.label1.Text = "*Windows 10 and above only";

            SetupCheckEdit(this.ceCPLUpdateSecurity, "ceCPLUpdateSecurity", "Update and Security", 89, 88, 127, 30);
            SetupCheckEdit(this.ceCPLPrivacy, "ceCPLPrivacy", "Privacy", 2, 88, 60, 29);
            SetupCheckEdit(this.ceCPLSystem, "ceCPLSystem", "System", 2, 38, 74, 0);
            SetupButton(this.sbClearAllCPL, "sbClearAllCPL", "ClearAll", 142, 119, 27, this.sbClearAllCPL_Click);
            SetupButton(this.sbSelectAllCPL, "sbSelectAllCPL", "Select All", 52, 119, 26, this.sbSelectAllCPL_Click);
            SetupCheckEdit(this.ceCPLPersonalisation, "ceCPLPersonalisation", "Personalisation", 462, 38, 103, 14);
            SetupCheckEdit(this.ceCPLPhone, "ceCPLPhone", "Phone", 186, 38, 63, 2);
            SetupCheckEdit(this.ceCPLAccounts, "ceCPLAccounts", "Accounts", 89, 63, 78, 15);
            SetupCheckEdit(this.ceCPLEase, "ceCPLEase", "Ease of Access", 462, 63, 103, 18);
            SetupCheckEdit(this.ceCPLApps, "ceCPLApps", "Apps", 2, 63, 60, 5);
            SetupCheckEdit(this.ceCPLGaming, "ceCPLGaming", "Gaming", 324, 63, 69, 17);
            SetupCheckEdit(this.ceCPLNetwork, "ceCPLNetwork", "Network and Internet", 324, 38, 144, 3);
            SetupCheckEdit(this.ceCPLDevices, "ceCPLDevices", "Devices", 89, 38, 84, 4);
            SetupCheckEdit(this.ceCPLTime, "ceCPLTime", "Time and Language", 186, 63, 124, 16);

            SetupCheckEdit(this.ceDontRestrictPrintScreen, "ceDontRestrictPrintScreen", "Don't restrict Print Screen key", 284, 88, 167, 9);
            SetupCheckEdit(this.ceDontRestrictRegistryTools, "ceDontRestrictRegistryTools", "Don't auto-restrict access to registry tools", 5, 111, 249, 6);
            // 
            // gbDrives
            // 
            this.gbDrives.Controls.Add(this.ceDriveG);
            this.gbDrives.Controls.Add(this.ceDriveA);
            this.gbDrives.Controls.Add(this.sbClearAllDrives);
            this.gbDrives.Controls.Add(this.ceDriveN);
            this.gbDrives.Controls.Add(this.sbSelectAllDrives);
            this.gbDrives.Controls.Add(this.ceDriveJ);
            this.gbDrives.Controls.Add(this.ceDriveW);
            this.gbDrives.Controls.Add(this.ceDriveX);
            this.gbDrives.Controls.Add(this.ceDriveB);
            this.gbDrives.Controls.Add(this.ceDriveK);
            this.gbDrives.Controls.Add(this.ceDriveO);
            this.gbDrives.Controls.Add(this.ceDriveY);
            this.gbDrives.Controls.Add(this.ceDriveI);
            this.gbDrives.Controls.Add(this.ceDriveL);
            this.gbDrives.Controls.Add(this.ceDriveV);
            this.gbDrives.Controls.Add(this.ceDriveZ);
            this.gbDrives.Controls.Add(this.ceDriveC);
            this.gbDrives.Controls.Add(this.ceDriveM);
            this.gbDrives.Controls.Add(this.ceDriveP);
            this.gbDrives.Controls.Add(this.ceDriveS);
            this.gbDrives.Controls.Add(this.ceDriveH);
            this.gbDrives.Controls.Add(this.ceDriveF);
            this.gbDrives.Controls.Add(this.ceDriveU);
            this.gbDrives.Controls.Add(this.ceDriveR);
            this.gbDrives.Controls.Add(this.ceDriveD);
            this.gbDrives.Controls.Add(this.ceDriveE);
            this.gbDrives.Controls.Add(this.ceDriveQ);
            this.gbDrives.Controls.Add(this.ceDriveT);
            this.gbDrives.Location = new Point(7, 397);
            this.gbDrives.Name = "gbDrives";
            this.gbDrives.Size = new Size(585, 121);
            this.gbDrives.TabIndex = 8;
            this.gbDrives.TabStop = false;
            this.gbDrives.Text = "Select the drives you want to restrict access to";

            SetupCheckEdit(this.ceDriveG, "ceDriveG", "G:", 281, 30, 39, 6);
            SetupCheckEdit(this.ceDriveA, "ceDriveA", "A:", 2, 30, 39, 0);
            SetupButton(this.sbClearAllDrives, "sbClearAllDrives", "ClearAll", 142, 86, 27, this.sbClearAllDrives_Click);
            SetupCheckEdit(this.ceDriveN, "ceDriveN", "N:", 2, 55, 39, 13);
            SetupButton(this.sbSelectAllDrives, "sbSelectAllDrives", "Select All", 52, 86, 26, this.sbSelectAllDrives_Click);
            SetupCheckEdit(this.ceDriveJ, "ceDriveJ", "J:", 412, 30, 39, 9);
            SetupCheckEdit(this.ceDriveW, "ceDriveW", "W:", 412, 55, 39, 22);
            SetupCheckEdit(this.ceDriveX, "ceDriveX", "X:", 457, 55, 39, 23);
            SetupCheckEdit(this.ceDriveB, "ceDriveB", "B:", 52, 30, 39, 1);
            SetupCheckEdit(this.ceDriveK, "ceDriveK", "K:", 457, 30, 39, 10);
            SetupCheckEdit(this.ceDriveO, "ceDriveO", "O:", 52, 55, 39, 14);
            SetupCheckEdit(this.ceDriveY, "ceDriveY", "Y:", 502, 55, 39, 24);
            SetupCheckEdit(this.ceDriveI, "ceDriveI", "I:", 367, 30, 39, 8);
            SetupCheckEdit(this.ceDriveL, "ceDriveL", "L:", 502, 30, 39, 11);
            SetupCheckEdit(this.ceDriveV, "ceDriveV", "V:", 367, 55, 39, 21);
            SetupCheckEdit(this.ceDriveZ, "ceDriveZ", "Z:", 547, 55, 39, 25);
            SetupCheckEdit(this.ceDriveC, "ceDriveC", "C:", 97, 30, 39, 2);
            SetupCheckEdit(this.ceDriveM, "ceDriveM", "M:", 547, 30, 39, 12);
            SetupCheckEdit(this.ceDriveP, "ceDriveP", "P:", 97, 55, 39, 15);
            SetupCheckEdit(this.ceDriveS, "ceDriveS", "S:", 232, 55, 39, 18);
            SetupCheckEdit(this.ceDriveH, "ceDriveH", "H:", 322, 30, 39, 7);
            SetupCheckEdit(this.ceDriveF, "ceDriveF", "F:", 232, 30, 39, 5);
            SetupCheckEdit(this.ceDriveU, "ceDriveU", "U:", 322, 55, 39, 20);
            SetupCheckEdit(this.ceDriveR, "ceDriveR", "R:", 187, 55, 39, 17);
            SetupCheckEdit(this.ceDriveD, "ceDriveD", "D:", 142, 30, 39, 3);
            SetupCheckEdit(this.ceDriveE, "ceDriveE", "E:", 187, 30, 39, 4);
            SetupCheckEdit(this.ceDriveQ, "ceDriveQ", "Q:", 142, 55, 39, 16);
            SetupCheckEdit(this.ceDriveT, "ceDriveT", "T:", 281, 55, 39, 19);

            SetupCheckEdit(this.ceDontRestrictCommandPrompt, "ceDontRestrictCommandPrompt", "Don't auto-restrict access to Command Prompt", 5, 36, 249, 0);
            SetupCheckEdit(this.ceDontREstrictHelp, "ceDontREstrictHelp", "Don't restrict access to help", 284, 62, 167, 5);
            SetupCheckEdit(this.ceDontRestrictRUn, "ceDontRestrictRUn", "Don't restrict run box functionality", 5, 86, 196, 4);
            SetupCheckEdit(this.ceDontRestrictCPL, "ceDontRestrictCPL", "Don't auto-restrict Control Panel items", 5, 149, 215, 1);
            this.ceDontRestrictCPL.CheckedChanged += new EventHandler(this.ceDontRestrictCPL_CheckedChanged);
            SetupCheckEdit(this.ceDontBreakHTTP, "ceDontBreakHTTP", "Don't break HTTP association", 5, 61, 173, 2);
            SetupCheckEdit(this.ceDontRestrictTaskMgr, "ceDontRestrictTaskMgr", "Don't auto-restrict access to Task Manager", 284, 36, 232, 3);
            SetupCheckEdit(this.ceDontRestrictDisks, "ceDontRestrictDisks", "Don't auto-restrict access to local disks", 7, 360, 215, 7);
            this.ceDontRestrictDisks.CheckedChanged += new EventHandler(this.ceDontRestrictDisks_CheckedChanged);
            // 
            // ComputerSettings
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Category = "Computer Settings";
            this.Controls.Add(this.GroupControl12);
            this.Controls.Add(this.groupControl11);
            this.Name = "ComputerSettings";
            this.Size = new Size(601, 698);

            ((ISupportInitialize)(this.GroupControl12)).EndInit();
            this.GroupControl12.ResumeLayout(false);
            foreach (CheckEdit checkEdit in ctrlAltDelEdits)
                ((ISupportInitialize)(checkEdit.Properties)).EndInit();
            ((ISupportInitialize)(this.groupControl11)).EndInit();
            this.groupControl11.ResumeLayout(false);
            this.gpCPLItems.ResumeLayout(false);
            this.gpCPLItems.PerformLayout();
            foreach (CheckEdit checkEdit in cplEdits)
                ((ISupportInitialize)(checkEdit.Properties)).EndInit();
            ((ISupportInitialize)(this.ceDontRestrictPrintScreen.Properties)).EndInit();
            ((ISupportInitialize)(this.ceDontRestrictRegistryTools.Properties)).EndInit();
            this.gbDrives.ResumeLayout(false);
            foreach (CheckEdit checkEdit in driveEdits)
                ((ISupportInitialize)(checkEdit.Properties)).EndInit();
            foreach (CheckEdit checkEdit in restrictionEdits)
                ((ISupportInitialize)(checkEdit.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
