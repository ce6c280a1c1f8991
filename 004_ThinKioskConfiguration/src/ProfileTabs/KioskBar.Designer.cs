namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class KioskBar
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.gcGeneral = new DevExpress.XtraEditors.GroupControl();
            this.labelHoverSpeedValue = new DevExpress.XtraEditors.LabelControl();
            this.tbHoverSpeed = new DevExpress.XtraEditors.TrackBarControl();
            this.labelHoverSpeed = new DevExpress.XtraEditors.LabelControl();
            this.ceDiagnosticLogging = new DevExpress.XtraEditors.CheckEdit();
            this.cePreviewOnHover = new DevExpress.XtraEditors.CheckEdit();
            this.cePrioritiseWhenHidden = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoExpand = new DevExpress.XtraEditors.CheckEdit();
            this.ceExpandOnHover = new DevExpress.XtraEditors.CheckEdit();
            this.ceExpandOnClick = new DevExpress.XtraEditors.CheckEdit();
            this.lcStackSize = new DevExpress.XtraEditors.LabelControl();
            this.nupStackSize = new System.Windows.Forms.NumericUpDown();
            this.ceStackButtons = new DevExpress.XtraEditors.CheckEdit();
            this.ceGroupButtons = new DevExpress.XtraEditors.CheckEdit();
            this.ceBlockCalendar = new DevExpress.XtraEditors.CheckEdit();
            this.cbeKioskBarDate = new DevExpress.XtraEditors.ComboBoxEdit();
            this.ceKioskBarDate = new DevExpress.XtraEditors.CheckEdit();
            this.cbeKioskBarTime = new DevExpress.XtraEditors.ComboBoxEdit();
            this.ceKioskBarTime = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseBackgroundAppearance = new DevExpress.XtraEditors.CheckEdit();
            this.ceAlwaysOnTop = new DevExpress.XtraEditors.CheckEdit();
            this.ceKioskBarAllDisplays = new DevExpress.XtraEditors.CheckEdit();
            this.labelSeconds = new DevExpress.XtraEditors.LabelControl();
            this.nupDelayStartupSeconds = new System.Windows.Forms.NumericUpDown();
            this.labelDelay = new DevExpress.XtraEditors.LabelControl();
            this.ceShowKioskBar = new DevExpress.XtraEditors.CheckEdit();
            this.rgKioskBarSysTrayAllowPrevent = new DevExpress.XtraEditors.RadioGroup();
            this.sbKioskBarSysTrayAppRemove = new DevExpress.XtraEditors.SimpleButton();
            this.tlKioskBarSysTrayApps = new DevExpress.XtraTreeList.TreeList();
            this.tlColumnTitle = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.sbKioskBarSysTrayAppAdd = new DevExpress.XtraEditors.SimpleButton();
            this.teKioskBarSysTrayApp = new DevExpress.XtraEditors.TextEdit();
            this.ceKioskBarLimitTrayApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceKioskBarBlockBalloonTips = new DevExpress.XtraEditors.CheckEdit();
            this.ceKioskBarUserInteraction = new DevExpress.XtraEditors.CheckEdit();
            this.ceKioskBarShowTray = new DevExpress.XtraEditors.CheckEdit();
            this.gcWindowControl = new DevExpress.XtraEditors.GroupControl();
            this.sbControlExclusionsRemove = new DevExpress.XtraEditors.SimpleButton();
            this.tlControlExclusions = new DevExpress.XtraTreeList.TreeList();
            this.tlControlExclusionsColumn = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.sbControlExclusionsAdd = new DevExpress.XtraEditors.SimpleButton();
            this.teControlExclusions = new DevExpress.XtraEditors.TextEdit();
            this.ceControlExclusions = new DevExpress.XtraEditors.CheckEdit();
            this.ceWindowControl = new DevExpress.XtraEditors.CheckEdit();
            this.gcTaskButtonExclusions = new DevExpress.XtraEditors.GroupControl();
            this.sbTaskButtonExclusionsRemove = new DevExpress.XtraEditors.SimpleButton();
            this.tlTaskButtonExclusions = new DevExpress.XtraTreeList.TreeList();
            this.tlTaskButtonExclusionsColumn = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.sbTaskButtonExclusionsAdd = new DevExpress.XtraEditors.SimpleButton();
            this.teTaskButtonExclusions = new DevExpress.XtraEditors.TextEdit();
            this.ceTaskButtonExclusions = new DevExpress.XtraEditors.CheckEdit();
            this.gcNotificationsArea = new DevExpress.XtraEditors.GroupControl();
            this.ceShowKeyboardLayout = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).BeginInit();
            this.gcGeneral.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tbHoverSpeed)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbHoverSpeed.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDiagnosticLogging.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreviewOnHover.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrioritiseWhenHidden.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoExpand.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExpandOnHover.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExpandOnClick.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nupStackSize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStackButtons.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceGroupButtons.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockCalendar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeKioskBarDate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarDate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeKioskBarTime.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarTime.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseBackgroundAppearance.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysOnTop.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarAllDisplays.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nupDelayStartupSeconds)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowKioskBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgKioskBarSysTrayAllowPrevent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlKioskBarSysTrayApps)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teKioskBarSysTrayApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarLimitTrayApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarBlockBalloonTips.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarUserInteraction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarShowTray.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWindowControl)).BeginInit();
            this.gcWindowControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlControlExclusions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teControlExclusions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceControlExclusions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWindowControl.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcTaskButtonExclusions)).BeginInit();
            this.gcTaskButtonExclusions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlTaskButtonExclusions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTaskButtonExclusions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTaskButtonExclusions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcNotificationsArea)).BeginInit();
            this.gcNotificationsArea.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowKeyboardLayout.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcGeneral
            // 
            this.gcGeneral.Controls.Add(this.labelHoverSpeedValue);
            this.gcGeneral.Controls.Add(this.tbHoverSpeed);
            this.gcGeneral.Controls.Add(this.labelHoverSpeed);
            this.gcGeneral.Controls.Add(this.ceDiagnosticLogging);
            this.gcGeneral.Controls.Add(this.cePreviewOnHover);
            this.gcGeneral.Controls.Add(this.cePrioritiseWhenHidden);
            this.gcGeneral.Controls.Add(this.ceAutoExpand);
            this.gcGeneral.Controls.Add(this.ceExpandOnHover);
            this.gcGeneral.Controls.Add(this.ceExpandOnClick);
            this.gcGeneral.Controls.Add(this.lcStackSize);
            this.gcGeneral.Controls.Add(this.nupStackSize);
            this.gcGeneral.Controls.Add(this.ceStackButtons);
            this.gcGeneral.Controls.Add(this.ceGroupButtons);
            this.gcGeneral.Controls.Add(this.ceBlockCalendar);
            this.gcGeneral.Controls.Add(this.cbeKioskBarDate);
            this.gcGeneral.Controls.Add(this.ceKioskBarDate);
            this.gcGeneral.Controls.Add(this.cbeKioskBarTime);
            this.gcGeneral.Controls.Add(this.ceKioskBarTime);
            this.gcGeneral.Controls.Add(this.ceUseBackgroundAppearance);
            this.gcGeneral.Controls.Add(this.ceAlwaysOnTop);
            this.gcGeneral.Controls.Add(this.ceKioskBarAllDisplays);
            this.gcGeneral.Controls.Add(this.labelSeconds);
            this.gcGeneral.Controls.Add(this.nupDelayStartupSeconds);
            this.gcGeneral.Controls.Add(this.labelDelay);
            this.gcGeneral.Controls.Add(this.ceShowKioskBar);
            this.gcGeneral.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcGeneral.Location = new System.Drawing.Point(0, 0);
            this.gcGeneral.Name = "gcGeneral";
            this.gcGeneral.Size = new System.Drawing.Size(610, 272);
            this.gcGeneral.TabIndex = 0;
            this.gcGeneral.Text = "General Settings:";
            // 
            // labelHoverSpeedValue
            // 
            this.labelHoverSpeedValue.Enabled = false;
            this.labelHoverSpeedValue.Location = new System.Drawing.Point(554, 216);
            this.labelHoverSpeedValue.Name = "labelHoverSpeedValue";
            this.labelHoverSpeedValue.Size = new System.Drawing.Size(41, 13);
            this.labelHoverSpeedValue.TabIndex = 24;
            this.labelHoverSpeedValue.Text = "(Normal)";
            // 
            // tbHoverSpeed
            // 
            this.tbHoverSpeed.EditValue = 1;
            this.tbHoverSpeed.Location = new System.Drawing.Point(446, 213);
            this.tbHoverSpeed.Name = "tbHoverSpeed";
            this.tbHoverSpeed.Properties.LabelAppearance.Options.UseTextOptions = true;
            this.tbHoverSpeed.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.tbHoverSpeed.Properties.LargeChange = 1;
            this.tbHoverSpeed.Properties.Maximum = 2;
            this.tbHoverSpeed.Size = new System.Drawing.Size(100, 45);
            this.tbHoverSpeed.TabIndex = 23;
            this.tbHoverSpeed.Value = 1;
            this.tbHoverSpeed.ValueChanged += new System.EventHandler(this.tbHoverSpeed_ValueChanged);
            // 
            // labelHoverSpeed
            // 
            this.labelHoverSpeed.Enabled = false;
            this.labelHoverSpeed.Location = new System.Drawing.Point(303, 216);
            this.labelHoverSpeed.Name = "labelHoverSpeed";
            this.labelHoverSpeed.Size = new System.Drawing.Size(134, 13);
            this.labelHoverSpeed.TabIndex = 22;
            this.labelHoverSpeed.Text = "KioskBar mouse hover delay";
            // 
            // ceDiagnosticLogging
            // 
            this.ceDiagnosticLogging.Enabled = false;
            this.ceDiagnosticLogging.Location = new System.Drawing.Point(8, 239);
            this.ceDiagnosticLogging.Name = "ceDiagnosticLogging";
            this.ceDiagnosticLogging.Properties.AutoWidth = true;
            this.ceDiagnosticLogging.Properties.Caption = "Enable diagnostic logging";
            this.ceDiagnosticLogging.Size = new System.Drawing.Size(143, 20);
            this.ceDiagnosticLogging.TabIndex = 12;
            // 
            // cePreviewOnHover
            // 
            this.cePreviewOnHover.Enabled = false;
            this.cePreviewOnHover.Location = new System.Drawing.Point(303, 187);
            this.cePreviewOnHover.Name = "cePreviewOnHover";
            this.cePreviewOnHover.Properties.AutoWidth = true;
            this.cePreviewOnHover.Properties.Caption = "Show window preview on mouse hover";
            this.cePreviewOnHover.Size = new System.Drawing.Size(209, 20);
            this.cePreviewOnHover.TabIndex = 21;
            // 
            // cePrioritiseWhenHidden
            // 
            this.cePrioritiseWhenHidden.Enabled = false;
            this.cePrioritiseWhenHidden.Location = new System.Drawing.Point(303, 161);
            this.cePrioritiseWhenHidden.Name = "cePrioritiseWhenHidden";
            this.cePrioritiseWhenHidden.Properties.AutoWidth = true;
            this.cePrioritiseWhenHidden.Properties.Caption = "Prioritise buttons when moving from overflow";
            this.cePrioritiseWhenHidden.Size = new System.Drawing.Size(240, 20);
            this.cePrioritiseWhenHidden.TabIndex = 20;
            this.cePrioritiseWhenHidden.ToolTip = "When moving buttons from the overflow to the main kioskbar area, insert at the start of the group";
            // 
            // ceAutoExpand
            // 
            this.ceAutoExpand.Enabled = false;
            this.ceAutoExpand.Location = new System.Drawing.Point(339, 135);
            this.ceAutoExpand.Name = "ceAutoExpand";
            this.ceAutoExpand.Properties.AutoWidth = true;
            this.ceAutoExpand.Properties.Caption = "Auto expand/combine groups as needed";
            this.ceAutoExpand.Size = new System.Drawing.Size(217, 20);
            this.ceAutoExpand.TabIndex = 19;
            // 
            // ceExpandOnHover
            // 
            this.ceExpandOnHover.Enabled = false;
            this.ceExpandOnHover.Location = new System.Drawing.Point(339, 109);
            this.ceExpandOnHover.Name = "ceExpandOnHover";
            this.ceExpandOnHover.Properties.AutoWidth = true;
            this.ceExpandOnHover.Properties.Caption = "Expand groups on mouse hover";
            this.ceExpandOnHover.Size = new System.Drawing.Size(175, 20);
            this.ceExpandOnHover.TabIndex = 18;
            // 
            // ceExpandOnClick
            // 
            this.ceExpandOnClick.Enabled = false;
            this.ceExpandOnClick.Location = new System.Drawing.Point(339, 83);
            this.ceExpandOnClick.Name = "ceExpandOnClick";
            this.ceExpandOnClick.Properties.AutoWidth = true;
            this.ceExpandOnClick.Properties.Caption = "Expand groups on mouse click";
            this.ceExpandOnClick.Size = new System.Drawing.Size(166, 20);
            this.ceExpandOnClick.TabIndex = 17;
            // 
            // lcStackSize
            // 
            this.lcStackSize.Enabled = false;
            this.lcStackSize.Location = new System.Drawing.Point(560, 60);
            this.lcStackSize.Name = "lcStackSize";
            this.lcStackSize.Size = new System.Drawing.Size(39, 13);
            this.lcStackSize.TabIndex = 16;
            this.lcStackSize.Text = "in group";
            // 
            // nupStackSize
            // 
            this.nupStackSize.Enabled = false;
            this.nupStackSize.Location = new System.Drawing.Point(512, 58);
            this.nupStackSize.Maximum = new decimal(new int[] { 15, 0, 0, 0 });
            this.nupStackSize.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.nupStackSize.Name = "nupStackSize";
            this.nupStackSize.Size = new System.Drawing.Size(42, 21);
            this.nupStackSize.TabIndex = 15;
            this.nupStackSize.Value = new decimal(new int[] { 5, 0, 0, 0 });
            // 
            // ceStackButtons
            // 
            this.ceStackButtons.Enabled = false;
            this.ceStackButtons.Location = new System.Drawing.Point(321, 57);
            this.ceStackButtons.Name = "ceStackButtons";
            this.ceStackButtons.Properties.AutoWidth = true;
            this.ceStackButtons.Properties.Caption = "Combine buttons when more than";
            this.ceStackButtons.Size = new System.Drawing.Size(185, 20);
            this.ceStackButtons.TabIndex = 14;
            this.ceStackButtons.CheckedChanged += new System.EventHandler(this.ceStackButtons_CheckedChanged);
            // 
            // ceGroupButtons
            // 
            this.ceGroupButtons.Enabled = false;
            this.ceGroupButtons.Location = new System.Drawing.Point(303, 33);
            this.ceGroupButtons.Name = "ceGroupButtons";
            this.ceGroupButtons.Properties.AutoWidth = true;
            this.ceGroupButtons.Properties.Caption = "Group kioskbar buttons by application";
            this.ceGroupButtons.Size = new System.Drawing.Size(203, 20);
            this.ceGroupButtons.TabIndex = 13;
            this.ceGroupButtons.CheckedChanged += new System.EventHandler(this.ceGroupButtons_CheckedChanged);
            // 
            // ceBlockCalendar
            // 
            this.ceBlockCalendar.Enabled = false;
            this.ceBlockCalendar.Location = new System.Drawing.Point(8, 213);
            this.ceBlockCalendar.Name = "ceBlockCalendar";
            this.ceBlockCalendar.Properties.AutoWidth = true;
            this.ceBlockCalendar.Properties.Caption = "Block calendar pop-up access";
            this.ceBlockCalendar.Size = new System.Drawing.Size(163, 20);
            this.ceBlockCalendar.TabIndex = 11;
            // 
            // cbeKioskBarDate
            // 
            this.cbeKioskBarDate.Enabled = false;
            this.cbeKioskBarDate.Location = new System.Drawing.Point(159, 187);
            this.cbeKioskBarDate.Name = "cbeKioskBarDate";
            this.cbeKioskBarDate.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeKioskBarDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeKioskBarDate.Size = new System.Drawing.Size(128, 20);
            this.cbeKioskBarDate.TabIndex = 10;
            // 
            // ceKioskBarDate
            // 
            this.ceKioskBarDate.Enabled = false;
            this.ceKioskBarDate.Location = new System.Drawing.Point(8, 187);
            this.ceKioskBarDate.Name = "ceKioskBarDate";
            this.ceKioskBarDate.Properties.AutoWidth = true;
            this.ceKioskBarDate.Properties.Caption = "Show date on kioskbar as";
            this.ceKioskBarDate.Size = new System.Drawing.Size(145, 20);
            this.ceKioskBarDate.TabIndex = 9;
            this.ceKioskBarDate.CheckedChanged += new System.EventHandler(this.ceKioskBarDate_CheckedChanged);
            // 
            // cbeKioskBarTime
            // 
            this.cbeKioskBarTime.Enabled = false;
            this.cbeKioskBarTime.Location = new System.Drawing.Point(159, 161);
            this.cbeKioskBarTime.Name = "cbeKioskBarTime";
            this.cbeKioskBarTime.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeKioskBarTime.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeKioskBarTime.Size = new System.Drawing.Size(128, 20);
            this.cbeKioskBarTime.TabIndex = 8;
            // 
            // ceKioskBarTime
            // 
            this.ceKioskBarTime.Enabled = false;
            this.ceKioskBarTime.Location = new System.Drawing.Point(8, 161);
            this.ceKioskBarTime.Name = "ceKioskBarTime";
            this.ceKioskBarTime.Properties.AutoWidth = true;
            this.ceKioskBarTime.Properties.Caption = "Show time on kioskbar as";
            this.ceKioskBarTime.Size = new System.Drawing.Size(143, 20);
            this.ceKioskBarTime.TabIndex = 7;
            this.ceKioskBarTime.CheckedChanged += new System.EventHandler(this.ceKioskBarTime_CheckedChanged);
            // 
            // ceUseBackgroundAppearance
            // 
            this.ceUseBackgroundAppearance.Enabled = false;
            this.ceUseBackgroundAppearance.Location = new System.Drawing.Point(8, 135);
            this.ceUseBackgroundAppearance.Name = "ceUseBackgroundAppearance";
            this.ceUseBackgroundAppearance.Properties.AutoWidth = true;
            this.ceUseBackgroundAppearance.Properties.Caption = "Apply background appearance to desktop";
            this.ceUseBackgroundAppearance.Size = new System.Drawing.Size(223, 20);
            this.ceUseBackgroundAppearance.TabIndex = 6;
            // 
            // ceAlwaysOnTop
            // 
            this.ceAlwaysOnTop.EditValue = true;
            this.ceAlwaysOnTop.Enabled = false;
            this.ceAlwaysOnTop.Location = new System.Drawing.Point(8, 109);
            this.ceAlwaysOnTop.Name = "ceAlwaysOnTop";
            this.ceAlwaysOnTop.Properties.AutoWidth = true;
            this.ceAlwaysOnTop.Properties.Caption = "Always keep kioskbar on top";
            this.ceAlwaysOnTop.Size = new System.Drawing.Size(159, 20);
            this.ceAlwaysOnTop.TabIndex = 5;
            // 
            // ceKioskBarAllDisplays
            // 
            this.ceKioskBarAllDisplays.Enabled = false;
            this.ceKioskBarAllDisplays.Location = new System.Drawing.Point(8, 83);
            this.ceKioskBarAllDisplays.Name = "ceKioskBarAllDisplays";
            this.ceKioskBarAllDisplays.Properties.AutoWidth = true;
            this.ceKioskBarAllDisplays.Properties.Caption = "Show kioskbar on all displays";
            this.ceKioskBarAllDisplays.Size = new System.Drawing.Size(160, 20);
            this.ceKioskBarAllDisplays.TabIndex = 4;
            // 
            // labelSeconds
            // 
            this.labelSeconds.Enabled = false;
            this.labelSeconds.Location = new System.Drawing.Point(160, 61);
            this.labelSeconds.Name = "labelSeconds";
            this.labelSeconds.Size = new System.Drawing.Size(39, 13);
            this.labelSeconds.TabIndex = 3;
            this.labelSeconds.Text = "seconds";
            // 
            // nupDelayStartupSeconds
            // 
            this.nupDelayStartupSeconds.Enabled = false;
            this.nupDelayStartupSeconds.Location = new System.Drawing.Point(112, 59);
            this.nupDelayStartupSeconds.Maximum = new decimal(new int[] { 999, 0, 0, 0 });
            this.nupDelayStartupSeconds.Name = "nupDelayStartupSeconds";
            this.nupDelayStartupSeconds.Size = new System.Drawing.Size(42, 21);
            this.nupDelayStartupSeconds.TabIndex = 2;
            // 
            // labelDelay
            // 
            this.labelDelay.Enabled = false;
            this.labelDelay.Location = new System.Drawing.Point(26, 61);
            this.labelDelay.Name = "labelDelay";
            this.labelDelay.Size = new System.Drawing.Size(80, 13);
            this.labelDelay.TabIndex = 1;
            this.labelDelay.Text = "Delay startup by";
            // 
            // ceShowKioskBar
            // 
            this.ceShowKioskBar.Location = new System.Drawing.Point(8, 33);
            this.ceShowKioskBar.Name = "ceShowKioskBar";
            this.ceShowKioskBar.Properties.AutoWidth = true;
            this.ceShowKioskBar.Properties.Caption = "Show the %PRODUCT_NAME% kioskbar";
            this.ceShowKioskBar.Size = new System.Drawing.Size(217, 20);
            this.ceShowKioskBar.TabIndex = 0;
            this.ceShowKioskBar.ToolTip = "If enabled, %PRODUCT_NAME% will display a windows taskbar like bar in the session for application switching. This is an Enterprise feature.";
            this.ceShowKioskBar.CheckedChanged += new System.EventHandler(this.ceShowKioskBar_CheckedChanged);
            // 
            // rgKioskBarSysTrayAllowPrevent
            // 
            this.rgKioskBarSysTrayAllowPrevent.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.rgKioskBarSysTrayAllowPrevent.Enabled = false;
            this.rgKioskBarSysTrayAllowPrevent.Location = new System.Drawing.Point(112, 135);
            this.rgKioskBarSysTrayAllowPrevent.Name = "rgKioskBarSysTrayAllowPrevent";
            this.rgKioskBarSysTrayAllowPrevent.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgKioskBarSysTrayAllowPrevent.Properties.Appearance.Options.UseBackColor = true;
            this.rgKioskBarSysTrayAllowPrevent.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgKioskBarSysTrayAllowPrevent.Properties.Columns = 6;
            this.rgKioskBarSysTrayAllowPrevent.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Allow these processes"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Prevent these processes")});
            this.rgKioskBarSysTrayAllowPrevent.Size = new System.Drawing.Size(360, 21);
            this.rgKioskBarSysTrayAllowPrevent.TabIndex = 5;
            // 
            // sbKioskBarSysTrayAppRemove
            // 
            this.sbKioskBarSysTrayAppRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbKioskBarSysTrayAppRemove.Enabled = false;
            this.sbKioskBarSysTrayAppRemove.Location = new System.Drawing.Point(478, 191);
            this.sbKioskBarSysTrayAppRemove.Name = "sbKioskBarSysTrayAppRemove";
            this.sbKioskBarSysTrayAppRemove.Size = new System.Drawing.Size(109, 23);
            this.sbKioskBarSysTrayAppRemove.TabIndex = 9;
            this.sbKioskBarSysTrayAppRemove.Text = "Remove";
            this.sbKioskBarSysTrayAppRemove.Click += new System.EventHandler(this.sbKioskBarSysTrayAppRemove_Click);
            // 
            // tlKioskBarSysTrayApps
            // 
            this.tlKioskBarSysTrayApps.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlKioskBarSysTrayApps.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlColumnTitle});
            this.tlKioskBarSysTrayApps.Enabled = false;
            this.tlKioskBarSysTrayApps.Location = new System.Drawing.Point(112, 191);
            this.tlKioskBarSysTrayApps.Name = "tlKioskBarSysTrayApps";
            this.tlKioskBarSysTrayApps.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlKioskBarSysTrayApps.OptionsSelection.KeepSelectedOnClick = false;
            this.tlKioskBarSysTrayApps.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlKioskBarSysTrayApps.OptionsSelection.UseIndicatorForSelection = true;
            this.tlKioskBarSysTrayApps.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlKioskBarSysTrayApps.OptionsView.ShowColumns = false;
            this.tlKioskBarSysTrayApps.OptionsView.ShowIndicator = false;
            this.tlKioskBarSysTrayApps.OptionsView.ShowRoot = false;
            this.tlKioskBarSysTrayApps.Size = new System.Drawing.Size(360, 79);
            this.tlKioskBarSysTrayApps.TabIndex = 8;
            this.tlKioskBarSysTrayApps.DoubleClick += new System.EventHandler(this.tlKioskBarSysTrayApps_DoubleClick);
            this.tlKioskBarSysTrayApps.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlKioskBarSysTrayApps_MouseClick);
            // 
            // tlColumnTitle
            // 
            this.tlColumnTitle.Caption = "Title";
            this.tlColumnTitle.FieldName = "Title";
            this.tlColumnTitle.Name = "tlColumnTitle";
            this.tlColumnTitle.OptionsColumn.AllowEdit = false;
            this.tlColumnTitle.OptionsColumn.AllowFocus = false;
            this.tlColumnTitle.OptionsColumn.AllowMove = false;
            this.tlColumnTitle.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlColumnTitle.OptionsColumn.AllowSort = false;
            this.tlColumnTitle.OptionsColumn.ReadOnly = true;
            this.tlColumnTitle.Visible = true;
            this.tlColumnTitle.VisibleIndex = 0;
            this.tlColumnTitle.Width = 238;
            // 
            // sbKioskBarSysTrayAppAdd
            // 
            this.sbKioskBarSysTrayAppAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbKioskBarSysTrayAppAdd.Enabled = false;
            this.sbKioskBarSysTrayAppAdd.Location = new System.Drawing.Point(478, 162);
            this.sbKioskBarSysTrayAppAdd.Name = "sbKioskBarSysTrayAppAdd";
            this.sbKioskBarSysTrayAppAdd.Size = new System.Drawing.Size(109, 23);
            this.sbKioskBarSysTrayAppAdd.TabIndex = 7;
            this.sbKioskBarSysTrayAppAdd.Text = "Add";
            this.sbKioskBarSysTrayAppAdd.Click += new System.EventHandler(this.sbKioskBarSysTrayAppAdd_Click);
            // 
            // teKioskBarSysTrayApp
            // 
            this.teKioskBarSysTrayApp.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teKioskBarSysTrayApp.EditValue = "";
            this.teKioskBarSysTrayApp.Enabled = false;
            this.teKioskBarSysTrayApp.Location = new System.Drawing.Point(112, 162);
            this.teKioskBarSysTrayApp.Name = "teKioskBarSysTrayApp";
            this.teKioskBarSysTrayApp.Size = new System.Drawing.Size(360, 20);
            this.teKioskBarSysTrayApp.TabIndex = 6;
            this.teKioskBarSysTrayApp.EditValueChanged += new System.EventHandler(this.teKioskBarSysTrayApp_EditValueChanged);
            // 
            // ceKioskBarLimitTrayApps
            // 
            this.ceKioskBarLimitTrayApps.Enabled = false;
            this.ceKioskBarLimitTrayApps.Location = new System.Drawing.Point(26, 109);
            this.ceKioskBarLimitTrayApps.Name = "ceKioskBarLimitTrayApps";
            this.ceKioskBarLimitTrayApps.Properties.AutoWidth = true;
            this.ceKioskBarLimitTrayApps.Properties.Caption = "Limit the processes that can use the tray (* requires UWP support enabled)";
            this.ceKioskBarLimitTrayApps.Size = new System.Drawing.Size(385, 20);
            this.ceKioskBarLimitTrayApps.TabIndex = 4;
            this.ceKioskBarLimitTrayApps.CheckedChanged += new System.EventHandler(this.ceKioskBarSysTrayApps_CheckedChanged);
            // 
            // ceKioskBarBlockBalloonTips
            // 
            this.ceKioskBarBlockBalloonTips.Enabled = false;
            this.ceKioskBarBlockBalloonTips.Location = new System.Drawing.Point(303, 58);
            this.ceKioskBarBlockBalloonTips.Name = "ceKioskBarBlockBalloonTips";
            this.ceKioskBarBlockBalloonTips.Properties.AutoWidth = true;
            this.ceKioskBarBlockBalloonTips.Properties.Caption = "Block notification balloon message pop-ups";
            this.ceKioskBarBlockBalloonTips.Size = new System.Drawing.Size(227, 20);
            this.ceKioskBarBlockBalloonTips.TabIndex = 2;
            // 
            // ceKioskBarUserInteraction
            // 
            this.ceKioskBarUserInteraction.Enabled = false;
            this.ceKioskBarUserInteraction.Location = new System.Drawing.Point(26, 58);
            this.ceKioskBarUserInteraction.Name = "ceKioskBarUserInteraction";
            this.ceKioskBarUserInteraction.Properties.AutoWidth = true;
            this.ceKioskBarUserInteraction.Properties.Caption = "Block notification icon user interaction";
            this.ceKioskBarUserInteraction.Size = new System.Drawing.Size(203, 20);
            this.ceKioskBarUserInteraction.TabIndex = 1;
            // 
            // ceKioskBarShowTray
            // 
            this.ceKioskBarShowTray.Enabled = false;
            this.ceKioskBarShowTray.Location = new System.Drawing.Point(8, 33);
            this.ceKioskBarShowTray.Name = "ceKioskBarShowTray";
            this.ceKioskBarShowTray.Properties.AutoWidth = true;
            this.ceKioskBarShowTray.Properties.Caption = "Show system notifications area";
            this.ceKioskBarShowTray.Size = new System.Drawing.Size(172, 20);
            this.ceKioskBarShowTray.TabIndex = 0;
            this.ceKioskBarShowTray.CheckedChanged += new System.EventHandler(this.ceKioskBarShowTray_CheckedChanged);
            // 
            // gcWindowControl
            // 
            this.gcWindowControl.Controls.Add(this.sbControlExclusionsRemove);
            this.gcWindowControl.Controls.Add(this.tlControlExclusions);
            this.gcWindowControl.Controls.Add(this.sbControlExclusionsAdd);
            this.gcWindowControl.Controls.Add(this.teControlExclusions);
            this.gcWindowControl.Controls.Add(this.ceControlExclusions);
            this.gcWindowControl.Controls.Add(this.ceWindowControl);
            this.gcWindowControl.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcWindowControl.Enabled = false;
            this.gcWindowControl.Location = new System.Drawing.Point(0, 562);
            this.gcWindowControl.Name = "gcWindowControl";
            this.gcWindowControl.Size = new System.Drawing.Size(610, 211);
            this.gcWindowControl.TabIndex = 2;
            this.gcWindowControl.Text = "Window Control:";
            // 
            // sbControlExclusionsRemove
            // 
            this.sbControlExclusionsRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbControlExclusionsRemove.Enabled = false;
            this.sbControlExclusionsRemove.Location = new System.Drawing.Point(478, 112);
            this.sbControlExclusionsRemove.Name = "sbControlExclusionsRemove";
            this.sbControlExclusionsRemove.Size = new System.Drawing.Size(109, 23);
            this.sbControlExclusionsRemove.TabIndex = 5;
            this.sbControlExclusionsRemove.Text = "Remove";
            this.sbControlExclusionsRemove.Click += new System.EventHandler(this.sbControlExclusionsRemove_Click);
            // 
            // tlControlExclusions
            // 
            this.tlControlExclusions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlControlExclusions.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlControlExclusionsColumn});
            this.tlControlExclusions.Enabled = false;
            this.tlControlExclusions.Location = new System.Drawing.Point(112, 112);
            this.tlControlExclusions.Name = "tlControlExclusions";
            this.tlControlExclusions.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlControlExclusions.OptionsSelection.KeepSelectedOnClick = false;
            this.tlControlExclusions.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlControlExclusions.OptionsSelection.UseIndicatorForSelection = true;
            this.tlControlExclusions.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlControlExclusions.OptionsView.ShowColumns = false;
            this.tlControlExclusions.OptionsView.ShowIndicator = false;
            this.tlControlExclusions.OptionsView.ShowRoot = false;
            this.tlControlExclusions.Size = new System.Drawing.Size(360, 79);
            this.tlControlExclusions.TabIndex = 4;
            this.tlControlExclusions.DoubleClick += new System.EventHandler(this.tlControlExclusions_DoubleClick);
            this.tlControlExclusions.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlControlExclusions_MouseClick);
            // 
            // tlControlExclusionsColumn
            // 
            this.tlControlExclusionsColumn.Caption = "Title";
            this.tlControlExclusionsColumn.FieldName = "Title";
            this.tlControlExclusionsColumn.Name = "tlControlExclusionsColumn";
            this.tlControlExclusionsColumn.OptionsColumn.AllowEdit = false;
            this.tlControlExclusionsColumn.OptionsColumn.AllowFocus = false;
            this.tlControlExclusionsColumn.OptionsColumn.AllowMove = false;
            this.tlControlExclusionsColumn.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlControlExclusionsColumn.OptionsColumn.AllowSort = false;
            this.tlControlExclusionsColumn.OptionsColumn.ReadOnly = true;
            this.tlControlExclusionsColumn.Visible = true;
            this.tlControlExclusionsColumn.VisibleIndex = 0;
            this.tlControlExclusionsColumn.Width = 238;
            // 
            // sbControlExclusionsAdd
            // 
            this.sbControlExclusionsAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbControlExclusionsAdd.Enabled = false;
            this.sbControlExclusionsAdd.Location = new System.Drawing.Point(478, 83);
            this.sbControlExclusionsAdd.Name = "sbControlExclusionsAdd";
            this.sbControlExclusionsAdd.Size = new System.Drawing.Size(109, 23);
            this.sbControlExclusionsAdd.TabIndex = 3;
            this.sbControlExclusionsAdd.Text = "Add";
            this.sbControlExclusionsAdd.Click += new System.EventHandler(this.sbControlExclusionsAdd_Click);
            // 
            // teControlExclusions
            // 
            this.teControlExclusions.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teControlExclusions.EditValue = "";
            this.teControlExclusions.Enabled = false;
            this.teControlExclusions.Location = new System.Drawing.Point(112, 83);
            this.teControlExclusions.Name = "teControlExclusions";
            this.teControlExclusions.Size = new System.Drawing.Size(360, 20);
            this.teControlExclusions.TabIndex = 2;
            this.teControlExclusions.EditValueChanged += new System.EventHandler(this.teControlExclusions_EditValueChanged);
            // 
            // ceControlExclusions
            // 
            this.ceControlExclusions.Location = new System.Drawing.Point(8, 58);
            this.ceControlExclusions.Name = "ceControlExclusions";
            this.ceControlExclusions.Properties.AutoWidth = true;
            this.ceControlExclusions.Properties.Caption = "Block control for application windows where the title bar contains the following text:";
            this.ceControlExclusions.Size = new System.Drawing.Size(424, 20);
            this.ceControlExclusions.TabIndex = 1;
            this.ceControlExclusions.CheckedChanged += new System.EventHandler(this.ceControlExclusions_CheckedChanged);
            // 
            // ceWindowControl
            // 
            this.ceWindowControl.EditValue = true;
            this.ceWindowControl.Location = new System.Drawing.Point(8, 33);
            this.ceWindowControl.Name = "ceWindowControl";
            this.ceWindowControl.Properties.AutoWidth = true;
            this.ceWindowControl.Properties.Caption = "Allow the user to minimize/restore application windows from the kioskbar";
            this.ceWindowControl.Size = new System.Drawing.Size(369, 20);
            this.ceWindowControl.TabIndex = 0;
            this.ceWindowControl.CheckedChanged += new System.EventHandler(this.ceWindowControl_CheckedChanged);
            // 
            // gcTaskButtonExclusions
            // 
            this.gcTaskButtonExclusions.Controls.Add(this.sbTaskButtonExclusionsRemove);
            this.gcTaskButtonExclusions.Controls.Add(this.tlTaskButtonExclusions);
            this.gcTaskButtonExclusions.Controls.Add(this.sbTaskButtonExclusionsAdd);
            this.gcTaskButtonExclusions.Controls.Add(this.teTaskButtonExclusions);
            this.gcTaskButtonExclusions.Controls.Add(this.ceTaskButtonExclusions);
            this.gcTaskButtonExclusions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcTaskButtonExclusions.Enabled = false;
            this.gcTaskButtonExclusions.Location = new System.Drawing.Point(0, 773);
            this.gcTaskButtonExclusions.Name = "gcTaskButtonExclusions";
            this.gcTaskButtonExclusions.Size = new System.Drawing.Size(610, 186);
            this.gcTaskButtonExclusions.TabIndex = 3;
            this.gcTaskButtonExclusions.Text = "Application Exclusions:";
            // 
            // sbTaskButtonExclusionsRemove
            // 
            this.sbTaskButtonExclusionsRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbTaskButtonExclusionsRemove.Enabled = false;
            this.sbTaskButtonExclusionsRemove.Location = new System.Drawing.Point(478, 87);
            this.sbTaskButtonExclusionsRemove.Name = "sbTaskButtonExclusionsRemove";
            this.sbTaskButtonExclusionsRemove.Size = new System.Drawing.Size(109, 23);
            this.sbTaskButtonExclusionsRemove.TabIndex = 4;
            this.sbTaskButtonExclusionsRemove.Text = "Remove";
            this.sbTaskButtonExclusionsRemove.Click += new System.EventHandler(this.sbTaskButtonExclusionsRemove_Click);
            // 
            // tlTaskButtonExclusions
            // 
            this.tlTaskButtonExclusions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlTaskButtonExclusions.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlTaskButtonExclusionsColumn});
            this.tlTaskButtonExclusions.Location = new System.Drawing.Point(112, 87);
            this.tlTaskButtonExclusions.Name = "tlTaskButtonExclusions";
            this.tlTaskButtonExclusions.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlTaskButtonExclusions.OptionsSelection.KeepSelectedOnClick = false;
            this.tlTaskButtonExclusions.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlTaskButtonExclusions.OptionsSelection.UseIndicatorForSelection = true;
            this.tlTaskButtonExclusions.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlTaskButtonExclusions.OptionsView.ShowColumns = false;
            this.tlTaskButtonExclusions.OptionsView.ShowIndicator = false;
            this.tlTaskButtonExclusions.OptionsView.ShowRoot = false;
            this.tlTaskButtonExclusions.Size = new System.Drawing.Size(360, 79);
            this.tlTaskButtonExclusions.TabIndex = 3;
            this.tlTaskButtonExclusions.DoubleClick += new System.EventHandler(this.tlTaskButtonExclusions_DoubleClick);
            this.tlTaskButtonExclusions.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlTaskButtonExclusions_MouseClick);
            // 
            // tlTaskButtonExclusionsColumn
            // 
            this.tlTaskButtonExclusionsColumn.Caption = "Title";
            this.tlTaskButtonExclusionsColumn.FieldName = "Title";
            this.tlTaskButtonExclusionsColumn.Name = "tlTaskButtonExclusionsColumn";
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowEdit = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowFocus = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowMove = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowSort = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.ReadOnly = true;
            this.tlTaskButtonExclusionsColumn.Visible = true;
            this.tlTaskButtonExclusionsColumn.VisibleIndex = 0;
            this.tlTaskButtonExclusionsColumn.Width = 238;
            // 
            // sbTaskButtonExclusionsAdd
            // 
            this.sbTaskButtonExclusionsAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbTaskButtonExclusionsAdd.Enabled = false;
            this.sbTaskButtonExclusionsAdd.Location = new System.Drawing.Point(478, 58);
            this.sbTaskButtonExclusionsAdd.Name = "sbTaskButtonExclusionsAdd";
            this.sbTaskButtonExclusionsAdd.Size = new System.Drawing.Size(109, 23);
            this.sbTaskButtonExclusionsAdd.TabIndex = 2;
            this.sbTaskButtonExclusionsAdd.Text = "Add";
            this.sbTaskButtonExclusionsAdd.Click += new System.EventHandler(this.sbTaskButtonExclusionsAdd_Click);
            // 
            // teTaskButtonExclusions
            // 
            this.teTaskButtonExclusions.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teTaskButtonExclusions.Location = new System.Drawing.Point(112, 58);
            this.teTaskButtonExclusions.Name = "teTaskButtonExclusions";
            this.teTaskButtonExclusions.Size = new System.Drawing.Size(360, 20);
            this.teTaskButtonExclusions.TabIndex = 1;
            this.teTaskButtonExclusions.EditValueChanged += new System.EventHandler(this.teTaskButtonExclusions_EditValueChanged);
            // 
            // ceTaskButtonExclusions
            // 
            this.ceTaskButtonExclusions.EditValue = true;
            this.ceTaskButtonExclusions.Location = new System.Drawing.Point(8, 33);
            this.ceTaskButtonExclusions.Name = "ceTaskButtonExclusions";
            this.ceTaskButtonExclusions.Properties.AutoWidth = true;
            this.ceTaskButtonExclusions.Properties.Caption = "Hide application windows where the title bar contains the following text:";
            this.ceTaskButtonExclusions.Size = new System.Drawing.Size(368, 20);
            this.ceTaskButtonExclusions.TabIndex = 0;
            this.ceTaskButtonExclusions.CheckedChanged += new System.EventHandler(this.ceTaskButtonExclusions_CheckedChanged);
            // 
            // gcNotificationsArea
            // 
            this.gcNotificationsArea.Controls.Add(this.sbKioskBarSysTrayAppRemove);
            this.gcNotificationsArea.Controls.Add(this.tlKioskBarSysTrayApps);
            this.gcNotificationsArea.Controls.Add(this.sbKioskBarSysTrayAppAdd);
            this.gcNotificationsArea.Controls.Add(this.teKioskBarSysTrayApp);
            this.gcNotificationsArea.Controls.Add(this.rgKioskBarSysTrayAllowPrevent);
            this.gcNotificationsArea.Controls.Add(this.ceKioskBarLimitTrayApps);
            this.gcNotificationsArea.Controls.Add(this.ceShowKeyboardLayout);
            this.gcNotificationsArea.Controls.Add(this.ceKioskBarBlockBalloonTips);
            this.gcNotificationsArea.Controls.Add(this.ceKioskBarUserInteraction);
            this.gcNotificationsArea.Controls.Add(this.ceKioskBarShowTray);
            this.gcNotificationsArea.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcNotificationsArea.Enabled = false;
            this.gcNotificationsArea.Location = new System.Drawing.Point(0, 272);
            this.gcNotificationsArea.Name = "gcNotificationsArea";
            this.gcNotificationsArea.Size = new System.Drawing.Size(610, 290);
            this.gcNotificationsArea.TabIndex = 1;
            this.gcNotificationsArea.Text = "Notifications Area:";
            // 
            // ceShowKeyboardLayout
            // 
            this.ceShowKeyboardLayout.Enabled = false;
            this.ceShowKeyboardLayout.Location = new System.Drawing.Point(26, 83);
            this.ceShowKeyboardLayout.Name = "ceShowKeyboardLayout";
            this.ceShowKeyboardLayout.Properties.AutoWidth = true;
            this.ceShowKeyboardLayout.Properties.Caption = "Show input method selection notification icon";
            this.ceShowKeyboardLayout.Size = new System.Drawing.Size(238, 20);
            this.ceShowKeyboardLayout.TabIndex = 3;
            // 
            // KioskBar
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "KioskBar";
            this.Controls.Add(this.gcTaskButtonExclusions);
            this.Controls.Add(this.gcWindowControl);
            this.Controls.Add(this.gcNotificationsArea);
            this.Controls.Add(this.gcGeneral);
            this.Name = "KioskBar";
            this.Size = new System.Drawing.Size(610, 959);
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).EndInit();
            this.gcGeneral.ResumeLayout(false);
            this.gcGeneral.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tbHoverSpeed.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbHoverSpeed)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDiagnosticLogging.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreviewOnHover.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrioritiseWhenHidden.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoExpand.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExpandOnHover.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExpandOnClick.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nupStackSize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStackButtons.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceGroupButtons.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockCalendar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeKioskBarDate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarDate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeKioskBarTime.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarTime.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseBackgroundAppearance.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysOnTop.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarAllDisplays.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nupDelayStartupSeconds)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowKioskBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgKioskBarSysTrayAllowPrevent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlKioskBarSysTrayApps)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teKioskBarSysTrayApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarLimitTrayApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarBlockBalloonTips.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarUserInteraction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceKioskBarShowTray.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWindowControl)).EndInit();
            this.gcWindowControl.ResumeLayout(false);
            this.gcWindowControl.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlControlExclusions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teControlExclusions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceControlExclusions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWindowControl.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcTaskButtonExclusions)).EndInit();
            this.gcTaskButtonExclusions.ResumeLayout(false);
            this.gcTaskButtonExclusions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlTaskButtonExclusions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTaskButtonExclusions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTaskButtonExclusions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcNotificationsArea)).EndInit();
            this.gcNotificationsArea.ResumeLayout(false);
            this.gcNotificationsArea.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowKeyboardLayout.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.GroupControl gcGeneral;
        private DevExpress.XtraEditors.LabelControl labelSeconds;
        private System.Windows.Forms.NumericUpDown nupDelayStartupSeconds;
        private DevExpress.XtraEditors.LabelControl labelDelay;
        private DevExpress.XtraEditors.ComboBoxEdit cbeKioskBarDate;
        private DevExpress.XtraEditors.ComboBoxEdit cbeKioskBarTime;
        private DevExpress.XtraEditors.GroupControl gcWindowControl;
        private DevExpress.XtraTreeList.TreeList tlControlExclusions;
        private DevExpress.XtraEditors.GroupControl gcTaskButtonExclusions;
        private DevExpress.XtraTreeList.TreeList tlTaskButtonExclusions;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlTaskButtonExclusionsColumn;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlControlExclusionsColumn;
        private DevExpress.XtraEditors.TextEdit teControlExclusions;
        private DevExpress.XtraEditors.TextEdit teTaskButtonExclusions;
        private DevExpress.XtraEditors.CheckEdit ceControlExclusions;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarAllDisplays;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarDate;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarTime;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarUserInteraction;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarShowTray;
        private DevExpress.XtraEditors.CheckEdit ceShowKioskBar;
        private DevExpress.XtraEditors.CheckEdit ceWindowControl;
        private DevExpress.XtraEditors.SimpleButton sbControlExclusionsAdd;
        private DevExpress.XtraEditors.SimpleButton sbControlExclusionsRemove;
        private DevExpress.XtraEditors.SimpleButton sbTaskButtonExclusionsRemove;
        private DevExpress.XtraEditors.SimpleButton sbTaskButtonExclusionsAdd;
        private DevExpress.XtraEditors.CheckEdit ceTaskButtonExclusions;
        private DevExpress.XtraEditors.CheckEdit ceUseBackgroundAppearance;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarBlockBalloonTips;
        private DevExpress.XtraEditors.CheckEdit ceAlwaysOnTop;
        private DevExpress.XtraEditors.CheckEdit ceDiagnosticLogging;
        private DevExpress.XtraEditors.CheckEdit ceBlockCalendar;
        private DevExpress.XtraEditors.SimpleButton sbKioskBarSysTrayAppRemove;
        private DevExpress.XtraTreeList.TreeList tlKioskBarSysTrayApps;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlColumnTitle;
        private DevExpress.XtraEditors.SimpleButton sbKioskBarSysTrayAppAdd;
        private DevExpress.XtraEditors.TextEdit teKioskBarSysTrayApp;
        private DevExpress.XtraEditors.CheckEdit ceKioskBarLimitTrayApps;
        internal DevExpress.XtraEditors.RadioGroup rgKioskBarSysTrayAllowPrevent;
        private DevExpress.XtraEditors.GroupControl gcNotificationsArea;
        private DevExpress.XtraEditors.LabelControl lcStackSize;
        private System.Windows.Forms.NumericUpDown nupStackSize;
        private DevExpress.XtraEditors.CheckEdit ceStackButtons;
        private DevExpress.XtraEditors.CheckEdit ceGroupButtons;
        private DevExpress.XtraEditors.CheckEdit ceExpandOnClick;
        private DevExpress.XtraEditors.CheckEdit cePreviewOnHover;
        private DevExpress.XtraEditors.CheckEdit ceExpandOnHover;
        private DevExpress.XtraEditors.CheckEdit cePrioritiseWhenHidden;
        private DevExpress.XtraEditors.CheckEdit ceAutoExpand;
        private DevExpress.XtraEditors.LabelControl labelHoverSpeedValue;
        private DevExpress.XtraEditors.TrackBarControl tbHoverSpeed;
        private DevExpress.XtraEditors.LabelControl labelHoverSpeed;
        private DevExpress.XtraEditors.CheckEdit ceShowKeyboardLayout;
    }
}
