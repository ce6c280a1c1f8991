using System.Windows.Forms;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class VDIConnectors
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.GroupControl15 = new DevExpress.XtraEditors.GroupControl();
            this.ceAlwaysOnTop = new DevExpress.XtraEditors.CheckEdit();
            this.rgUSBonInsert = new DevExpress.XtraEditors.RadioGroup();
            this.rgUSBonStart = new DevExpress.XtraEditors.RadioGroup();
            this.lblUSBinsert = new DevExpress.XtraEditors.LabelControl();
            this.lblUSBstart = new DevExpress.XtraEditors.LabelControl();
            this.ceViewDisableShademenubar = new DevExpress.XtraEditors.CheckEdit();
            this.ceLetViewAutheticate = new DevExpress.XtraEditors.CheckEdit();
            this.ceviewDisablecurrentuseropt = new DevExpress.XtraEditors.CheckEdit();
            this.ceViewDisableCertchecking = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl14 = new DevExpress.XtraEditors.GroupControl();
            this.ceRDSDisableConnectionBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceRDSEnableSSORDGatewayConnections = new DevExpress.XtraEditors.CheckEdit();
            this.ceRDSDisableIdentityChecking = new DevExpress.XtraEditors.CheckEdit();
            this.ceRDSUnpinConnectionBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceRDSDontRemoveCertPrompt = new DevExpress.XtraEditors.CheckEdit();
            this.groupControl8 = new DevExpress.XtraEditors.GroupControl();
            this.ceDontDisplayDesktopRestartErrors = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowDesktopRestart = new DevExpress.XtraEditors.CheckEdit();
            this.cePromptWhenPasswordExpiring = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableDesktopViewerFullScreenStartup = new DevExpress.XtraEditors.CheckEdit();
            this.ceSFUseDesktopViewer = new DevExpress.XtraEditors.CheckEdit();
            this.ceCitrixSSOGPO = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableCDViewer = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontAutoAcceptCitrixPrompts = new DevExpress.XtraEditors.CheckEdit();
            this.cePreLaunchReceiver = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl32 = new DevExpress.XtraEditors.GroupControl();
            this.sbAddConnector = new DevExpress.XtraEditors.SimpleButton();
            this.ceDisplayConnectorNameOnErrors = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorDisableTLS10 = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorDisableSSL30 = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl35 = new DevExpress.XtraEditors.LabelControl();
            this.ceConnectorTLS12 = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorTLS11 = new DevExpress.XtraEditors.CheckEdit();
            this.sbRemoveConnector = new DevExpress.XtraEditors.SimpleButton();
            this.sbEditConnector = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddHorizonConnector = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddRDSConnector = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddSFConnector = new DevExpress.XtraEditors.SimpleButton();
            this.lvConnectors = new System.Windows.Forms.ListView();
            this.ColumnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.ColumnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.ColumnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.ColumnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.cmsConnectors = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.ceAllowOtherConnectors = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl15)).BeginInit();
            this.GroupControl15.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysOnTop.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgUSBonInsert.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgUSBonStart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewDisableShademenubar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLetViewAutheticate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceviewDisablecurrentuseropt.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewDisableCertchecking.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl14)).BeginInit();
            this.GroupControl14.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDisableConnectionBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSEnableSSORDGatewayConnections.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDisableIdentityChecking.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSUnpinConnectionBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDontRemoveCertPrompt.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl8)).BeginInit();
            this.groupControl8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontDisplayDesktopRestartErrors.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowDesktopRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptWhenPasswordExpiring.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableDesktopViewerFullScreenStartup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFUseDesktopViewer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCitrixSSOGPO.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableCDViewer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAutoAcceptCitrixPrompts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreLaunchReceiver.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).BeginInit();
            this.GroupControl32.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayConnectorNameOnErrors.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDisableTLS10.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDisableSSL30.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorTLS12.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorTLS11.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowOtherConnectors.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl15
            // 
            this.GroupControl15.Controls.Add(this.ceAlwaysOnTop);
            this.GroupControl15.Controls.Add(this.rgUSBonInsert);
            this.GroupControl15.Controls.Add(this.rgUSBonStart);
            this.GroupControl15.Controls.Add(this.lblUSBinsert);
            this.GroupControl15.Controls.Add(this.lblUSBstart);
            this.GroupControl15.Controls.Add(this.ceViewDisableShademenubar);
            this.GroupControl15.Controls.Add(this.ceLetViewAutheticate);
            this.GroupControl15.Controls.Add(this.ceviewDisablecurrentuseropt);
            this.GroupControl15.Controls.Add(this.ceViewDisableCertchecking);
            this.GroupControl15.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl15.Location = new System.Drawing.Point(0, 575);
            this.GroupControl15.Name = "GroupControl15";
            this.GroupControl15.Size = new System.Drawing.Size(738, 201);
            this.GroupControl15.TabIndex = 3;
            this.GroupControl15.Text = "VMware Horizon Integration Options:";
            // 
            // ceAlwaysOnTop
            // 
            this.ceAlwaysOnTop.Location = new System.Drawing.Point(7, 74);
            this.ceAlwaysOnTop.Name = "ceAlwaysOnTop";
            this.ceAlwaysOnTop.Properties.Caption = "Show Horizon View window always on top of %PROD_NAME% window";
            this.ceAlwaysOnTop.Size = new System.Drawing.Size(322, 20);
            this.ceAlwaysOnTop.TabIndex = 4;
            // 
            // rgUSBonInsert
            // 
            this.rgUSBonInsert.EditValue = 0;
            this.rgUSBonInsert.Location = new System.Drawing.Point(317, 122);
            this.rgUSBonInsert.Name = "rgUSBonInsert";
            this.rgUSBonInsert.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgUSBonInsert.Properties.Appearance.Options.UseBackColor = true;
            this.rgUSBonInsert.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgUSBonInsert.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Enabled"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Disabled"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Allow user to decide")});
            this.rgUSBonInsert.Size = new System.Drawing.Size(152, 82);
            this.rgUSBonInsert.TabIndex = 8;
            // 
            // rgUSBonStart
            // 
            this.rgUSBonStart.EditValue = 0;
            this.rgUSBonStart.Location = new System.Drawing.Point(21, 122);
            this.rgUSBonStart.Name = "rgUSBonStart";
            this.rgUSBonStart.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgUSBonStart.Properties.Appearance.Options.UseBackColor = true;
            this.rgUSBonStart.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgUSBonStart.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Enabled"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Disabled"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Allow user to decide")});
            this.rgUSBonStart.Size = new System.Drawing.Size(152, 82);
            this.rgUSBonStart.TabIndex = 6;
            // 
            // lblUSBinsert
            // 
            this.lblUSBinsert.Location = new System.Drawing.Point(303, 103);
            this.lblUSBinsert.Name = "lblUSBinsert";
            this.lblUSBinsert.Size = new System.Drawing.Size(202, 13);
            this.lblUSBinsert.TabIndex = 7;
            this.lblUSBinsert.Text = "Automatically Connect USB when Inserted";
            // 
            // lblUSBstart
            // 
            this.lblUSBstart.Location = new System.Drawing.Point(7, 103);
            this.lblUSBstart.Name = "lblUSBstart";
            this.lblUSBstart.Size = new System.Drawing.Size(183, 13);
            this.lblUSBstart.TabIndex = 5;
            this.lblUSBstart.Text = "Automatically Connect USB on Startup";
            // 
            // ceViewDisableShademenubar
            // 
            this.ceViewDisableShademenubar.Location = new System.Drawing.Point(303, 49);
            this.ceViewDisableShademenubar.Name = "ceViewDisableShademenubar";
            this.ceViewDisableShademenubar.Properties.Caption = "Disable the Horizon client shade menu bar";
            this.ceViewDisableShademenubar.Size = new System.Drawing.Size(237, 20);
            this.ceViewDisableShademenubar.TabIndex = 3;
            this.ceViewDisableShademenubar.CheckedChanged += new System.EventHandler(this.ceViewDisableShademenubar_CheckedChanged);
            // 
            // ceLetViewAutheticate
            // 
            this.ceLetViewAutheticate.Location = new System.Drawing.Point(303, 24);
            this.ceLetViewAutheticate.Name = "ceLetViewAutheticate";
            this.ceLetViewAutheticate.Properties.Caption = "Let the Horizon Client handle authentication";
            this.ceLetViewAutheticate.Size = new System.Drawing.Size(237, 20);
            this.ceLetViewAutheticate.TabIndex = 1;
            // 
            // ceviewDisablecurrentuseropt
            // 
            this.ceviewDisablecurrentuseropt.Location = new System.Drawing.Point(7, 49);
            this.ceviewDisablecurrentuseropt.Name = "ceviewDisablecurrentuseropt";
            this.ceviewDisablecurrentuseropt.Properties.Caption = "Disable \'login as current user\' option";
            this.ceviewDisablecurrentuseropt.Size = new System.Drawing.Size(194, 20);
            this.ceviewDisablecurrentuseropt.TabIndex = 2;
            // 
            // ceViewDisableCertchecking
            // 
            this.ceViewDisableCertchecking.Location = new System.Drawing.Point(7, 24);
            this.ceViewDisableCertchecking.Name = "ceViewDisableCertchecking";
            this.ceViewDisableCertchecking.Properties.Caption = "Disable certificate checking in Horizon Client";
            this.ceViewDisableCertchecking.Size = new System.Drawing.Size(233, 20);
            this.ceViewDisableCertchecking.TabIndex = 0;
            // 
            // GroupControl14
            // 
            this.GroupControl14.Controls.Add(this.ceRDSDisableConnectionBar);
            this.GroupControl14.Controls.Add(this.ceRDSEnableSSORDGatewayConnections);
            this.GroupControl14.Controls.Add(this.ceRDSDisableIdentityChecking);
            this.GroupControl14.Controls.Add(this.ceRDSUnpinConnectionBar);
            this.GroupControl14.Controls.Add(this.ceRDSDontRemoveCertPrompt);
            this.GroupControl14.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl14.Location = new System.Drawing.Point(0, 458);
            this.GroupControl14.Name = "GroupControl14";
            this.GroupControl14.Size = new System.Drawing.Size(738, 117);
            this.GroupControl14.TabIndex = 2;
            this.GroupControl14.Text = "Microsoft RDS Integration Options:";
            // 
            // ceRDSDisableConnectionBar
            // 
            this.ceRDSDisableConnectionBar.Location = new System.Drawing.Point(303, 49);
            this.ceRDSDisableConnectionBar.Name = "ceRDSDisableConnectionBar";
            this.ceRDSDisableConnectionBar.Properties.Caption = "Disable the RDP Client Connection bar";
            this.ceRDSDisableConnectionBar.Size = new System.Drawing.Size(206, 20);
            this.ceRDSDisableConnectionBar.TabIndex = 3;
            this.ceRDSDisableConnectionBar.CheckedChanged += new System.EventHandler(this.ceRDSDisableConnectionBar_CheckedChanged);
            // 
            // ceRDSEnableSSORDGatewayConnections
            // 
            this.ceRDSEnableSSORDGatewayConnections.Location = new System.Drawing.Point(7, 74);
            this.ceRDSEnableSSORDGatewayConnections.Name = "ceRDSEnableSSORDGatewayConnections";
            this.ceRDSEnableSSORDGatewayConnections.Properties.Caption = "Enable SSO for RD Gateway Connections";
            this.ceRDSEnableSSORDGatewayConnections.Size = new System.Drawing.Size(225, 20);
            this.ceRDSEnableSSORDGatewayConnections.TabIndex = 4;
            // 
            // ceRDSDisableIdentityChecking
            // 
            this.ceRDSDisableIdentityChecking.Location = new System.Drawing.Point(7, 49);
            this.ceRDSDisableIdentityChecking.Name = "ceRDSDisableIdentityChecking";
            this.ceRDSDisableIdentityChecking.Properties.Caption = "Disable remote computer identity checking";
            this.ceRDSDisableIdentityChecking.Size = new System.Drawing.Size(235, 20);
            this.ceRDSDisableIdentityChecking.TabIndex = 2;
            // 
            // ceRDSUnpinConnectionBar
            // 
            this.ceRDSUnpinConnectionBar.Location = new System.Drawing.Point(303, 24);
            this.ceRDSUnpinConnectionBar.Name = "ceRDSUnpinConnectionBar";
            this.ceRDSUnpinConnectionBar.Properties.Caption = "Unpin the RDP Client Connection bar";
            this.ceRDSUnpinConnectionBar.Size = new System.Drawing.Size(195, 20);
            this.ceRDSUnpinConnectionBar.TabIndex = 1;
            this.ceRDSUnpinConnectionBar.CheckedChanged += new System.EventHandler(this.ceRDSUnpinConnectionBar_CheckedChanged);
            // 
            // ceRDSDontRemoveCertPrompt
            // 
            this.ceRDSDontRemoveCertPrompt.Location = new System.Drawing.Point(7, 24);
            this.ceRDSDontRemoveCertPrompt.Name = "ceRDSDontRemoveCertPrompt";
            this.ceRDSDontRemoveCertPrompt.Properties.Caption = "Don\'t disable certificate prompt";
            this.ceRDSDontRemoveCertPrompt.Size = new System.Drawing.Size(195, 20);
            this.ceRDSDontRemoveCertPrompt.TabIndex = 0;
            // 
            // groupControl8
            // 
            this.groupControl8.Controls.Add(this.ceDontDisplayDesktopRestartErrors);
            this.groupControl8.Controls.Add(this.ceAllowDesktopRestart);
            this.groupControl8.Controls.Add(this.cePromptWhenPasswordExpiring);
            this.groupControl8.Controls.Add(this.ceEnableDesktopViewerFullScreenStartup);
            this.groupControl8.Controls.Add(this.ceSFUseDesktopViewer);
            this.groupControl8.Controls.Add(this.ceCitrixSSOGPO);
            this.groupControl8.Controls.Add(this.ceDisableCDViewer);
            this.groupControl8.Controls.Add(this.ceDontAutoAcceptCitrixPrompts);
            this.groupControl8.Controls.Add(this.cePreLaunchReceiver);
            this.groupControl8.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl8.Location = new System.Drawing.Point(0, 305);
            this.groupControl8.Name = "groupControl8";
            this.groupControl8.Size = new System.Drawing.Size(738, 153);
            this.groupControl8.TabIndex = 1;
            this.groupControl8.Text = "Citrix Integration Options:";
            // 
            // ceDontDisplayDesktopRestartErrors
            // 
            this.ceDontDisplayDesktopRestartErrors.Enabled = false;
            this.ceDontDisplayDesktopRestartErrors.Location = new System.Drawing.Point(317, 126);
            this.ceDontDisplayDesktopRestartErrors.Name = "ceDontDisplayDesktopRestartErrors";
            this.ceDontDisplayDesktopRestartErrors.Properties.Caption = "Don\'t display errors after restart";
            this.ceDontDisplayDesktopRestartErrors.Size = new System.Drawing.Size(188, 20);
            this.ceDontDisplayDesktopRestartErrors.TabIndex = 8;
            // 
            // ceAllowDesktopRestart
            // 
            this.ceAllowDesktopRestart.Location = new System.Drawing.Point(303, 100);
            this.ceAllowDesktopRestart.Name = "ceAllowDesktopRestart";
            this.ceAllowDesktopRestart.Properties.Caption = "Allow Desktop Restart";
            this.ceAllowDesktopRestart.Size = new System.Drawing.Size(226, 20);
            this.ceAllowDesktopRestart.TabIndex = 7;
            this.ceAllowDesktopRestart.CheckedChanged += new System.EventHandler(this.ceAllowDesktopRestart_CheckedChanged);
            // 
            // cePromptWhenPasswordExpiring
            // 
            this.cePromptWhenPasswordExpiring.Location = new System.Drawing.Point(7, 100);
            this.cePromptWhenPasswordExpiring.Name = "cePromptWhenPasswordExpiring";
            this.cePromptWhenPasswordExpiring.Properties.AutoWidth = true;
            this.cePromptWhenPasswordExpiring.Properties.Caption = "Prompt when password is expiring";
            this.cePromptWhenPasswordExpiring.Size = new System.Drawing.Size(186, 20);
            this.cePromptWhenPasswordExpiring.TabIndex = 6;
            // 
            // ceEnableDesktopViewerFullScreenStartup
            // 
            this.ceEnableDesktopViewerFullScreenStartup.Location = new System.Drawing.Point(303, 75);
            this.ceEnableDesktopViewerFullScreenStartup.Name = "ceEnableDesktopViewerFullScreenStartup";
            this.ceEnableDesktopViewerFullScreenStartup.Properties.Caption = "Enable Desktop Viewer Full Screen Startup";
            this.ceEnableDesktopViewerFullScreenStartup.Size = new System.Drawing.Size(226, 20);
            this.ceEnableDesktopViewerFullScreenStartup.TabIndex = 5;
            // 
            // ceSFUseDesktopViewer
            // 
            this.ceSFUseDesktopViewer.Location = new System.Drawing.Point(303, 50);
            this.ceSFUseDesktopViewer.Name = "ceSFUseDesktopViewer";
            this.ceSFUseDesktopViewer.Properties.Caption = "Use Citrix Desktop Viewer";
            this.ceSFUseDesktopViewer.Size = new System.Drawing.Size(155, 20);
            this.ceSFUseDesktopViewer.TabIndex = 3;
            this.ceSFUseDesktopViewer.CheckedChanged += new System.EventHandler(this.ceSFUseDesktopViewer_CheckedChanged);
            // 
            // ceCitrixSSOGPO
            // 
            this.ceCitrixSSOGPO.Location = new System.Drawing.Point(7, 50);
            this.ceCitrixSSOGPO.Name = "ceCitrixSSOGPO";
            this.ceCitrixSSOGPO.Properties.Caption = "Enable Citrix Pass through authentication";
            this.ceCitrixSSOGPO.Size = new System.Drawing.Size(224, 20);
            this.ceCitrixSSOGPO.TabIndex = 2;
            // 
            // ceDisableCDViewer
            // 
            this.ceDisableCDViewer.Location = new System.Drawing.Point(303, 25);
            this.ceDisableCDViewer.Name = "ceDisableCDViewer";
            this.ceDisableCDViewer.Properties.Caption = "Disable Citrix Desktop Viewer";
            this.ceDisableCDViewer.Size = new System.Drawing.Size(183, 20);
            this.ceDisableCDViewer.TabIndex = 1;
            this.ceDisableCDViewer.CheckedChanged += new System.EventHandler(this.ceDisableCDViewer_CheckedChanged);
            // 
            // ceDontAutoAcceptCitrixPrompts
            // 
            this.ceDontAutoAcceptCitrixPrompts.Location = new System.Drawing.Point(7, 75);
            this.ceDontAutoAcceptCitrixPrompts.Name = "ceDontAutoAcceptCitrixPrompts";
            this.ceDontAutoAcceptCitrixPrompts.Properties.Caption = "Don\'t auto accept Citrix prompts";
            this.ceDontAutoAcceptCitrixPrompts.Size = new System.Drawing.Size(183, 20);
            this.ceDontAutoAcceptCitrixPrompts.TabIndex = 4;
            // 
            // cePreLaunchReceiver
            // 
            this.cePreLaunchReceiver.Location = new System.Drawing.Point(7, 25);
            this.cePreLaunchReceiver.Name = "cePreLaunchReceiver";
            this.cePreLaunchReceiver.Properties.Caption = "Pre Launch Citrix Receiver (if available)";
            this.cePreLaunchReceiver.Size = new System.Drawing.Size(213, 20);
            this.cePreLaunchReceiver.TabIndex = 0;
            // 
            // GroupControl32
            // 
            this.GroupControl32.Controls.Add(this.ceAllowOtherConnectors);
            this.GroupControl32.Controls.Add(this.sbAddConnector);
            this.GroupControl32.Controls.Add(this.ceDisplayConnectorNameOnErrors);
            this.GroupControl32.Controls.Add(this.ceConnectorDisableTLS10);
            this.GroupControl32.Controls.Add(this.ceConnectorDisableSSL30);
            this.GroupControl32.Controls.Add(this.LabelControl35);
            this.GroupControl32.Controls.Add(this.ceConnectorTLS12);
            this.GroupControl32.Controls.Add(this.ceConnectorTLS11);
            this.GroupControl32.Controls.Add(this.sbRemoveConnector);
            this.GroupControl32.Controls.Add(this.sbEditConnector);
            this.GroupControl32.Controls.Add(this.sbAddHorizonConnector);
            this.GroupControl32.Controls.Add(this.sbAddRDSConnector);
            this.GroupControl32.Controls.Add(this.sbAddSFConnector);
            this.GroupControl32.Controls.Add(this.lvConnectors);
            this.GroupControl32.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl32.Location = new System.Drawing.Point(0, 0);
            this.GroupControl32.Name = "GroupControl32";
            this.GroupControl32.Size = new System.Drawing.Size(738, 305);
            this.GroupControl32.TabIndex = 0;
            this.GroupControl32.Text = "Connector List:";
            // 
            // sbAddConnector
            // 
            this.sbAddConnector.Location = new System.Drawing.Point(7, 151);
            this.sbAddConnector.Name = "sbAddConnector";
            this.sbAddConnector.Size = new System.Drawing.Size(108, 23);
            this.sbAddConnector.TabIndex = 12;
            this.sbAddConnector.Text = "Add Connector";
            this.sbAddConnector.Click += new System.EventHandler(this.SbAddConnector_Click);
            // 
            // ceDisplayConnectorNameOnErrors
            // 
            this.ceDisplayConnectorNameOnErrors.Location = new System.Drawing.Point(7, 249);
            this.ceDisplayConnectorNameOnErrors.Name = "ceDisplayConnectorNameOnErrors";
            this.ceDisplayConnectorNameOnErrors.Properties.Caption = "Display connector name on any error / warning messages";
            this.ceDisplayConnectorNameOnErrors.Size = new System.Drawing.Size(303, 20);
            this.ceDisplayConnectorNameOnErrors.TabIndex = 11;
            // 
            // ceConnectorDisableTLS10
            // 
            this.ceConnectorDisableTLS10.Location = new System.Drawing.Point(194, 224);
            this.ceConnectorDisableTLS10.Name = "ceConnectorDisableTLS10";
            this.ceConnectorDisableTLS10.Properties.Caption = "Disable TLS 1.0 support";
            this.ceConnectorDisableTLS10.Size = new System.Drawing.Size(135, 20);
            this.ceConnectorDisableTLS10.TabIndex = 10;
            // 
            // ceConnectorDisableSSL30
            // 
            this.ceConnectorDisableSSL30.Location = new System.Drawing.Point(194, 199);
            this.ceConnectorDisableSSL30.Name = "ceConnectorDisableSSL30";
            this.ceConnectorDisableSSL30.Properties.Caption = "Disable SSL 3.0 support";
            this.ceConnectorDisableSSL30.Size = new System.Drawing.Size(135, 20);
            this.ceConnectorDisableSSL30.TabIndex = 7;
            // 
            // LabelControl35
            // 
            this.LabelControl35.Location = new System.Drawing.Point(346, 193);
            this.LabelControl35.Name = "LabelControl35";
            this.LabelControl35.Size = new System.Drawing.Size(315, 13);
            this.LabelControl35.TabIndex = 8;
            this.LabelControl35.Text = "* requires .NET Framework 4.5 to be installed on the client device";
            // 
            // ceConnectorTLS12
            // 
            this.ceConnectorTLS12.Location = new System.Drawing.Point(7, 224);
            this.ceConnectorTLS12.Name = "ceConnectorTLS12";
            this.ceConnectorTLS12.Properties.Caption = "Enable TLS 1.2 support *";
            this.ceConnectorTLS12.Size = new System.Drawing.Size(149, 20);
            this.ceConnectorTLS12.TabIndex = 9;
            // 
            // ceConnectorTLS11
            // 
            this.ceConnectorTLS11.Location = new System.Drawing.Point(7, 199);
            this.ceConnectorTLS11.Name = "ceConnectorTLS11";
            this.ceConnectorTLS11.Properties.Caption = "Enable TLS 1.1 support *";
            this.ceConnectorTLS11.Size = new System.Drawing.Size(149, 20);
            this.ceConnectorTLS11.TabIndex = 6;
            // 
            // sbRemoveConnector
            // 
            this.sbRemoveConnector.Enabled = false;
            this.sbRemoveConnector.Location = new System.Drawing.Point(236, 151);
            this.sbRemoveConnector.Name = "sbRemoveConnector";
            this.sbRemoveConnector.Size = new System.Drawing.Size(109, 23);
            this.sbRemoveConnector.TabIndex = 5;
            this.sbRemoveConnector.Text = "Remove Connector";
            this.sbRemoveConnector.Click += new System.EventHandler(this.sbRemoveConnector_Click);
            // 
            // sbEditConnector
            // 
            this.sbEditConnector.Enabled = false;
            this.sbEditConnector.Location = new System.Drawing.Point(121, 151);
            this.sbEditConnector.Name = "sbEditConnector";
            this.sbEditConnector.Size = new System.Drawing.Size(109, 23);
            this.sbEditConnector.TabIndex = 4;
            this.sbEditConnector.Text = "Edit Connector";
            this.sbEditConnector.Click += new System.EventHandler(this.sbEditConnector_Click);
            // 
            // sbAddHorizonConnector
            // 
            this.sbAddHorizonConnector.Enabled = false;
            this.sbAddHorizonConnector.Location = new System.Drawing.Point(578, 247);
            this.sbAddHorizonConnector.Name = "sbAddHorizonConnector";
            this.sbAddHorizonConnector.Size = new System.Drawing.Size(142, 23);
            this.sbAddHorizonConnector.TabIndex = 3;
            this.sbAddHorizonConnector.Text = "Add Horizon Connector";
            this.sbAddHorizonConnector.Visible = false;
            this.sbAddHorizonConnector.Click += new System.EventHandler(this.sbAddHorizonConnector_Click);
            // 
            // sbAddRDSConnector
            // 
            this.sbAddRDSConnector.Enabled = false;
            this.sbAddRDSConnector.Location = new System.Drawing.Point(430, 247);
            this.sbAddRDSConnector.Name = "sbAddRDSConnector";
            this.sbAddRDSConnector.Size = new System.Drawing.Size(142, 23);
            this.sbAddRDSConnector.TabIndex = 2;
            this.sbAddRDSConnector.Text = "Add RDS Connector";
            this.sbAddRDSConnector.Visible = false;
            this.sbAddRDSConnector.Click += new System.EventHandler(this.sbAddRDSConnector_Click);
            // 
            // sbAddSFConnector
            // 
            this.sbAddSFConnector.Enabled = false;
            this.sbAddSFConnector.Location = new System.Drawing.Point(430, 220);
            this.sbAddSFConnector.Name = "sbAddSFConnector";
            this.sbAddSFConnector.Size = new System.Drawing.Size(142, 23);
            this.sbAddSFConnector.TabIndex = 1;
            this.sbAddSFConnector.Text = "Add StoreFront Connector";
            this.sbAddSFConnector.Visible = false;
            this.sbAddSFConnector.Click += new System.EventHandler(this.sbAddSFConnector_Click);
            // 
            // lvConnectors
            // 
            this.lvConnectors.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvConnectors.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.ColumnHeader1,
            this.ColumnHeader2,
            this.ColumnHeader3,
            this.ColumnHeader4});
            this.lvConnectors.ContextMenuStrip = this.cmsConnectors;
            this.lvConnectors.FullRowSelect = true;
            this.lvConnectors.GridLines = true;
            this.lvConnectors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvConnectors.HideSelection = false;
            this.lvConnectors.Location = new System.Drawing.Point(2, 21);
            this.lvConnectors.MultiSelect = false;
            this.lvConnectors.Name = "lvConnectors";
            this.lvConnectors.Size = new System.Drawing.Size(734, 124);
            this.lvConnectors.TabIndex = 0;
            this.lvConnectors.UseCompatibleStateImageBehavior = false;
            this.lvConnectors.View = System.Windows.Forms.View.Details;
            this.lvConnectors.SelectedIndexChanged += new System.EventHandler(this.lvConnectors_SelectedIndexChanged);
            this.lvConnectors.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lvConnectors_KeyDown);
            this.lvConnectors.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvConnectors_MouseDoubleClick);
            // 
            // ColumnHeader1
            // 
            this.ColumnHeader1.Text = "Connector Name:";
            this.ColumnHeader1.Width = 175;
            // 
            // ColumnHeader2
            // 
            this.ColumnHeader2.Text = "Connector Type:";
            this.ColumnHeader2.Width = 95;
            // 
            // ColumnHeader3
            // 
            this.ColumnHeader3.Text = "Broker Address:";
            this.ColumnHeader3.Width = 365;
            // 
            // ColumnHeader4
            // 
            this.ColumnHeader4.Text = "Enabled";
            this.ColumnHeader4.Width = 70;
            // 
            // cmsConnectors
            // 
            this.cmsConnectors.Name = "cmsConnectors";
            this.cmsConnectors.Size = new System.Drawing.Size(61, 4);
            // 
            // ceAllowOtherConnectors
            // 
            this.ceAllowOtherConnectors.Location = new System.Drawing.Point(7, 275);
            this.ceAllowOtherConnectors.Name = "ceAllowOtherConnectors";
            this.ceAllowOtherConnectors.Properties.Caption = "Allow other connectors when using WVD / WVD2";
            this.ceAllowOtherConnectors.Size = new System.Drawing.Size(263, 20);
            this.ceAllowOtherConnectors.TabIndex = 13;
            // 
            // VDIConnectors
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "VDI Connectors";
            this.Controls.Add(this.GroupControl15);
            this.Controls.Add(this.GroupControl14);
            this.Controls.Add(this.groupControl8);
            this.Controls.Add(this.GroupControl32);
            this.Name = "VDIConnectors";
            this.Size = new System.Drawing.Size(738, 847);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl15)).EndInit();
            this.GroupControl15.ResumeLayout(false);
            this.GroupControl15.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceAlwaysOnTop.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgUSBonInsert.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgUSBonStart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewDisableShademenubar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLetViewAutheticate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceviewDisablecurrentuseropt.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewDisableCertchecking.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl14)).EndInit();
            this.GroupControl14.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDisableConnectionBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSEnableSSORDGatewayConnections.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDisableIdentityChecking.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSUnpinConnectionBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDSDontRemoveCertPrompt.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl8)).EndInit();
            this.groupControl8.ResumeLayout(false);
            this.groupControl8.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontDisplayDesktopRestartErrors.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowDesktopRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePromptWhenPasswordExpiring.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableDesktopViewerFullScreenStartup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFUseDesktopViewer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCitrixSSOGPO.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableCDViewer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAutoAcceptCitrixPrompts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreLaunchReceiver.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).EndInit();
            this.GroupControl32.ResumeLayout(false);
            this.GroupControl32.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayConnectorNameOnErrors.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDisableTLS10.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorDisableSSL30.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorTLS12.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorTLS11.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowOtherConnectors.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        internal DevExpress.XtraEditors.CheckEdit ceAlwaysOnTop;
        private DevExpress.XtraEditors.RadioGroup rgUSBonInsert;
        private DevExpress.XtraEditors.RadioGroup rgUSBonStart;
        private DevExpress.XtraEditors.LabelControl lblUSBinsert;
        private DevExpress.XtraEditors.LabelControl lblUSBstart;
        internal DevExpress.XtraEditors.CheckEdit ceViewDisableShademenubar;
        internal DevExpress.XtraEditors.CheckEdit ceLetViewAutheticate;
        internal DevExpress.XtraEditors.CheckEdit ceviewDisablecurrentuseropt;
        internal DevExpress.XtraEditors.CheckEdit ceViewDisableCertchecking;
        internal DevExpress.XtraEditors.CheckEdit ceRDSDisableConnectionBar;
        internal DevExpress.XtraEditors.CheckEdit ceRDSEnableSSORDGatewayConnections;
        internal DevExpress.XtraEditors.CheckEdit ceRDSDisableIdentityChecking;
        internal DevExpress.XtraEditors.CheckEdit ceRDSUnpinConnectionBar;
        internal DevExpress.XtraEditors.CheckEdit ceRDSDontRemoveCertPrompt;
        internal DevExpress.XtraEditors.CheckEdit cePromptWhenPasswordExpiring;
        internal DevExpress.XtraEditors.CheckEdit ceEnableDesktopViewerFullScreenStartup;
        internal DevExpress.XtraEditors.CheckEdit ceSFUseDesktopViewer;
        internal DevExpress.XtraEditors.CheckEdit ceCitrixSSOGPO;
        internal DevExpress.XtraEditors.CheckEdit ceDisableCDViewer;
        internal DevExpress.XtraEditors.CheckEdit ceDontAutoAcceptCitrixPrompts;
        internal DevExpress.XtraEditors.CheckEdit cePreLaunchReceiver;
        internal DevExpress.XtraEditors.CheckEdit ceDisplayConnectorNameOnErrors;
        internal DevExpress.XtraEditors.CheckEdit ceConnectorDisableTLS10;
        internal DevExpress.XtraEditors.CheckEdit ceConnectorDisableSSL30;
        internal DevExpress.XtraEditors.LabelControl LabelControl35;
        internal DevExpress.XtraEditors.CheckEdit ceConnectorTLS12;
        internal DevExpress.XtraEditors.CheckEdit ceConnectorTLS11;
        internal DevExpress.XtraEditors.SimpleButton sbRemoveConnector;
        internal DevExpress.XtraEditors.SimpleButton sbEditConnector;
        internal DevExpress.XtraEditors.SimpleButton sbAddHorizonConnector;
        internal DevExpress.XtraEditors.SimpleButton sbAddRDSConnector;
        internal DevExpress.XtraEditors.SimpleButton sbAddSFConnector;
        internal System.Windows.Forms.ListView lvConnectors;
        internal System.Windows.Forms.ColumnHeader ColumnHeader1;
        internal System.Windows.Forms.ColumnHeader ColumnHeader2;
        internal System.Windows.Forms.ColumnHeader ColumnHeader3;
        private DevExpress.XtraEditors.GroupControl GroupControl15;
        private DevExpress.XtraEditors.GroupControl GroupControl14;
        private DevExpress.XtraEditors.GroupControl groupControl8;
        private DevExpress.XtraEditors.GroupControl GroupControl32;
        internal DevExpress.XtraEditors.SimpleButton sbAddConnector;
        private ColumnHeader ColumnHeader4;
        private ContextMenuStrip cmsConnectors;
        internal DevExpress.XtraEditors.CheckEdit ceAllowDesktopRestart;
        internal DevExpress.XtraEditors.CheckEdit ceDontDisplayDesktopRestartErrors;
        internal DevExpress.XtraEditors.CheckEdit ceAllowOtherConnectors;
    }
}
