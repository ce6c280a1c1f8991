namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class SecureBrowser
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.groupControl29 = new DevExpress.XtraEditors.GroupControl();
            this.gcChrome = new DevExpress.XtraEditors.GroupControl();
            this.cbeProxyCEF = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcProxyCEF = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableTabDragging = new DevExpress.XtraEditors.CheckEdit();
            this.ceDeveloperTools = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableUsbKeyboard = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideExtensions = new DevExpress.XtraEditors.CheckEdit();
            this.teExtensionsPath = new DevExpress.XtraEditors.TextEdit();
            this.ceExtensionsPath = new DevExpress.XtraEditors.CheckEdit();
            this.teUserAgent = new DevExpress.XtraEditors.TextEdit();
            this.ceUserAgent = new DevExpress.XtraEditors.CheckEdit();
            this.gcInternetExplorer = new DevExpress.XtraEditors.GroupControl();
            this.ceDisableCertRevocationChecking = new DevExpress.XtraEditors.CheckEdit();
            this.ceRequireHttpsInTrustedZone = new DevExpress.XtraEditors.CheckEdit();
            this.cePrintDirectly = new DevExpress.XtraEditors.CheckEdit();
            this.rgBrowserStandardsMode = new DevExpress.XtraEditors.RadioGroup();
            this.ceEnableBrowserStandardsMode = new DevExpress.XtraEditors.CheckEdit();
            this.ceBlockDownloads = new DevExpress.XtraEditors.CheckEdit();
            this.ceClearBrowserCacheOnExit = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontBlockPopups = new DevExpress.XtraEditors.CheckEdit();
            this.ceHandleBrowserCalls = new DevExpress.XtraEditors.CheckEdit();
            this.ceAlwaysRedirHome = new DevExpress.XtraEditors.CheckEdit();
            this.gcVDIControls = new DevExpress.XtraEditors.GroupControl();
            this.ceManuallyLogOffRedirect = new DevExpress.XtraEditors.CheckEdit();
            this.ceClearSessionOnLogout = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontLogoffRedirect = new DevExpress.XtraEditors.CheckEdit();
            this.ceBrowserLogOffOnSessionLaunch = new DevExpress.XtraEditors.CheckEdit();
            this.gcAppearance = new DevExpress.XtraEditors.GroupControl();
            this.ceSuppressSSL = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideAudio = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideResetBrowserSession = new DevExpress.XtraEditors.CheckEdit();
            this.ceClearCache = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideDownloads = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideGoButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHidePrintButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideForwardBackNavButtons = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideProgressBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableAllScriptingErrors = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableBrowserShortcutKeys = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideUrlBar = new DevExpress.XtraEditors.CheckEdit();
            this.CEDisableURLBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableBrowserContextMenu = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideHomeButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideRefresh = new DevExpress.XtraEditors.CheckEdit();
            this.gcSecureBrowser = new DevExpress.XtraEditors.GroupControl();
            this.cbeBrowserEngine = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelBrowserEngine = new DevExpress.XtraEditors.LabelControl();
            this.ceOpenLinkInNewTab = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableTabbedBrowsing = new DevExpress.XtraEditors.CheckEdit();
            this.teBrowserTabCaption = new DevExpress.XtraEditors.TextEdit();
            this.CeBrowserTabCaption = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisplayBrowserFirst = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecureBrowserEnable = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl29)).BeginInit();
            this.groupControl29.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcChrome)).BeginInit();
            this.gcChrome.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeProxyCEF.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableTabDragging.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeveloperTools.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUsbKeyboard.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideExtensions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teExtensionsPath.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExtensionsPath.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUserAgent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUserAgent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcInternetExplorer)).BeginInit();
            this.gcInternetExplorer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableCertRevocationChecking.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRequireHttpsInTrustedZone.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrintDirectly.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgBrowserStandardsMode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserStandardsMode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockDownloads.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearBrowserCacheOnExit.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontBlockPopups.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHandleBrowserCalls.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysRedirHome.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcVDIControls)).BeginInit();
            this.gcVDIControls.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceManuallyLogOffRedirect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearSessionOnLogout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontLogoffRedirect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserLogOffOnSessionLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAppearance)).BeginInit();
            this.gcAppearance.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSuppressSSL.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAudio.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideResetBrowserSession.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearCache.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDownloads.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideGoButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHidePrintButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideForwardBackNavButtons.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideProgressBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableAllScriptingErrors.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserShortcutKeys.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideUrlBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CEDisableURLBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserContextMenu.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideHomeButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRefresh.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSecureBrowser)).BeginInit();
            this.gcSecureBrowser.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenLinkInNewTab.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableTabbedBrowsing.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teBrowserTabCaption.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeBrowserTabCaption.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayBrowserFirst.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecureBrowserEnable.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl29
            // 
            this.groupControl29.Controls.Add(this.gcChrome);
            this.groupControl29.Controls.Add(this.gcInternetExplorer);
            this.groupControl29.Controls.Add(this.ceBlockDownloads);
            this.groupControl29.Controls.Add(this.ceClearBrowserCacheOnExit);
            this.groupControl29.Controls.Add(this.ceDontBlockPopups);
            this.groupControl29.Controls.Add(this.ceHandleBrowserCalls);
            this.groupControl29.Controls.Add(this.ceAlwaysRedirHome);
            this.groupControl29.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl29.Location = new System.Drawing.Point(0, 363);
            this.groupControl29.Name = "groupControl29";
            this.groupControl29.Size = new System.Drawing.Size(605, 425);
            this.groupControl29.TabIndex = 2;
            this.groupControl29.Text = "General:";
            // 
            // gcChrome
            // 
            this.gcChrome.Controls.Add(this.cbeProxyCEF);
            this.gcChrome.Controls.Add(this.lcProxyCEF);
            this.gcChrome.Controls.Add(this.ceEnableTabDragging);
            this.gcChrome.Controls.Add(this.ceDeveloperTools);
            this.gcChrome.Controls.Add(this.ceDisableUsbKeyboard);
            this.gcChrome.Controls.Add(this.ceHideExtensions);
            this.gcChrome.Controls.Add(this.teExtensionsPath);
            this.gcChrome.Controls.Add(this.ceExtensionsPath);
            this.gcChrome.Controls.Add(this.teUserAgent);
            this.gcChrome.Controls.Add(this.ceUserAgent);
            this.gcChrome.GroupStyle = DevExpress.Utils.GroupStyle.Light;
            this.gcChrome.Location = new System.Drawing.Point(23, 238);
            this.gcChrome.Name = "gcChrome";
            this.gcChrome.Size = new System.Drawing.Size(620, 171);
            this.gcChrome.TabIndex = 6;
            this.gcChrome.Text = "Chromium Embedded Engine Specific:";
            // 
            // cbeProxyCEF
            // 
            this.cbeProxyCEF.Location = new System.Drawing.Point(116, 134);
            this.cbeProxyCEF.Name = "cbeProxyCEF";
            this.cbeProxyCEF.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeProxyCEF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeProxyCEF.Size = new System.Drawing.Size(178, 20);
            this.cbeProxyCEF.TabIndex = 9;
            // 
            // lcProxyCEF
            // 
            this.lcProxyCEF.Location = new System.Drawing.Point(8, 137);
            this.lcProxyCEF.Name = "lcProxyCEF";
            this.lcProxyCEF.Size = new System.Drawing.Size(102, 13);
            this.lcProxyCEF.TabIndex = 8;
            this.lcProxyCEF.Text = "Proxy server control:";
            // 
            // ceEnableTabDragging
            // 
            this.ceEnableTabDragging.Location = new System.Drawing.Point(222, 109);
            this.ceEnableTabDragging.Name = "ceEnableTabDragging";
            this.ceEnableTabDragging.Properties.AutoWidth = true;
            this.ceEnableTabDragging.Properties.Caption = "Enabled dragging tabs to new window";
            this.ceEnableTabDragging.Size = new System.Drawing.Size(205, 20);
            this.ceEnableTabDragging.TabIndex = 7;
            this.ceEnableTabDragging.ToolTip = "Enable the ability to drag a browser tab out of the main window to a new pop-out window";
            // 
            // ceDeveloperTools
            // 
            this.ceDeveloperTools.Location = new System.Drawing.Point(5, 109);
            this.ceDeveloperTools.Name = "ceDeveloperTools";
            this.ceDeveloperTools.Properties.AutoWidth = true;
            this.ceDeveloperTools.Properties.Caption = "Show developer tools on context menu";
            this.ceDeveloperTools.Size = new System.Drawing.Size(210, 20);
            this.ceDeveloperTools.TabIndex = 6;
            this.ceDeveloperTools.ToolTip = "When checked the show/hide developer tools will be available when right-clicking on a web page";
            // 
            // ceDisableUsbKeyboard
            // 
            this.ceDisableUsbKeyboard.Location = new System.Drawing.Point(222, 84);
            this.ceDisableUsbKeyboard.Name = "ceDisableUsbKeyboard";
            this.ceDisableUsbKeyboard.Properties.AutoWidth = true;
            this.ceDisableUsbKeyboard.Properties.Caption = "Disable USB keyboard auto-detect";
            this.ceDisableUsbKeyboard.Size = new System.Drawing.Size(187, 20);
            this.ceDisableUsbKeyboard.TabIndex = 5;
            this.ceDisableUsbKeyboard.ToolTip = "Disables usb keyboard auto-detection for touch based systems.";
            // 
            // ceHideExtensions
            // 
            this.ceHideExtensions.Location = new System.Drawing.Point(5, 84);
            this.ceHideExtensions.Name = "ceHideExtensions";
            this.ceHideExtensions.Properties.AutoWidth = true;
            this.ceHideExtensions.Properties.Caption = "Hide extensions button";
            this.ceHideExtensions.Size = new System.Drawing.Size(134, 20);
            this.ceHideExtensions.TabIndex = 4;
            this.ceHideExtensions.ToolTip = "Hides the show extension buttons menu shown when extensions are loaded";
            // 
            // teExtensionsPath
            // 
            this.teExtensionsPath.Enabled = false;
            this.teExtensionsPath.Location = new System.Drawing.Point(167, 59);
            this.teExtensionsPath.Name = "teExtensionsPath";
            this.teExtensionsPath.Size = new System.Drawing.Size(429, 20);
            this.teExtensionsPath.TabIndex = 3;
            this.teExtensionsPath.ToolTip = "The full local path the Chromium Embedded engine should load extensions from.";
            // 
            // ceExtensionsPath
            // 
            this.ceExtensionsPath.Location = new System.Drawing.Point(5, 59);
            this.ceExtensionsPath.Name = "ceExtensionsPath";
            this.ceExtensionsPath.Properties.AutoWidth = true;
            this.ceExtensionsPath.Properties.Caption = "Override extensions path:";
            this.ceExtensionsPath.Size = new System.Drawing.Size(149, 20);
            this.ceExtensionsPath.TabIndex = 2;
            this.ceExtensionsPath.ToolTip = "The full local path the Chromium Embedded engine should load extensions from.";
            this.ceExtensionsPath.CheckedChanged += new System.EventHandler(this.ceExtensionsPath_CheckedChanged);
            // 
            // teUserAgent
            // 
            this.teUserAgent.Enabled = false;
            this.teUserAgent.Location = new System.Drawing.Point(167, 34);
            this.teUserAgent.Name = "teUserAgent";
            this.teUserAgent.Size = new System.Drawing.Size(429, 20);
            this.teUserAgent.TabIndex = 1;
            this.teUserAgent.ToolTip = "The user agent string the Chromium Embedded engine should send to web sites.";
            // 
            // ceUserAgent
            // 
            this.ceUserAgent.Location = new System.Drawing.Point(5, 34);
            this.ceUserAgent.Name = "ceUserAgent";
            this.ceUserAgent.Properties.AutoWidth = true;
            this.ceUserAgent.Properties.Caption = "Override user agent string:";
            this.ceUserAgent.Size = new System.Drawing.Size(154, 20);
            this.ceUserAgent.TabIndex = 0;
            this.ceUserAgent.ToolTip = "The user agent string the Chromium Embedded engine should send to web sites.";
            this.ceUserAgent.CheckedChanged += new System.EventHandler(this.ceUserAgent_CheckedChanged);
            // 
            // gcInternetExplorer
            // 
            this.gcInternetExplorer.Controls.Add(this.ceDisableCertRevocationChecking);
            this.gcInternetExplorer.Controls.Add(this.ceRequireHttpsInTrustedZone);
            this.gcInternetExplorer.Controls.Add(this.cePrintDirectly);
            this.gcInternetExplorer.Controls.Add(this.rgBrowserStandardsMode);
            this.gcInternetExplorer.Controls.Add(this.ceEnableBrowserStandardsMode);
            this.gcInternetExplorer.GroupStyle = DevExpress.Utils.GroupStyle.Light;
            this.gcInternetExplorer.Location = new System.Drawing.Point(23, 111);
            this.gcInternetExplorer.Name = "gcInternetExplorer";
            this.gcInternetExplorer.Size = new System.Drawing.Size(620, 121);
            this.gcInternetExplorer.TabIndex = 5;
            this.gcInternetExplorer.Text = "Internet Explorer Engine Specific:";
            // 
            // ceDisableCertRevocationChecking
            // 
            this.ceDisableCertRevocationChecking.Location = new System.Drawing.Point(5, 84);
            this.ceDisableCertRevocationChecking.Name = "ceDisableCertRevocationChecking";
            this.ceDisableCertRevocationChecking.Properties.AutoWidth = true;
            this.ceDisableCertRevocationChecking.Properties.Caption = "Disable server certificate revocation checking";
            this.ceDisableCertRevocationChecking.Size = new System.Drawing.Size(240, 20);
            this.ceDisableCertRevocationChecking.TabIndex = 4;
            this.ceDisableCertRevocationChecking.Tag = "";
            this.ceDisableCertRevocationChecking.ToolTip = "When enabled, SSL errors will be detected and circumvented.";
            // 
            // ceRequireHttpsInTrustedZone
            // 
            this.ceRequireHttpsInTrustedZone.Location = new System.Drawing.Point(222, 59);
            this.ceRequireHttpsInTrustedZone.Name = "ceRequireHttpsInTrustedZone";
            this.ceRequireHttpsInTrustedZone.Properties.AutoWidth = true;
            this.ceRequireHttpsInTrustedZone.Properties.Caption = "Require server verification (https) for all sites in the trusted zone";
            this.ceRequireHttpsInTrustedZone.Size = new System.Drawing.Size(335, 20);
            this.ceRequireHttpsInTrustedZone.TabIndex = 3;
            // 
            // cePrintDirectly
            // 
            this.cePrintDirectly.Location = new System.Drawing.Point(5, 59);
            this.cePrintDirectly.Name = "cePrintDirectly";
            this.cePrintDirectly.Properties.AutoWidth = true;
            this.cePrintDirectly.Properties.Caption = "Print directly to printer";
            this.cePrintDirectly.Size = new System.Drawing.Size(131, 20);
            this.cePrintDirectly.TabIndex = 2;
            // 
            // rgBrowserStandardsMode
            // 
            this.rgBrowserStandardsMode.Enabled = false;
            this.rgBrowserStandardsMode.Location = new System.Drawing.Point(187, 32);
            this.rgBrowserStandardsMode.Name = "rgBrowserStandardsMode";
            this.rgBrowserStandardsMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgBrowserStandardsMode.Properties.Appearance.Options.UseBackColor = true;
            this.rgBrowserStandardsMode.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgBrowserStandardsMode.Properties.Columns = 6;
            this.rgBrowserStandardsMode.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Default"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "IE7"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "IE8"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "IE9"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "IE10"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "IE11")});
            this.rgBrowserStandardsMode.Size = new System.Drawing.Size(400, 24);
            this.rgBrowserStandardsMode.TabIndex = 1;
            // 
            // ceEnableBrowserStandardsMode
            // 
            this.ceEnableBrowserStandardsMode.Location = new System.Drawing.Point(5, 34);
            this.ceEnableBrowserStandardsMode.Name = "ceEnableBrowserStandardsMode";
            this.ceEnableBrowserStandardsMode.Properties.AutoWidth = true;
            this.ceEnableBrowserStandardsMode.Properties.Caption = "Enable browser standards mode";
            this.ceEnableBrowserStandardsMode.Size = new System.Drawing.Size(177, 20);
            this.ceEnableBrowserStandardsMode.TabIndex = 0;
            this.ceEnableBrowserStandardsMode.Tag = "";
            this.ceEnableBrowserStandardsMode.CheckedChanged += new System.EventHandler(this.ceEnableBrowserStandardsMode_CheckedChanged);
            // 
            // ceBlockDownloads
            // 
            this.ceBlockDownloads.Location = new System.Drawing.Point(5, 84);
            this.ceBlockDownloads.Name = "ceBlockDownloads";
            this.ceBlockDownloads.Properties.AutoWidth = true;
            this.ceBlockDownloads.Properties.Caption = "Block file downloads";
            this.ceBlockDownloads.Size = new System.Drawing.Size(118, 20);
            this.ceBlockDownloads.TabIndex = 4;
            // 
            // ceClearBrowserCacheOnExit
            // 
            this.ceClearBrowserCacheOnExit.Location = new System.Drawing.Point(222, 59);
            this.ceClearBrowserCacheOnExit.Name = "ceClearBrowserCacheOnExit";
            this.ceClearBrowserCacheOnExit.Properties.AutoWidth = true;
            this.ceClearBrowserCacheOnExit.Properties.Caption = "Clear all browser caches on %PROD_NAME% close/restart";
            this.ceClearBrowserCacheOnExit.Size = new System.Drawing.Size(305, 20);
            this.ceClearBrowserCacheOnExit.TabIndex = 3;
            // 
            // ceDontBlockPopups
            // 
            this.ceDontBlockPopups.Location = new System.Drawing.Point(5, 59);
            this.ceDontBlockPopups.Name = "ceDontBlockPopups";
            this.ceDontBlockPopups.Properties.AutoWidth = true;
            this.ceDontBlockPopups.Properties.Caption = "Don't block popups";
            this.ceDontBlockPopups.Size = new System.Drawing.Size(113, 20);
            this.ceDontBlockPopups.TabIndex = 2;
            // 
            // ceHandleBrowserCalls
            // 
            this.ceHandleBrowserCalls.Location = new System.Drawing.Point(222, 34);
            this.ceHandleBrowserCalls.Name = "ceHandleBrowserCalls";
            this.ceHandleBrowserCalls.Properties.AutoWidth = true;
            this.ceHandleBrowserCalls.Properties.Caption = "Handle browser calls";
            this.ceHandleBrowserCalls.Size = new System.Drawing.Size(121, 20);
            this.ceHandleBrowserCalls.TabIndex = 1;
            this.ceHandleBrowserCalls.ToolTip = "This value will take control of the HTTP and HTTPS protocol's and display the urls in the %PROD_NAME% browser.";
            // 
            // ceAlwaysRedirHome
            // 
            this.ceAlwaysRedirHome.Location = new System.Drawing.Point(5, 34);
            this.ceAlwaysRedirHome.Name = "ceAlwaysRedirHome";
            this.ceAlwaysRedirHome.Properties.AutoWidth = true;
            this.ceAlwaysRedirHome.Properties.Caption = "Always redirect browser to home page";
            this.ceAlwaysRedirHome.Size = new System.Drawing.Size(208, 20);
            this.ceAlwaysRedirHome.TabIndex = 0;
            // 
            // gcVDIControls
            // 
            this.gcVDIControls.Controls.Add(this.ceManuallyLogOffRedirect);
            this.gcVDIControls.Controls.Add(this.ceClearSessionOnLogout);
            this.gcVDIControls.Controls.Add(this.ceDontLogoffRedirect);
            this.gcVDIControls.Controls.Add(this.ceBrowserLogOffOnSessionLaunch);
            this.gcVDIControls.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcVDIControls.Location = new System.Drawing.Point(0, 788);
            this.gcVDIControls.Name = "gcVDIControls";
            this.gcVDIControls.Size = new System.Drawing.Size(605, 142);
            this.gcVDIControls.TabIndex = 3;
            this.gcVDIControls.Text = "VDI Controls:";
            // 
            // ceManuallyLogOffRedirect
            // 
            this.ceManuallyLogOffRedirect.Location = new System.Drawing.Point(5, 110);
            this.ceManuallyLogOffRedirect.Name = "ceManuallyLogOffRedirect";
            this.ceManuallyLogOffRedirect.Properties.AutoWidth = true;
            this.ceManuallyLogOffRedirect.Properties.Caption = "Manual logoff redirect";
            this.ceManuallyLogOffRedirect.Size = new System.Drawing.Size(128, 20);
            this.ceManuallyLogOffRedirect.TabIndex = 3;
            // 
            // ceClearSessionOnLogout
            // 
            this.ceClearSessionOnLogout.Location = new System.Drawing.Point(5, 85);
            this.ceClearSessionOnLogout.Name = "ceClearSessionOnLogout";
            this.ceClearSessionOnLogout.Properties.AutoWidth = true;
            this.ceClearSessionOnLogout.Properties.Caption = "Clear web session after Citrix Web Interface / StoreFront logoff";
            this.ceClearSessionOnLogout.Size = new System.Drawing.Size(331, 20);
            this.ceClearSessionOnLogout.TabIndex = 2;
            this.ceClearSessionOnLogout.CheckedChanged += new System.EventHandler(this.ceClearSessionOnLogout_CheckedChanged);
            // 
            // ceDontLogoffRedirect
            // 
            this.ceDontLogoffRedirect.Location = new System.Drawing.Point(5, 60);
            this.ceDontLogoffRedirect.Name = "ceDontLogoffRedirect";
            this.ceDontLogoffRedirect.Properties.AutoWidth = true;
            this.ceDontLogoffRedirect.Properties.Caption = "Don't redirect from the logged off page back to the login page";
            this.ceDontLogoffRedirect.Size = new System.Drawing.Size(320, 20);
            this.ceDontLogoffRedirect.TabIndex = 1;
            this.ceDontLogoffRedirect.CheckedChanged += new System.EventHandler(this.ceDontLogoffRedirect_CheckedChanged);
            // 
            // ceBrowserLogOffOnSessionLaunch
            // 
            this.ceBrowserLogOffOnSessionLaunch.Location = new System.Drawing.Point(5, 35);
            this.ceBrowserLogOffOnSessionLaunch.Name = "ceBrowserLogOffOnSessionLaunch";
            this.ceBrowserLogOffOnSessionLaunch.Properties.AutoWidth = true;
            this.ceBrowserLogOffOnSessionLaunch.Properties.Caption = "Log out of Citrix Web Interface / StoreFront when a session is launched";
            this.ceBrowserLogOffOnSessionLaunch.Size = new System.Drawing.Size(367, 20);
            this.ceBrowserLogOffOnSessionLaunch.TabIndex = 0;
            // 
            // gcAppearance
            // 
            this.gcAppearance.Controls.Add(this.ceSuppressSSL);
            this.gcAppearance.Controls.Add(this.ceHideAudio);
            this.gcAppearance.Controls.Add(this.ceHideResetBrowserSession);
            this.gcAppearance.Controls.Add(this.ceClearCache);
            this.gcAppearance.Controls.Add(this.ceHideDownloads);
            this.gcAppearance.Controls.Add(this.ceHideGoButton);
            this.gcAppearance.Controls.Add(this.ceHidePrintButton);
            this.gcAppearance.Controls.Add(this.ceHideForwardBackNavButtons);
            this.gcAppearance.Controls.Add(this.ceHideProgressBar);
            this.gcAppearance.Controls.Add(this.ceDisableAllScriptingErrors);
            this.gcAppearance.Controls.Add(this.ceEnableBrowserShortcutKeys);
            this.gcAppearance.Controls.Add(this.ceHideUrlBar);
            this.gcAppearance.Controls.Add(this.CEDisableURLBar);
            this.gcAppearance.Controls.Add(this.ceEnableBrowserContextMenu);
            this.gcAppearance.Controls.Add(this.ceHideHomeButton);
            this.gcAppearance.Controls.Add(this.ceHideRefresh);
            this.gcAppearance.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcAppearance.Location = new System.Drawing.Point(0, 167);
            this.gcAppearance.Name = "gcAppearance";
            this.gcAppearance.Size = new System.Drawing.Size(605, 196);
            this.gcAppearance.TabIndex = 1;
            this.gcAppearance.Text = "General Appearance:";
            // 
            // ceSuppressSSL
            // 
            this.ceSuppressSSL.Location = new System.Drawing.Point(5, 159);
            this.ceSuppressSSL.Name = "ceSuppressSSL";
            this.ceSuppressSSL.Properties.AutoWidth = true;
            this.ceSuppressSSL.Properties.Caption = "Suppress SSL Warnings";
            this.ceSuppressSSL.Size = new System.Drawing.Size(135, 20);
            this.ceSuppressSSL.TabIndex = 15;
            this.ceSuppressSSL.Tag = "";
            this.ceSuppressSSL.ToolTip = "When enabled, SSL errors will be detected and circumvented.";
            // 
            // ceHideAudio
            // 
            this.ceHideAudio.Location = new System.Drawing.Point(423, 134);
            this.ceHideAudio.Name = "ceHideAudio";
            this.ceHideAudio.Properties.AutoWidth = true;
            this.ceHideAudio.Properties.Caption = "Hide Mute Button";
            this.ceHideAudio.Size = new System.Drawing.Size(106, 20);
            this.ceHideAudio.TabIndex = 14;
            this.ceHideAudio.Tag = "";
            this.ceHideAudio.ToolTip = "Hides the audio mute/unmte button on the browser menu.";
            this.ceHideAudio.Visible = false;
            // 
            // ceHideResetBrowserSession
            // 
            this.ceHideResetBrowserSession.Location = new System.Drawing.Point(222, 134);
            this.ceHideResetBrowserSession.Name = "ceHideResetBrowserSession";
            this.ceHideResetBrowserSession.Properties.AutoWidth = true;
            this.ceHideResetBrowserSession.Properties.Caption = "Hide Reset Browser Session";
            this.ceHideResetBrowserSession.Size = new System.Drawing.Size(156, 20);
            this.ceHideResetBrowserSession.TabIndex = 13;
            this.ceHideResetBrowserSession.Tag = "";
            // 
            // ceClearCache
            // 
            this.ceClearCache.Location = new System.Drawing.Point(5, 134);
            this.ceClearCache.Name = "ceClearCache";
            this.ceClearCache.Properties.AutoWidth = true;
            this.ceClearCache.Properties.Caption = "Enable Clear Cache";
            this.ceClearCache.Size = new System.Drawing.Size(116, 20);
            this.ceClearCache.TabIndex = 12;
            this.ceClearCache.Tag = "";
            // 
            // ceHideDownloads
            // 
            this.ceHideDownloads.Location = new System.Drawing.Point(423, 109);
            this.ceHideDownloads.Name = "ceHideDownloads";
            this.ceHideDownloads.Properties.AutoWidth = true;
            this.ceHideDownloads.Properties.Caption = "Hide Downloads Button";
            this.ceHideDownloads.Size = new System.Drawing.Size(134, 20);
            this.ceHideDownloads.TabIndex = 11;
            this.ceHideDownloads.Tag = "";
            this.ceHideDownloads.ToolTip = "Hides the downloads button on the browser menu.";
            // 
            // ceHideGoButton
            // 
            this.ceHideGoButton.Location = new System.Drawing.Point(222, 109);
            this.ceHideGoButton.Name = "ceHideGoButton";
            this.ceHideGoButton.Properties.AutoWidth = true;
            this.ceHideGoButton.Properties.Caption = "Hide Go Button";
            this.ceHideGoButton.Size = new System.Drawing.Size(95, 20);
            this.ceHideGoButton.TabIndex = 10;
            this.ceHideGoButton.Tag = "";
            this.ceHideGoButton.ToolTip = "Hides the home button on the browser menu.";
            // 
            // ceHidePrintButton
            // 
            this.ceHidePrintButton.Location = new System.Drawing.Point(5, 109);
            this.ceHidePrintButton.Name = "ceHidePrintButton";
            this.ceHidePrintButton.Properties.AutoWidth = true;
            this.ceHidePrintButton.Properties.Caption = "Hide Browser Print Button";
            this.ceHidePrintButton.Size = new System.Drawing.Size(146, 20);
            this.ceHidePrintButton.TabIndex = 9;
            this.ceHidePrintButton.ToolTip = "Hide the print button on the browser menu";
            // 
            // ceHideForwardBackNavButtons
            // 
            this.ceHideForwardBackNavButtons.Location = new System.Drawing.Point(423, 84);
            this.ceHideForwardBackNavButtons.Name = "ceHideForwardBackNavButtons";
            this.ceHideForwardBackNavButtons.Properties.AutoWidth = true;
            this.ceHideForwardBackNavButtons.Properties.Caption = "Hide Browser Forward and Back buttons";
            this.ceHideForwardBackNavButtons.Size = new System.Drawing.Size(215, 20);
            this.ceHideForwardBackNavButtons.TabIndex = 8;
            this.ceHideForwardBackNavButtons.Tag = "";
            this.ceHideForwardBackNavButtons.ToolTip = "Hides the back and forward buttons on the browser menu.";
            // 
            // ceHideProgressBar
            // 
            this.ceHideProgressBar.Location = new System.Drawing.Point(222, 84);
            this.ceHideProgressBar.Name = "ceHideProgressBar";
            this.ceHideProgressBar.Properties.AutoWidth = true;
            this.ceHideProgressBar.Properties.Caption = "Hide Progress Bar";
            this.ceHideProgressBar.Size = new System.Drawing.Size(108, 20);
            this.ceHideProgressBar.TabIndex = 7;
            this.ceHideProgressBar.Tag = "";
            this.ceHideProgressBar.ToolTip = "Hides the browser navigation indicator on the browser menu.";
            // 
            // ceDisableAllScriptingErrors
            // 
            this.ceDisableAllScriptingErrors.Location = new System.Drawing.Point(5, 84);
            this.ceDisableAllScriptingErrors.Name = "ceDisableAllScriptingErrors";
            this.ceDisableAllScriptingErrors.Properties.AutoWidth = true;
            this.ceDisableAllScriptingErrors.Properties.Caption = "Disable All Scripting Errors";
            this.ceDisableAllScriptingErrors.Size = new System.Drawing.Size(147, 20);
            this.ceDisableAllScriptingErrors.TabIndex = 6;
            this.ceDisableAllScriptingErrors.ToolTip = "Supresses and scriptng errors raised by the browser";
            // 
            // ceEnableBrowserShortcutKeys
            // 
            this.ceEnableBrowserShortcutKeys.Location = new System.Drawing.Point(423, 59);
            this.ceEnableBrowserShortcutKeys.Name = "ceEnableBrowserShortcutKeys";
            this.ceEnableBrowserShortcutKeys.Properties.AutoWidth = true;
            this.ceEnableBrowserShortcutKeys.Properties.Caption = "Enable Browser Shortcut Keys";
            this.ceEnableBrowserShortcutKeys.Size = new System.Drawing.Size(167, 20);
            this.ceEnableBrowserShortcutKeys.TabIndex = 5;
            this.ceEnableBrowserShortcutKeys.Tag = "";
            this.ceEnableBrowserShortcutKeys.ToolTip = "Enables the browser shortcuts (F5, backspace, etc) on the browser object.";
            // 
            // ceHideUrlBar
            // 
            this.ceHideUrlBar.Location = new System.Drawing.Point(222, 59);
            this.ceHideUrlBar.Name = "ceHideUrlBar";
            this.ceHideUrlBar.Properties.AutoWidth = true;
            this.ceHideUrlBar.Properties.Caption = "Hide Address Bar";
            this.ceHideUrlBar.Size = new System.Drawing.Size(105, 20);
            this.ceHideUrlBar.TabIndex = 4;
            this.ceHideUrlBar.Tag = "";
            this.ceHideUrlBar.ToolTip = "Hides the address bar on the browser menu bar.";
            // 
            // CEDisableURLBar
            // 
            this.CEDisableURLBar.Location = new System.Drawing.Point(5, 59);
            this.CEDisableURLBar.Name = "CEDisableURLBar";
            this.CEDisableURLBar.Properties.AutoWidth = true;
            this.CEDisableURLBar.Properties.Caption = "Disable Address bar editing";
            this.CEDisableURLBar.Size = new System.Drawing.Size(153, 20);
            this.CEDisableURLBar.TabIndex = 3;
            this.CEDisableURLBar.Tag = "";
            this.CEDisableURLBar.ToolTip = "When enabled, if the browser address bar is visible, it will be read only.";
            // 
            // ceEnableBrowserContextMenu
            // 
            this.ceEnableBrowserContextMenu.Location = new System.Drawing.Point(423, 34);
            this.ceEnableBrowserContextMenu.Name = "ceEnableBrowserContextMenu";
            this.ceEnableBrowserContextMenu.Properties.AutoWidth = true;
            this.ceEnableBrowserContextMenu.Properties.Caption = "Enable Browser Context Menu";
            this.ceEnableBrowserContextMenu.Size = new System.Drawing.Size(168, 20);
            this.ceEnableBrowserContextMenu.TabIndex = 2;
            this.ceEnableBrowserContextMenu.Tag = "";
            this.ceEnableBrowserContextMenu.ToolTip = "Enables the 'right click' context menu on the browser object.";
            // 
            // ceHideHomeButton
            // 
            this.ceHideHomeButton.Location = new System.Drawing.Point(222, 34);
            this.ceHideHomeButton.Name = "ceHideHomeButton";
            this.ceHideHomeButton.Properties.AutoWidth = true;
            this.ceHideHomeButton.Properties.Caption = "Hide Home Button";
            this.ceHideHomeButton.Size = new System.Drawing.Size(109, 20);
            this.ceHideHomeButton.TabIndex = 1;
            this.ceHideHomeButton.Tag = "";
            this.ceHideHomeButton.ToolTip = "Hides the home button on the browser menu.";
            // 
            // ceHideRefresh
            // 
            this.ceHideRefresh.Location = new System.Drawing.Point(5, 34);
            this.ceHideRefresh.Name = "ceHideRefresh";
            this.ceHideRefresh.Properties.AutoWidth = true;
            this.ceHideRefresh.Properties.Caption = "Hide Refresh Button";
            this.ceHideRefresh.Size = new System.Drawing.Size(116, 20);
            this.ceHideRefresh.TabIndex = 0;
            this.ceHideRefresh.Tag = "";
            // 
            // gcSecureBrowser
            // 
            this.gcSecureBrowser.Controls.Add(this.cbeBrowserEngine);
            this.gcSecureBrowser.Controls.Add(this.labelBrowserEngine);
            this.gcSecureBrowser.Controls.Add(this.ceOpenLinkInNewTab);
            this.gcSecureBrowser.Controls.Add(this.ceEnableTabbedBrowsing);
            this.gcSecureBrowser.Controls.Add(this.teBrowserTabCaption);
            this.gcSecureBrowser.Controls.Add(this.CeBrowserTabCaption);
            this.gcSecureBrowser.Controls.Add(this.ceDisplayBrowserFirst);
            this.gcSecureBrowser.Controls.Add(this.ceSecureBrowserEnable);
            this.gcSecureBrowser.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcSecureBrowser.Location = new System.Drawing.Point(0, 0);
            this.gcSecureBrowser.Name = "gcSecureBrowser";
            this.gcSecureBrowser.Size = new System.Drawing.Size(605, 167);
            this.gcSecureBrowser.TabIndex = 0;
            this.gcSecureBrowser.Text = "Secure Browser:";
            // 
            // cbeBrowserEngine
            // 
            this.cbeBrowserEngine.Location = new System.Drawing.Point(163, 130);
            this.cbeBrowserEngine.Name = "cbeBrowserEngine";
            this.cbeBrowserEngine.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeBrowserEngine.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeBrowserEngine.Size = new System.Drawing.Size(214, 20);
            this.cbeBrowserEngine.TabIndex = 7;
            // 
            // labelBrowserEngine
            // 
            this.labelBrowserEngine.Location = new System.Drawing.Point(23, 133);
            this.labelBrowserEngine.Name = "labelBrowserEngine";
            this.labelBrowserEngine.Size = new System.Drawing.Size(116, 13);
            this.labelBrowserEngine.TabIndex = 6;
            this.labelBrowserEngine.Text = "Default browser engine:";
            // 
            // ceOpenLinkInNewTab
            // 
            this.ceOpenLinkInNewTab.Enabled = false;
            this.ceOpenLinkInNewTab.Location = new System.Drawing.Point(163, 105);
            this.ceOpenLinkInNewTab.Name = "ceOpenLinkInNewTab";
            this.ceOpenLinkInNewTab.Properties.AutoWidth = true;
            this.ceOpenLinkInNewTab.Properties.Caption = "Always open link in a new tab";
            this.ceOpenLinkInNewTab.Size = new System.Drawing.Size(164, 20);
            this.ceOpenLinkInNewTab.TabIndex = 5;
            this.ceOpenLinkInNewTab.Tag = "";
            // 
            // ceEnableTabbedBrowsing
            // 
            this.ceEnableTabbedBrowsing.Location = new System.Drawing.Point(5, 105);
            this.ceEnableTabbedBrowsing.Name = "ceEnableTabbedBrowsing";
            this.ceEnableTabbedBrowsing.Properties.AutoWidth = true;
            this.ceEnableTabbedBrowsing.Properties.Caption = "Enable tabbed browsing";
            this.ceEnableTabbedBrowsing.Size = new System.Drawing.Size(138, 20);
            this.ceEnableTabbedBrowsing.TabIndex = 4;
            this.ceEnableTabbedBrowsing.Tag = "";
            this.ceEnableTabbedBrowsing.CheckedChanged += new System.EventHandler(this.ceEnableTabbedBrowsing_CheckedChanged);
            // 
            // teBrowserTabCaption
            // 
            this.teBrowserTabCaption.Enabled = false;
            this.teBrowserTabCaption.Location = new System.Drawing.Point(163, 80);
            this.teBrowserTabCaption.Name = "teBrowserTabCaption";
            this.teBrowserTabCaption.Size = new System.Drawing.Size(456, 20);
            this.teBrowserTabCaption.TabIndex = 3;
            this.teBrowserTabCaption.ToolTip = "The wording you wish to use on the tooltip or ribbon button for the brower tab.";
            // 
            // CeBrowserTabCaption
            // 
            this.CeBrowserTabCaption.Location = new System.Drawing.Point(5, 80);
            this.CeBrowserTabCaption.Name = "CeBrowserTabCaption";
            this.CeBrowserTabCaption.Properties.AutoWidth = true;
            this.CeBrowserTabCaption.Properties.Caption = "Use browser icon Caption:";
            this.CeBrowserTabCaption.Size = new System.Drawing.Size(149, 20);
            this.CeBrowserTabCaption.TabIndex = 2;
            this.CeBrowserTabCaption.ToolTip = "Change the wording on the tooltip or ribbon button for the browser tab.";
            this.CeBrowserTabCaption.CheckedChanged += new System.EventHandler(this.CeBrowserTabCaption_CheckedChanged);
            // 
            // ceDisplayBrowserFirst
            // 
            this.ceDisplayBrowserFirst.Location = new System.Drawing.Point(5, 55);
            this.ceDisplayBrowserFirst.Name = "ceDisplayBrowserFirst";
            this.ceDisplayBrowserFirst.Properties.AutoWidth = true;
            this.ceDisplayBrowserFirst.Properties.Caption = "Display the browser first";
            this.ceDisplayBrowserFirst.Size = new System.Drawing.Size(140, 20);
            this.ceDisplayBrowserFirst.TabIndex = 1;
            this.ceDisplayBrowserFirst.Tag = "";
            // 
            // ceSecureBrowserEnable
            // 
            this.ceSecureBrowserEnable.Location = new System.Drawing.Point(5, 30);
            this.ceSecureBrowserEnable.Name = "ceSecureBrowserEnable";
            this.ceSecureBrowserEnable.Properties.AutoWidth = true;
            this.ceSecureBrowserEnable.Properties.Caption = "Enable the Secure Browser";
            this.ceSecureBrowserEnable.Size = new System.Drawing.Size(152, 20);
            this.ceSecureBrowserEnable.TabIndex = 0;
            this.ceSecureBrowserEnable.Tag = "";
            // 
            // SecureBrowser
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Secure Browser";
            this.Controls.Add(this.gcVDIControls);
            this.Controls.Add(this.groupControl29);
            this.Controls.Add(this.gcAppearance);
            this.Controls.Add(this.gcSecureBrowser);
            this.Name = "SecureBrowser";
            this.Size = new System.Drawing.Size(605, 905);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl29)).EndInit();
            this.groupControl29.ResumeLayout(false);
            this.groupControl29.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcChrome)).EndInit();
            this.gcChrome.ResumeLayout(false);
            this.gcChrome.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeProxyCEF.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableTabDragging.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeveloperTools.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUsbKeyboard.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideExtensions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teExtensionsPath.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExtensionsPath.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUserAgent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUserAgent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcInternetExplorer)).EndInit();
            this.gcInternetExplorer.ResumeLayout(false);
            this.gcInternetExplorer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableCertRevocationChecking.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRequireHttpsInTrustedZone.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrintDirectly.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgBrowserStandardsMode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserStandardsMode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBlockDownloads.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearBrowserCacheOnExit.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontBlockPopups.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHandleBrowserCalls.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysRedirHome.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcVDIControls)).EndInit();
            this.gcVDIControls.ResumeLayout(false);
            this.gcVDIControls.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceManuallyLogOffRedirect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearSessionOnLogout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontLogoffRedirect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserLogOffOnSessionLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAppearance)).EndInit();
            this.gcAppearance.ResumeLayout(false);
            this.gcAppearance.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSuppressSSL.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAudio.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideResetBrowserSession.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceClearCache.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDownloads.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideGoButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHidePrintButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideForwardBackNavButtons.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideProgressBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableAllScriptingErrors.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserShortcutKeys.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideUrlBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CEDisableURLBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableBrowserContextMenu.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideHomeButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRefresh.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSecureBrowser)).EndInit();
            this.gcSecureBrowser.ResumeLayout(false);
            this.gcSecureBrowser.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenLinkInNewTab.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableTabbedBrowsing.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teBrowserTabCaption.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeBrowserTabCaption.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayBrowserFirst.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecureBrowserEnable.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal DevExpress.XtraEditors.CheckEdit ceRequireHttpsInTrustedZone;
        internal DevExpress.XtraEditors.CheckEdit ceHandleBrowserCalls;
        internal DevExpress.XtraEditors.CheckEdit cePrintDirectly;
        internal DevExpress.XtraEditors.CheckEdit ceDontBlockPopups;
        internal DevExpress.XtraEditors.CheckEdit ceAlwaysRedirHome;
        internal DevExpress.XtraEditors.CheckEdit ceManuallyLogOffRedirect;
        internal DevExpress.XtraEditors.CheckEdit ceDontLogoffRedirect;
        internal DevExpress.XtraEditors.CheckEdit ceBrowserLogOffOnSessionLaunch;
        internal DevExpress.XtraEditors.CheckEdit ceHideResetBrowserSession;
        internal DevExpress.XtraEditors.CheckEdit ceClearCache;
        internal DevExpress.XtraEditors.CheckEdit ceHideGoButton;
        internal DevExpress.XtraEditors.CheckEdit ceEnableBrowserStandardsMode;
        internal DevExpress.XtraEditors.RadioGroup rgBrowserStandardsMode;
        internal DevExpress.XtraEditors.CheckEdit ceDisableCertRevocationChecking;
        internal DevExpress.XtraEditors.CheckEdit ceHideForwardBackNavButtons;
        internal DevExpress.XtraEditors.CheckEdit ceHidePrintButton;
        internal DevExpress.XtraEditors.CheckEdit ceSuppressSSL;
        internal DevExpress.XtraEditors.CheckEdit ceHideUrlBar;
        internal DevExpress.XtraEditors.CheckEdit ceDisableAllScriptingErrors;
        internal DevExpress.XtraEditors.CheckEdit ceEnableBrowserShortcutKeys;
        internal DevExpress.XtraEditors.CheckEdit ceEnableBrowserContextMenu;
        internal DevExpress.XtraEditors.CheckEdit CEDisableURLBar;
        internal DevExpress.XtraEditors.CheckEdit ceHideProgressBar;
        internal DevExpress.XtraEditors.CheckEdit ceHideRefresh;
        internal DevExpress.XtraEditors.CheckEdit ceHideHomeButton;
        internal DevExpress.XtraEditors.CheckEdit ceOpenLinkInNewTab;
        internal DevExpress.XtraEditors.CheckEdit ceEnableTabbedBrowsing;
        internal DevExpress.XtraEditors.CheckEdit ceDisplayBrowserFirst;
        internal DevExpress.XtraEditors.TextEdit teBrowserTabCaption;
        internal DevExpress.XtraEditors.CheckEdit CeBrowserTabCaption;
        internal DevExpress.XtraEditors.CheckEdit ceSecureBrowserEnable;
        private DevExpress.XtraEditors.GroupControl groupControl29;
        private DevExpress.XtraEditors.GroupControl gcVDIControls;
        private DevExpress.XtraEditors.GroupControl gcAppearance;
        private DevExpress.XtraEditors.GroupControl gcSecureBrowser;
        internal DevExpress.XtraEditors.CheckEdit ceClearBrowserCacheOnExit;
        internal DevExpress.XtraEditors.CheckEdit ceClearSessionOnLogout;
        private DevExpress.XtraEditors.ComboBoxEdit cbeBrowserEngine;
        private DevExpress.XtraEditors.LabelControl labelBrowserEngine;
        internal DevExpress.XtraEditors.CheckEdit ceBlockDownloads;
        internal DevExpress.XtraEditors.CheckEdit ceHideDownloads;
        private DevExpress.XtraEditors.GroupControl gcInternetExplorer;
        private DevExpress.XtraEditors.GroupControl gcChrome;
        internal DevExpress.XtraEditors.TextEdit teUserAgent;
        internal DevExpress.XtraEditors.CheckEdit ceUserAgent;
        internal DevExpress.XtraEditors.TextEdit teExtensionsPath;
        internal DevExpress.XtraEditors.CheckEdit ceExtensionsPath;
        internal DevExpress.XtraEditors.CheckEdit ceDisableUsbKeyboard;
        internal DevExpress.XtraEditors.CheckEdit ceHideAudio;
        internal DevExpress.XtraEditors.CheckEdit ceHideExtensions;
        internal DevExpress.XtraEditors.CheckEdit ceDeveloperTools;
        internal DevExpress.XtraEditors.CheckEdit ceEnableTabDragging;
        private DevExpress.XtraEditors.ComboBoxEdit cbeProxyCEF;
        private DevExpress.XtraEditors.LabelControl lcProxyCEF;
    }
}
