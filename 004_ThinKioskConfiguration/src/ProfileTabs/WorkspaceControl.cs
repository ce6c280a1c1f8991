/*
 * Moves a profile's workspace-control and end-of-session settings between a TKProfile and a panel
 * of DevExpress check boxes, text boxes and a radio group. LoadProfile copies the profile's values
 * into the editors, and in several cases unticks an option and records a load warning through
 * Helper when the stored value cannot be used. SaveProfile reads the editors back into the same
 * profile sections and throws an Exception with a user-facing message when a ticked option has
 * empty or non-numeric input. The CheckedChanged handlers enable each input only while its check
 * box is ticked. The radio group's item order must match the PowerAction-to-index switches in both
 * LoadProfile and SaveProfile.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Controls;
using System.Linq;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class WorkspaceControl : ProfileTabControl
    {
        /// <summary>
        /// Used in the constructor to decide whether the Lock choice is offered, and in LoadProfile
        /// to build a default profile whose retry values replace invalid ones.
        /// </summary>
        private readonly ProductType _productType;

        public WorkspaceControl(ProductType productType)
        {
            _productType = productType;
            InitializeComponent();

            // This runs after InitializeComponent because the radio items are only created there;
            // index 3 is the fourth item added, "Lock".
            if (ProductManager.IsEnabled(_productType, ProductCapabilities.ThinKiosk))
            {
                this.rgEndOfSessionAction.Properties.Items.RemoveAt(3);
            }
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            ceDontDoWorkspaceControlOnRefresh.Checked = tkProfile.Applications.WorkspaceControl.DontOnResourceRefresh;

            ceSFDontWorkspaceControl.Checked = tkProfile.Applications.WorkspaceControl.DontDisplayActiveSessionReconnect;
            ceSFDontAutoLaunchSession.Checked = tkProfile.Applications.WorkspaceControl.DontAutoReconnectSingleActiveSession;
            ceSFDontAutoLaunchResource.Checked = tkProfile.Applications.WorkspaceControl.DontAutoLaunchSingleResource;

            ceAutoLaunchPriority.Checked = tkProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Enabled;
            // Joins the list with a trailing separator, for example ["A","B"] becomes "A;B;".
            // SaveProfile splits on ';' with RemoveEmptyEntries, so the trailing semicolon does
            // not produce an empty entry on the way back.
            string temp = "";
            foreach (string item in tkProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Data)
            {
                temp += item + ";";
            }

            teAutoLaunchPriority.Text = temp;

            // An enabled option with an empty list is shown unticked with an empty text box, so
            // saving without changes leaves the stored entry as it was.
            if (tkProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Enabled)
            {
                if (tkProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Data.Count == 0)
                {
                    Helper.AddLoadWarning("Auto launch by resource name has been disabled as no resources were supplied");

                    ceAutoLaunchPriority.Checked = false;
                }
            }

            // A negative stored delay is handed on as an empty string rather than its number, for
            // example -1 becomes "". Values of zero or more are shown as they are.
            string tempDelay = tkProfile.Applications.WorkspaceControl.AutoLaunchDelay.Data.ToString();
            if (tkProfile.Applications.WorkspaceControl.AutoLaunchDelay.Data < 0)
            {
                tempDelay = "";
            }

            Helper.LoadCheckEditValuePair(ceAutoLaunchDelay, teAutoLaunchDelay,
                new ValueBool<string>(tkProfile.Applications.WorkspaceControl.AutoLaunchDelay.Enabled, tempDelay), "",
                "The auto launch delay value was invalid and has been disabled");


            // The Point packs two numbers: X is the retry count and Y is the delay between retries
            // in seconds, matching how SaveProfile builds it.
            ceLaunchRetry.Checked = tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Enabled;
            teLaunchRetryCount.Text = tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.X.ToString();
            teLaunchRetryDelay.Text = tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.Y.ToString();

            // Negative retry values are only corrected when the option is enabled. In that case
            // the box is unticked and the text boxes show the default profile's values. A disabled
            // option with negative values displays them unchanged.
            if (tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Enabled)
            {
                if (tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.X < 0 ||
                    tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.Y < 0)
                {
                    Helper.AddLoadWarning("Autolaunch delay settings are not valid have been disabled");

                    TKProfile defaultProfile = TKProfile.CreateDefaultProfile(_productType);

                    ceLaunchRetry.Checked = false;
                    teLaunchRetryCount.Text = defaultProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.X.ToString();
                    teLaunchRetryDelay.Text = defaultProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.Y.ToString();

                }
            }

            ceEndOfSessionAction.Checked = tkProfile.Applications.WorkspaceControl.EndOfSessionAction.Enabled;

            // The indexes 0 to 3 follow the order in which InitializeComponent adds Log Off,
            // Restart, Shutdown and Lock to rgEndOfSessionAction.
            switch (tkProfile.Applications.WorkspaceControl.EndOfSessionAction.Data)
            {
                case PowerAction.LogOff:
                    rgEndOfSessionAction.SelectedIndex = 0;
                    break;
                case PowerAction.Restart:
                    rgEndOfSessionAction.SelectedIndex = 1;
                    break;
                case PowerAction.Shutdown:
                    rgEndOfSessionAction.SelectedIndex = 2;
                    break;
                case PowerAction.Lock:
                    rgEndOfSessionAction.SelectedIndex = 3;
                    break;
                // Reached for any value other than the four listed actions, such as
                // PowerAction.NoAction. The box is always unticked and index 0 is selected, but
                // the warning appears only when the option was enabled.
                default:
                    if (tkProfile.Applications.WorkspaceControl.EndOfSessionAction.Enabled)
                    {
                        Helper
                            .AddLoadWarning(
                                "The selected End of Session Action was invalid so we have disabled it");
                    }
                    ceEndOfSessionAction.Checked = false;

                    rgEndOfSessionAction.SelectedIndex = 0;
                    break;
            }

            // Starts as null rather than "", so an empty process list leaves null in the text box.
            // A non-empty list is joined as "a;b;".
            string processes = null;
            foreach (string process in tkProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Data)
            {
                processes += process + ";";
            }

            teEndOfSessionProcesses.Text = processes;
            ceEndOfSessionProcesses.Checked = tkProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Enabled;

            if (tkProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Enabled)
            {
                if (
                    tkProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Data.Count == 0)
                {
                    Helper.AddLoadWarning("End Of Session End Process list was empty name and has been disabled");

                    ceEndOfSessionProcesses.Checked = false;
                }
            }

        }

        /// <summary>
        /// Each ticked option is written as a fresh ValueBool with Enabled true. When a box is
        /// unticked, that profile entry is not written, so it keeps whatever the passed profile
        /// already held. A thrown exception stops the method, and fields written before it stay
        /// changed in the profile.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.Applications.WorkspaceControl.DontOnResourceRefresh = ceDontDoWorkspaceControlOnRefresh.Checked;

            tkProfile.Applications.WorkspaceControl.DontDisplayActiveSessionReconnect =
                ceSFDontWorkspaceControl.Checked;
            tkProfile.Applications.WorkspaceControl.DontAutoReconnectSingleActiveSession =
                ceSFDontAutoLaunchSession.Checked;
            tkProfile.Applications.WorkspaceControl.DontAutoLaunchSingleResource =
                ceSFDontAutoLaunchResource.Checked;

            if (ceAutoLaunchPriority.Checked)
            {
                if (!string.IsNullOrEmpty(teAutoLaunchPriority.Text))
                {
                    // Splitting "A;B;" gives ["A","B"]. Entry order is kept, which the tooltip
                    // describes as launch priority, first entry highest.
                    tkProfile.Applications.WorkspaceControl.AutoLaunchResourceName =
                        new ValueBool<List<string>>(true,
                            teAutoLaunchPriority.Text.Split(new[] {';'}, StringSplitOptions.RemoveEmptyEntries)
                                .ToList());
                }
                else
                {
                    throw new Exception("Auto launch by resource name is enabled but no resources have been configured");
                }
            }

            if (ceAutoLaunchDelay.Checked)
            {
                if (string.IsNullOrEmpty(teAutoLaunchDelay.Text))
                {
                    throw new Exception("You must specify a valid auto launch delay value");
                }

                // Convert.ToInt32 throws on non-numeric or out-of-range text, and the catch turns
                // any such failure into one message. A negative number such as "-5" parses and is
                // saved as -5.
                try
                {
                    int delay = Convert.ToInt32(teAutoLaunchDelay.Text);

                    tkProfile.Applications.WorkspaceControl.AutoLaunchDelay =
                        new ValueBool<int>(true, delay);
                }
                catch
                {
                    throw new Exception("You must specify a valid auto launch delay value");
                }

            }

            // Both boxes must hold text before either is parsed. A failure in either conversion
            // gives the same message, so the user is not told which one was wrong.
            if (ceLaunchRetry.Checked)
            {
                if (string.IsNullOrEmpty(teLaunchRetryCount.Text) || string.IsNullOrEmpty(teLaunchRetryDelay.Text))
                {
                    throw new Exception("You must specify valid count and delay values for auto launch retry");
                }

                try
                {
                    int counter = Convert.ToInt32(teLaunchRetryCount.Text);
                    int delay = Convert.ToInt32(teLaunchRetryDelay.Text);

                    tkProfile.Applications.WorkspaceControl.RetryOnLaunchFailure =
                        new ValueBool<Point>(true, new Point { X = counter, Y = delay});

                }
                catch
                {
                    throw new Exception("You must specify valid count and delay values for auto launch retry");
                }

            }

            if (ceEndOfSessionAction.Checked)
            {
                // NoAction is never saved, because any index outside 0 to 3 reaches the default
                // case and throws. This includes -1 when no item is selected.
                PowerAction action = PowerAction.NoAction;
                switch (rgEndOfSessionAction.SelectedIndex)
                {
                    case 0:
                        action = PowerAction.LogOff;
                        break;
                    case 1:
                        action = PowerAction.Restart;
                        break;
                    case 2:
                        action = PowerAction.Shutdown;
                        break;
                    case 3:
                        action = PowerAction.Lock;
                        break;
                    default:
                        throw new Exception("You must specify a action to perform for End Of Session options");
                }

                tkProfile.Applications.WorkspaceControl.EndOfSessionAction =
                    new ValueBool<PowerAction>(true, action);

            }

            // The list is split the same way as the auto launch names, so "app1;app2;" is stored
            // as ["app1","app2"].
            if (ceEndOfSessionProcesses.Checked)
            {
                if (!string.IsNullOrEmpty(teEndOfSessionProcesses.Text))
                {
                    tkProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses =
                        new ValueBool<List<string>>(true,
                            teEndOfSessionProcesses.Text.Split(new[] {';'}, StringSplitOptions.RemoveEmptyEntries)
                                .ToList());
                }
                else
                {
                    throw new Exception("The list of processes to end when all resources have ended is empty");
                }

            }

        }

        /// <summary>
        /// Runs whenever the box's Checked value changes, including when LoadProfile sets it. This
        /// keeps the text box, which starts disabled in InitializeComponent, in step with the box.
        /// </summary>
        private void ceAutoLaunchPriority_CheckedChanged(object sender, EventArgs e)
        {
            teAutoLaunchPriority.Enabled = ceAutoLaunchPriority.Checked;
        }

        private void ceAutoLaunchDelay_CheckedChanged(object sender, EventArgs e)
        {
            teAutoLaunchDelay.Enabled = ceAutoLaunchDelay.Checked;
        }

        /// <summary>
        /// Both retry inputs share one check box, so they are enabled and disabled together.
        /// </summary>
        private void ceLaunchRetry_CheckedChanged(object sender, EventArgs e)
        {
            teLaunchRetryCount.Enabled = ceLaunchRetry.Checked;
            teLaunchRetryDelay.Enabled = ceLaunchRetry.Checked;
        }

        private void ceEndOfSessionProcesses_CheckedChanged(object sender, EventArgs e)
        {
            teEndOfSessionProcesses.Enabled = ceEndOfSessionProcesses.Checked;
        }

        /// <summary>
        /// Toggles the whole radio group rather than individual items, so the selected index is
        /// kept while the group is disabled.
        /// </summary>
        private void ceEndOfSessionAction_CheckedChanged(object sender, EventArgs e)
        {
            rgEndOfSessionAction.Enabled = ceEndOfSessionAction.Checked;
        }

        /// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
        {
            // Disposes the designer-created container only on an explicit Dispose call, not during
            // finalization, before the base control releases its own resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupControl30 = new DevExpress.XtraEditors.GroupControl();
            this.ceEndOfSessionAction = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl39 = new DevExpress.XtraEditors.LabelControl();
            this.teEndOfSessionProcesses = new DevExpress.XtraEditors.TextEdit();
            this.ceEndOfSessionProcesses = new DevExpress.XtraEditors.CheckEdit();
            this.rgEndOfSessionAction = new DevExpress.XtraEditors.RadioGroup();
            this.GroupControl46 = new DevExpress.XtraEditors.GroupControl();
            this.ceDontDoWorkspaceControlOnRefresh = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl34 = new DevExpress.XtraEditors.LabelControl();
            this.teLaunchRetryDelay = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl33 = new DevExpress.XtraEditors.LabelControl();
            this.teLaunchRetryCount = new DevExpress.XtraEditors.TextEdit();
            this.ceLaunchRetry = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl57 = new DevExpress.XtraEditors.LabelControl();
            this.ceSFDontAutoLaunchSession = new DevExpress.XtraEditors.CheckEdit();
            this.teAutoLaunchDelay = new DevExpress.XtraEditors.TextEdit();
            this.ceSFDontWorkspaceControl = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoLaunchDelay = new DevExpress.XtraEditors.CheckEdit();
            this.ceSFDontAutoLaunchResource = new DevExpress.XtraEditors.CheckEdit();
            this.teAutoLaunchPriority = new DevExpress.XtraEditors.TextEdit();
            this.ceAutoLaunchPriority = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl30)).BeginInit();
            this.GroupControl30.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEndOfSessionAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teEndOfSessionProcesses.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEndOfSessionProcesses.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgEndOfSessionAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl46)).BeginInit();
            this.GroupControl46.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontDoWorkspaceControlOnRefresh.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLaunchRetryDelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLaunchRetryCount.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLaunchRetry.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLaunchSession.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoLaunchDelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontWorkspaceControl.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunchDelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLaunchResource.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoLaunchPriority.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunchPriority.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl30
            // 
            this.GroupControl30.Controls.Add(this.ceEndOfSessionAction);
            this.GroupControl30.Controls.Add(this.LabelControl39);
            this.GroupControl30.Controls.Add(this.teEndOfSessionProcesses);
            this.GroupControl30.Controls.Add(this.ceEndOfSessionProcesses);
            this.GroupControl30.Controls.Add(this.rgEndOfSessionAction);
            this.GroupControl30.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl30.Location = new System.Drawing.Point(0, 193);
            this.GroupControl30.Name = "GroupControl30";
            this.GroupControl30.Size = new System.Drawing.Size(688, 126);
            this.GroupControl30.TabIndex = 1;
            this.GroupControl30.Text = "End Of Session Options:";
            // 
            // ceEndOfSessionAction
            // 
            this.ceEndOfSessionAction.Location = new System.Drawing.Point(10, 30);
            this.ceEndOfSessionAction.Name = "ceEndOfSessionAction";
            this.ceEndOfSessionAction.Properties.Caption = "When the users desktop session ends:";
            this.ceEndOfSessionAction.Size = new System.Drawing.Size(210, 19);
            this.ceEndOfSessionAction.TabIndex = 0;
            this.ceEndOfSessionAction.CheckedChanged += new System.EventHandler(this.ceEndOfSessionAction_CheckedChanged);
            // 
            // LabelControl39
            // 
            this.LabelControl39.Location = new System.Drawing.Point(115, 98);
            this.LabelControl39.Name = "LabelControl39";
            this.LabelControl39.Size = new System.Drawing.Size(471, 13);
            this.LabelControl39.TabIndex = 4;
            this.LabelControl39.Text = "(A semi-colon delimited list of processes to terminate before performing the End Of Session action)";
            // 
            // teEndOfSessionProcesses
            // 
            this.teEndOfSessionProcesses.Enabled = false;
            this.teEndOfSessionProcesses.Location = new System.Drawing.Point(176, 59);
            this.teEndOfSessionProcesses.Name = "teEndOfSessionProcesses";
            this.teEndOfSessionProcesses.Size = new System.Drawing.Size(396, 20);
            this.teEndOfSessionProcesses.TabIndex = 3;
            this.teEndOfSessionProcesses.ToolTip = "Seperate entries with \";\".";
            // 
            // ceEndOfSessionProcesses
            // 
            this.ceEndOfSessionProcesses.Location = new System.Drawing.Point(10, 64);
            this.ceEndOfSessionProcesses.Name = "ceEndOfSessionProcesses";
            this.ceEndOfSessionProcesses.Properties.Caption = "End the following processes:";
            this.ceEndOfSessionProcesses.Size = new System.Drawing.Size(165, 19);
            this.ceEndOfSessionProcesses.TabIndex = 2;
            this.ceEndOfSessionProcesses.CheckedChanged += new System.EventHandler(this.ceEndOfSessionProcesses_CheckedChanged);
            // 
            // rgEndOfSessionAction
            // 
            this.rgEndOfSessionAction.Enabled = false;
            this.rgEndOfSessionAction.Location = new System.Drawing.Point(220, 24);
            this.rgEndOfSessionAction.Name = "rgEndOfSessionAction";
            this.rgEndOfSessionAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgEndOfSessionAction.Properties.Appearance.Options.UseBackColor = true;
            this.rgEndOfSessionAction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgEndOfSessionAction.Properties.Columns = 5;
            this.rgEndOfSessionAction.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Log Off"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Restart"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Shutdown"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Lock")});
            this.rgEndOfSessionAction.Size = new System.Drawing.Size(400, 29);
            this.rgEndOfSessionAction.TabIndex = 1;
            // 
            // GroupControl46
            // 
            this.GroupControl46.Controls.Add(this.ceDontDoWorkspaceControlOnRefresh);
            this.GroupControl46.Controls.Add(this.LabelControl34);
            this.GroupControl46.Controls.Add(this.teLaunchRetryDelay);
            this.GroupControl46.Controls.Add(this.LabelControl33);
            this.GroupControl46.Controls.Add(this.teLaunchRetryCount);
            this.GroupControl46.Controls.Add(this.ceLaunchRetry);
            this.GroupControl46.Controls.Add(this.LabelControl57);
            this.GroupControl46.Controls.Add(this.ceSFDontAutoLaunchSession);
            this.GroupControl46.Controls.Add(this.teAutoLaunchDelay);
            this.GroupControl46.Controls.Add(this.ceSFDontWorkspaceControl);
            this.GroupControl46.Controls.Add(this.ceAutoLaunchDelay);
            this.GroupControl46.Controls.Add(this.ceSFDontAutoLaunchResource);
            this.GroupControl46.Controls.Add(this.teAutoLaunchPriority);
            this.GroupControl46.Controls.Add(this.ceAutoLaunchPriority);
            this.GroupControl46.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl46.Location = new System.Drawing.Point(0, 0);
            this.GroupControl46.Name = "GroupControl46";
            this.GroupControl46.Size = new System.Drawing.Size(688, 193);
            this.GroupControl46.TabIndex = 0;
            this.GroupControl46.Text = "Workspace Control:";
            // 
            // ceDontDoWorkspaceControlOnRefresh
            // 
            this.ceDontDoWorkspaceControlOnRefresh.Location = new System.Drawing.Point(5, 29);
            this.ceDontDoWorkspaceControlOnRefresh.Name = "ceDontDoWorkspaceControlOnRefresh";
            this.ceDontDoWorkspaceControlOnRefresh.Properties.Caption = "Don\'t perform Workspace Control on resource refresh";
            this.ceDontDoWorkspaceControlOnRefresh.Size = new System.Drawing.Size(286, 19);
            this.ceDontDoWorkspaceControlOnRefresh.TabIndex = 0;
            // 
            // LabelControl34
            // 
            this.LabelControl34.Location = new System.Drawing.Point(539, 158);
            this.LabelControl34.Name = "LabelControl34";
            this.LabelControl34.Size = new System.Drawing.Size(47, 13);
            this.LabelControl34.TabIndex = 13;
            this.LabelControl34.Text = "(seconds)";
            // 
            // teLaunchRetryDelay
            // 
            this.teLaunchRetryDelay.Enabled = false;
            this.teLaunchRetryDelay.Location = new System.Drawing.Point(502, 154);
            this.teLaunchRetryDelay.Name = "teLaunchRetryDelay";
            this.teLaunchRetryDelay.Size = new System.Drawing.Size(31, 20);
            this.teLaunchRetryDelay.TabIndex = 12;
            // 
            // LabelControl33
            // 
            this.LabelControl33.Location = new System.Drawing.Point(427, 158);
            this.LabelControl33.Name = "LabelControl33";
            this.LabelControl33.Size = new System.Drawing.Size(60, 13);
            this.LabelControl33.TabIndex = 11;
            this.LabelControl33.Text = "times, every";
            // 
            // teLaunchRetryCount
            // 
            this.teLaunchRetryCount.Enabled = false;
            this.teLaunchRetryCount.Location = new System.Drawing.Point(373, 154);
            this.teLaunchRetryCount.Name = "teLaunchRetryCount";
            this.teLaunchRetryCount.Size = new System.Drawing.Size(31, 20);
            this.teLaunchRetryCount.TabIndex = 10;
            // 
            // ceLaunchRetry
            // 
            this.ceLaunchRetry.Location = new System.Drawing.Point(220, 154);
            this.ceLaunchRetry.Name = "ceLaunchRetry";
            this.ceLaunchRetry.Properties.Caption = "Retry on launch failure:";
            this.ceLaunchRetry.Size = new System.Drawing.Size(147, 19);
            this.ceLaunchRetry.TabIndex = 9;
            this.ceLaunchRetry.CheckedChanged += new System.EventHandler(this.ceLaunchRetry_CheckedChanged);
            // 
            // LabelControl57
            // 
            this.LabelControl57.Location = new System.Drawing.Point(161, 157);
            this.LabelControl57.Name = "LabelControl57";
            this.LabelControl57.Size = new System.Drawing.Size(47, 13);
            this.LabelControl57.TabIndex = 8;
            this.LabelControl57.Text = "(seconds)";
            // 
            // ceSFDontAutoLaunchSession
            // 
            this.ceSFDontAutoLaunchSession.Location = new System.Drawing.Point(5, 129);
            this.ceSFDontAutoLaunchSession.Name = "ceSFDontAutoLaunchSession";
            this.ceSFDontAutoLaunchSession.Properties.Caption = "Don\'t auto reconnect if only one desktop connection is active";
            this.ceSFDontAutoLaunchSession.Size = new System.Drawing.Size(321, 19);
            this.ceSFDontAutoLaunchSession.TabIndex = 5;
            // 
            // teAutoLaunchDelay
            // 
            this.teAutoLaunchDelay.Enabled = false;
            this.teAutoLaunchDelay.Location = new System.Drawing.Point(124, 154);
            this.teAutoLaunchDelay.Name = "teAutoLaunchDelay";
            this.teAutoLaunchDelay.Size = new System.Drawing.Size(31, 20);
            this.teAutoLaunchDelay.TabIndex = 7;
            // 
            // ceSFDontWorkspaceControl
            // 
            this.ceSFDontWorkspaceControl.Location = new System.Drawing.Point(5, 54);
            this.ceSFDontWorkspaceControl.Name = "ceSFDontWorkspaceControl";
            this.ceSFDontWorkspaceControl.Properties.Caption = "Don\'t display active sessions for reconnect";
            this.ceSFDontWorkspaceControl.Size = new System.Drawing.Size(240, 19);
            this.ceSFDontWorkspaceControl.TabIndex = 1;
            // 
            // ceAutoLaunchDelay
            // 
            this.ceAutoLaunchDelay.Location = new System.Drawing.Point(5, 155);
            this.ceAutoLaunchDelay.Name = "ceAutoLaunchDelay";
            this.ceAutoLaunchDelay.Properties.Caption = "Auto launch delay:";
            this.ceAutoLaunchDelay.Size = new System.Drawing.Size(119, 19);
            this.ceAutoLaunchDelay.TabIndex = 6;
            this.ceAutoLaunchDelay.CheckedChanged += new System.EventHandler(this.ceAutoLaunchDelay_CheckedChanged);
            // 
            // ceSFDontAutoLaunchResource
            // 
            this.ceSFDontAutoLaunchResource.Location = new System.Drawing.Point(5, 79);
            this.ceSFDontAutoLaunchResource.Name = "ceSFDontAutoLaunchResource";
            this.ceSFDontAutoLaunchResource.Properties.Caption = "Don\'t auto launch desktop if only one is available";
            this.ceSFDontAutoLaunchResource.Size = new System.Drawing.Size(260, 19);
            this.ceSFDontAutoLaunchResource.TabIndex = 2;
            // 
            // teAutoLaunchPriority
            // 
            this.teAutoLaunchPriority.Enabled = false;
            this.teAutoLaunchPriority.Location = new System.Drawing.Point(220, 102);
            this.teAutoLaunchPriority.Name = "teAutoLaunchPriority";
            this.teAutoLaunchPriority.Size = new System.Drawing.Size(352, 20);
            this.teAutoLaunchPriority.TabIndex = 4;
            this.teAutoLaunchPriority.ToolTip = "Seperate entries with \";\". First entry gets highest priority, last entry gets las" +
    "t.";
            // 
            // ceAutoLaunchPriority
            // 
            this.ceAutoLaunchPriority.Location = new System.Drawing.Point(5, 104);
            this.ceAutoLaunchPriority.Name = "ceAutoLaunchPriority";
            this.ceAutoLaunchPriority.Properties.Caption = "Enable auto launch by resource name:";
            this.ceAutoLaunchPriority.Size = new System.Drawing.Size(219, 19);
            this.ceAutoLaunchPriority.TabIndex = 3;
            this.ceAutoLaunchPriority.CheckedChanged += new System.EventHandler(this.ceAutoLaunchPriority_CheckedChanged);
            // 
            // WorkspaceControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Workspace Control";
            this.Controls.Add(this.GroupControl30);
            this.Controls.Add(this.GroupControl46);
            this.Name = "WorkspaceControl";
            this.Size = new System.Drawing.Size(688, 652);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl30)).EndInit();
            this.GroupControl30.ResumeLayout(false);
            this.GroupControl30.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEndOfSessionAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teEndOfSessionProcesses.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEndOfSessionProcesses.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgEndOfSessionAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl46)).EndInit();
            this.GroupControl46.ResumeLayout(false);
            this.GroupControl46.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontDoWorkspaceControlOnRefresh.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLaunchRetryDelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teLaunchRetryCount.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLaunchRetry.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLaunchSession.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoLaunchDelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontWorkspaceControl.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunchDelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLaunchResource.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoLaunchPriority.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunchPriority.Properties)).EndInit();
            this.ResumeLayout(false);

        }
        /// <summary>
        /// Holds the end-of-session controls. With Dock Top and added first to this control's
        /// Controls, it sits below GroupControl46.
        /// </summary>
        internal DevExpress.XtraEditors.GroupControl GroupControl30;
        internal DevExpress.XtraEditors.CheckEdit ceEndOfSessionAction;
        internal DevExpress.XtraEditors.LabelControl LabelControl39;
        internal DevExpress.XtraEditors.TextEdit teEndOfSessionProcesses;
        internal DevExpress.XtraEditors.CheckEdit ceEndOfSessionProcesses;
        /// <summary>
        /// Its items come in the order Log Off, Restart, Shutdown and Lock. The constructor may
        /// remove Lock, leaving three items.
        /// </summary>
        internal DevExpress.XtraEditors.RadioGroup rgEndOfSessionAction;
        internal DevExpress.XtraEditors.GroupControl GroupControl46;
        internal DevExpress.XtraEditors.CheckEdit ceDontDoWorkspaceControlOnRefresh;
        internal DevExpress.XtraEditors.LabelControl LabelControl34;
        internal DevExpress.XtraEditors.TextEdit teLaunchRetryDelay;
        internal DevExpress.XtraEditors.LabelControl LabelControl33;
        /// <summary>
        /// Its text becomes the X of the RetryOnLaunchFailure Point when saving.
        /// </summary>
        internal DevExpress.XtraEditors.TextEdit teLaunchRetryCount;
        internal DevExpress.XtraEditors.CheckEdit ceLaunchRetry;
        internal DevExpress.XtraEditors.LabelControl LabelControl57;
        internal DevExpress.XtraEditors.CheckEdit ceSFDontAutoLaunchSession;
        internal DevExpress.XtraEditors.TextEdit teAutoLaunchDelay;
        internal DevExpress.XtraEditors.CheckEdit ceSFDontWorkspaceControl;
        internal DevExpress.XtraEditors.CheckEdit ceAutoLaunchDelay;
        internal DevExpress.XtraEditors.CheckEdit ceSFDontAutoLaunchResource;
        /// <summary>
        /// Holds the semicolon-separated resource names that SaveProfile splits into
        /// AutoLaunchResourceName.
        /// </summary>
        internal DevExpress.XtraEditors.TextEdit teAutoLaunchPriority;
        internal DevExpress.XtraEditors.CheckEdit ceAutoLaunchPriority;
        #endregion
    }
}
