namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class ProxyServerSettings
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        // UserControl overrides dispose to clean up the component list.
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
            this.gcProxy = new DevExpress.XtraEditors.GroupControl();
            this.gcInternetSettings = new DevExpress.XtraEditors.GroupControl();
            this.teSecureProtocols = new DevExpress.XtraEditors.TextEdit();
            this.labelControl11 = new DevExpress.XtraEditors.LabelControl();
            this.teMimeExclusionListForCache = new DevExpress.XtraEditors.TextEdit();
            this.labelControl10 = new DevExpress.XtraEditors.LabelControl();
            this.teAutoConfigProxy = new DevExpress.XtraEditors.TextEdit();
            this.labelControl9 = new DevExpress.XtraEditors.LabelControl();
            this.teZonesSecurityUpgrade = new DevExpress.XtraEditors.TextEdit();
            this.labelControl8 = new DevExpress.XtraEditors.LabelControl();
            this.teWarnOnPost = new DevExpress.XtraEditors.TextEdit();
            this.labelControl7 = new DevExpress.XtraEditors.LabelControl();
            this.teUseSchannelDirectly = new DevExpress.XtraEditors.TextEdit();
            this.labelControl6 = new DevExpress.XtraEditors.LabelControl();
            this.teMaxConnectionsPer1_0Server = new DevExpress.XtraEditors.TextEdit();
            this.lcserverconnection01 = new DevExpress.XtraEditors.LabelControl();
            this.teMaxConnectionsPerServer = new DevExpress.XtraEditors.TextEdit();
            this.lcmaxserverconnection = new DevExpress.XtraEditors.LabelControl();
            this.ceWarnOnPostRedirect = new DevExpress.XtraEditors.CheckEdit();
            this.ceWarnonBadCertRecving = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableIDNPrompt = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnablePunyCode = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowPunyCode = new DevExpress.XtraEditors.CheckEdit();
            this.ceGlobalUserOffline = new DevExpress.XtraEditors.CheckEdit();
            this.ceNoNetAutodial = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableAutodial = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableNegotiate = new DevExpress.XtraEditors.CheckEdit();
            this.ceCertificateRevocation = new DevExpress.XtraEditors.CheckEdit();
            this.ceWarnOnZoneCrossing = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableSSLCaching = new DevExpress.XtraEditors.CheckEdit();
            this.cePrivacyAdvanced = new DevExpress.XtraEditors.CheckEdit();
            this.ceProxyHttp1_1 = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableHTTP1_1 = new DevExpress.XtraEditors.CheckEdit();
            this.ceUrlEncoding = new DevExpress.XtraEditors.CheckEdit();
            this.cePrivDiscUiShown = new DevExpress.XtraEditors.CheckEdit();
            this.ceWarnOnIntranet = new DevExpress.XtraEditors.CheckEdit();
            this.gcProxyServer = new DevExpress.XtraEditors.GroupControl();
            this.gcAdvancedSettings = new DevExpress.XtraEditors.GroupControl();
            this.ceUseSameProxy = new DevExpress.XtraEditors.CheckEdit();
            this.teSocksPort = new DevExpress.XtraEditors.TextEdit();
            this.teFTPPort = new DevExpress.XtraEditors.TextEdit();
            this.teSecurePort = new DevExpress.XtraEditors.TextEdit();
            this.teHTTPPort = new DevExpress.XtraEditors.TextEdit();
            this.teSocksProxy = new DevExpress.XtraEditors.TextEdit();
            this.teFTPProxy = new DevExpress.XtraEditors.TextEdit();
            this.teSecureProxy = new DevExpress.XtraEditors.TextEdit();
            this.teHTTPProxy = new DevExpress.XtraEditors.TextEdit();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.lcPort = new DevExpress.XtraEditors.LabelControl();
            this.lcType = new DevExpress.XtraEditors.LabelControl();
            this.lcProxy = new DevExpress.XtraEditors.LabelControl();
            this.ceOverrideProxy = new DevExpress.XtraEditors.CheckEdit();
            this.meExcludeAddress = new DevExpress.XtraEditors.MemoEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.tePort = new DevExpress.XtraEditors.TextEdit();
            this.lblPort = new DevExpress.XtraEditors.LabelControl();
            this.lcAddress = new DevExpress.XtraEditors.LabelControl();
            this.teProxyAddress = new DevExpress.XtraEditors.TextEdit();
            this.ceEnableProxyServer = new DevExpress.XtraEditors.CheckEdit();
            this.gcAutoConfig = new DevExpress.XtraEditors.GroupControl();
            this.LabelControl18 = new DevExpress.XtraEditors.LabelControl();
            this.teScriptAddress = new DevExpress.XtraEditors.TextEdit();
            this.ceUseScript = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoDetect = new DevExpress.XtraEditors.CheckEdit();
            this.ceApplyProxySettings = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcProxy)).BeginInit();
            this.gcProxy.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcInternetSettings)).BeginInit();
            this.gcInternetSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureProtocols.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMimeExclusionListForCache.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoConfigProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teZonesSecurityUpgrade.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWarnOnPost.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUseSchannelDirectly.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMaxConnectionsPer1_0Server.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMaxConnectionsPerServer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnPostRedirect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnonBadCertRecving.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableIDNPrompt.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePunyCode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowPunyCode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceGlobalUserOffline.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceNoNetAutodial.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableAutodial.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableNegotiate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCertificateRevocation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnZoneCrossing.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableSSLCaching.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrivacyAdvanced.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProxyHttp1_1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableHTTP1_1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUrlEncoding.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrivDiscUiShown.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnIntranet.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcProxyServer)).BeginInit();
            this.gcProxyServer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcAdvancedSettings)).BeginInit();
            this.gcAdvancedSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseSameProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSocksPort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teFTPPort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecurePort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teHTTPPort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSocksProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teFTPProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teHTTPProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOverrideProxy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meExcludeAddress.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProxyAddress.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableProxyServer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAutoConfig)).BeginInit();
            this.gcAutoConfig.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teScriptAddress.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoDetect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyProxySettings.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcProxy
            // 
            this.gcProxy.AllowTouchScroll = true;
            this.gcProxy.Controls.Add(this.gcInternetSettings);
            this.gcProxy.Controls.Add(this.gcProxyServer);
            this.gcProxy.Controls.Add(this.gcAutoConfig);
            this.gcProxy.Controls.Add(this.ceApplyProxySettings);
            this.gcProxy.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcProxy.Location = new System.Drawing.Point(0, 0);
            this.gcProxy.Name = "gcProxy";
            this.gcProxy.Size = new System.Drawing.Size(888, 1575);
            this.gcProxy.TabIndex = 0;
            this.gcProxy.TabStop = true;
            this.gcProxy.Text = "Proxy Server Settings:";
            // 
            // gcInternetSettings
            // 
            this.gcInternetSettings.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcInternetSettings.Controls.Add(this.teSecureProtocols);
            this.gcInternetSettings.Controls.Add(this.labelControl11);
            this.gcInternetSettings.Controls.Add(this.teMimeExclusionListForCache);
            this.gcInternetSettings.Controls.Add(this.labelControl10);
            this.gcInternetSettings.Controls.Add(this.teAutoConfigProxy);
            this.gcInternetSettings.Controls.Add(this.labelControl9);
            this.gcInternetSettings.Controls.Add(this.teZonesSecurityUpgrade);
            this.gcInternetSettings.Controls.Add(this.labelControl8);
            this.gcInternetSettings.Controls.Add(this.teWarnOnPost);
            this.gcInternetSettings.Controls.Add(this.labelControl7);
            this.gcInternetSettings.Controls.Add(this.teUseSchannelDirectly);
            this.gcInternetSettings.Controls.Add(this.labelControl6);
            this.gcInternetSettings.Controls.Add(this.teMaxConnectionsPer1_0Server);
            this.gcInternetSettings.Controls.Add(this.lcserverconnection01);
            this.gcInternetSettings.Controls.Add(this.teMaxConnectionsPerServer);
            this.gcInternetSettings.Controls.Add(this.lcmaxserverconnection);
            this.gcInternetSettings.Controls.Add(this.ceWarnOnPostRedirect);
            this.gcInternetSettings.Controls.Add(this.ceWarnonBadCertRecving);
            this.gcInternetSettings.Controls.Add(this.ceDisableIDNPrompt);
            this.gcInternetSettings.Controls.Add(this.ceEnablePunyCode);
            this.gcInternetSettings.Controls.Add(this.ceShowPunyCode);
            this.gcInternetSettings.Controls.Add(this.ceGlobalUserOffline);
            this.gcInternetSettings.Controls.Add(this.ceNoNetAutodial);
            this.gcInternetSettings.Controls.Add(this.ceEnableAutodial);
            this.gcInternetSettings.Controls.Add(this.ceEnableNegotiate);
            this.gcInternetSettings.Controls.Add(this.ceCertificateRevocation);
            this.gcInternetSettings.Controls.Add(this.ceWarnOnZoneCrossing);
            this.gcInternetSettings.Controls.Add(this.ceDisableSSLCaching);
            this.gcInternetSettings.Controls.Add(this.cePrivacyAdvanced);
            this.gcInternetSettings.Controls.Add(this.ceProxyHttp1_1);
            this.gcInternetSettings.Controls.Add(this.ceEnableHTTP1_1);
            this.gcInternetSettings.Controls.Add(this.ceUrlEncoding);
            this.gcInternetSettings.Controls.Add(this.cePrivDiscUiShown);
            this.gcInternetSettings.Controls.Add(this.ceWarnOnIntranet);
            this.gcInternetSettings.Enabled = false;
            this.gcInternetSettings.Location = new System.Drawing.Point(0, 813);
            this.gcInternetSettings.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.gcInternetSettings.Name = "gcInternetSettings";
            this.gcInternetSettings.Size = new System.Drawing.Size(888, 756);
            this.gcInternetSettings.TabIndex = 6;
            this.gcInternetSettings.Text = "Advanced Internet Settings:";
            // 
            // teSecureProtocols
            // 
            this.teSecureProtocols.Location = new System.Drawing.Point(209, 571);
            this.teSecureProtocols.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teSecureProtocols.Name = "teSecureProtocols";
            this.teSecureProtocols.Size = new System.Drawing.Size(591, 22);
            this.teSecureProtocols.TabIndex = 44;
            // 
            // labelControl11
            // 
            this.labelControl11.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl11.Appearance.Options.UseForeColor = true;
            this.labelControl11.Location = new System.Drawing.Point(24, 574);
            this.labelControl11.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl11.Name = "labelControl11";
            this.labelControl11.Size = new System.Drawing.Size(96, 16);
            this.labelControl11.TabIndex = 43;
            this.labelControl11.Text = "Secure Protocols";
            // 
            // teMimeExclusionListForCache
            // 
            this.teMimeExclusionListForCache.Location = new System.Drawing.Point(209, 522);
            this.teMimeExclusionListForCache.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teMimeExclusionListForCache.Name = "teMimeExclusionListForCache";
            this.teMimeExclusionListForCache.Size = new System.Drawing.Size(591, 22);
            this.teMimeExclusionListForCache.TabIndex = 42;
            // 
            // labelControl10
            // 
            this.labelControl10.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl10.Appearance.Options.UseForeColor = true;
            this.labelControl10.Location = new System.Drawing.Point(24, 525);
            this.labelControl10.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl10.Name = "labelControl10";
            this.labelControl10.Size = new System.Drawing.Size(172, 16);
            this.labelControl10.TabIndex = 41;
            this.labelControl10.Text = "Mime Exclusion List For Cache";
            // 
            // teAutoConfigProxy
            // 
            this.teAutoConfigProxy.Location = new System.Drawing.Point(209, 474);
            this.teAutoConfigProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teAutoConfigProxy.Name = "teAutoConfigProxy";
            this.teAutoConfigProxy.Size = new System.Drawing.Size(591, 22);
            this.teAutoConfigProxy.TabIndex = 40;
            // 
            // labelControl9
            // 
            this.labelControl9.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl9.Appearance.Options.UseForeColor = true;
            this.labelControl9.Location = new System.Drawing.Point(26, 477);
            this.labelControl9.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl9.Name = "labelControl9";
            this.labelControl9.Size = new System.Drawing.Size(101, 16);
            this.labelControl9.TabIndex = 39;
            this.labelControl9.Text = "Auto Config Proxy";
            // 
            // teZonesSecurityUpgrade
            // 
            this.teZonesSecurityUpgrade.Location = new System.Drawing.Point(209, 706);
            this.teZonesSecurityUpgrade.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teZonesSecurityUpgrade.Name = "teZonesSecurityUpgrade";
            this.teZonesSecurityUpgrade.Size = new System.Drawing.Size(591, 22);
            this.teZonesSecurityUpgrade.TabIndex = 38;
            this.teZonesSecurityUpgrade.ToolTip = "The field should contain comma seperated hex value";
            // 
            // labelControl8
            // 
            this.labelControl8.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl8.Appearance.Options.UseForeColor = true;
            this.labelControl8.Location = new System.Drawing.Point(24, 709);
            this.labelControl8.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl8.Name = "labelControl8";
            this.labelControl8.Size = new System.Drawing.Size(130, 16);
            this.labelControl8.TabIndex = 37;
            this.labelControl8.Text = "Zone Security Upgrade";
            // 
            // teWarnOnPost
            // 
            this.teWarnOnPost.Location = new System.Drawing.Point(209, 661);
            this.teWarnOnPost.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teWarnOnPost.Name = "teWarnOnPost";
            this.teWarnOnPost.Size = new System.Drawing.Size(591, 22);
            this.teWarnOnPost.TabIndex = 36;
            this.teWarnOnPost.ToolTip = "The field should contain comma seperated hex value";
            // 
            // labelControl7
            // 
            this.labelControl7.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl7.Appearance.Options.UseForeColor = true;
            this.labelControl7.Location = new System.Drawing.Point(24, 664);
            this.labelControl7.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl7.Name = "labelControl7";
            this.labelControl7.Size = new System.Drawing.Size(79, 16);
            this.labelControl7.TabIndex = 35;
            this.labelControl7.Text = "Warn On Post";
            // 
            // teUseSchannelDirectly
            // 
            this.teUseSchannelDirectly.Location = new System.Drawing.Point(209, 614);
            this.teUseSchannelDirectly.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teUseSchannelDirectly.Name = "teUseSchannelDirectly";
            this.teUseSchannelDirectly.Size = new System.Drawing.Size(591, 22);
            this.teUseSchannelDirectly.TabIndex = 34;
            this.teUseSchannelDirectly.ToolTip = "The field should contain comma seperated hex value";
            // 
            // labelControl6
            // 
            this.labelControl6.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl6.Appearance.Options.UseForeColor = true;
            this.labelControl6.Location = new System.Drawing.Point(26, 617);
            this.labelControl6.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl6.Name = "labelControl6";
            this.labelControl6.Size = new System.Drawing.Size(123, 16);
            this.labelControl6.TabIndex = 33;
            this.labelControl6.Text = "Use Schannel Directly";
            // 
            // teMaxConnectionsPer1_0Server
            // 
            this.teMaxConnectionsPer1_0Server.Location = new System.Drawing.Point(693, 427);
            this.teMaxConnectionsPer1_0Server.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teMaxConnectionsPer1_0Server.Name = "teMaxConnectionsPer1_0Server";
            this.teMaxConnectionsPer1_0Server.Size = new System.Drawing.Size(107, 22);
            this.teMaxConnectionsPer1_0Server.TabIndex = 32;
            // 
            // lcserverconnection01
            // 
            this.lcserverconnection01.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcserverconnection01.Appearance.Options.UseForeColor = true;
            this.lcserverconnection01.Location = new System.Drawing.Point(412, 430);
            this.lcserverconnection01.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcserverconnection01.Name = "lcserverconnection01";
            this.lcserverconnection01.Size = new System.Drawing.Size(228, 16);
            this.lcserverconnection01.TabIndex = 31;
            this.lcserverconnection01.Text = "Max Connections Per Server (HTTP 1.1)";
            // 
            // teMaxConnectionsPerServer
            // 
            this.teMaxConnectionsPerServer.Location = new System.Drawing.Point(209, 427);
            this.teMaxConnectionsPerServer.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teMaxConnectionsPerServer.Name = "teMaxConnectionsPerServer";
            this.teMaxConnectionsPerServer.Size = new System.Drawing.Size(121, 22);
            this.teMaxConnectionsPerServer.TabIndex = 30;
            // 
            // lcmaxserverconnection
            // 
            this.lcmaxserverconnection.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcmaxserverconnection.Appearance.Options.UseForeColor = true;
            this.lcmaxserverconnection.Location = new System.Drawing.Point(24, 433);
            this.lcmaxserverconnection.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcmaxserverconnection.Name = "lcmaxserverconnection";
            this.lcmaxserverconnection.Size = new System.Drawing.Size(157, 16);
            this.lcmaxserverconnection.TabIndex = 29;
            this.lcmaxserverconnection.Text = "Max connections per server";
            // 
            // ceWarnOnPostRedirect
            // 
            this.ceWarnOnPostRedirect.Location = new System.Drawing.Point(412, 333);
            this.ceWarnOnPostRedirect.Name = "ceWarnOnPostRedirect";
            this.ceWarnOnPostRedirect.Properties.Caption = "Warn if POST submittal is redirected to a zone that does not permit posts";
            this.ceWarnOnPostRedirect.Size = new System.Drawing.Size(455, 24);
            this.ceWarnOnPostRedirect.TabIndex = 28;
            // 
            // ceWarnonBadCertRecving
            // 
            this.ceWarnonBadCertRecving.Location = new System.Drawing.Point(24, 333);
            this.ceWarnonBadCertRecving.Name = "ceWarnonBadCertRecving";
            this.ceWarnonBadCertRecving.Properties.Caption = "Warn about certificate address mismatch";
            this.ceWarnonBadCertRecving.Size = new System.Drawing.Size(262, 24);
            this.ceWarnonBadCertRecving.TabIndex = 27;
            // 
            // ceDisableIDNPrompt
            // 
            this.ceDisableIDNPrompt.Location = new System.Drawing.Point(412, 291);
            this.ceDisableIDNPrompt.Name = "ceDisableIDNPrompt";
            this.ceDisableIDNPrompt.Properties.Caption = "Show Notification bar for encoded addresses";
            this.ceDisableIDNPrompt.Size = new System.Drawing.Size(312, 24);
            this.ceDisableIDNPrompt.TabIndex = 26;
            // 
            // ceEnablePunyCode
            // 
            this.ceEnablePunyCode.Location = new System.Drawing.Point(412, 373);
            this.ceEnablePunyCode.Name = "ceEnablePunyCode";
            this.ceEnablePunyCode.Properties.Caption = "Send IDN server names";
            this.ceEnablePunyCode.Size = new System.Drawing.Size(170, 24);
            this.ceEnablePunyCode.TabIndex = 25;
            // 
            // ceShowPunyCode
            // 
            this.ceShowPunyCode.Location = new System.Drawing.Point(24, 291);
            this.ceShowPunyCode.Name = "ceShowPunyCode";
            this.ceShowPunyCode.Properties.Caption = "Always show encoded addresses";
            this.ceShowPunyCode.Size = new System.Drawing.Size(224, 24);
            this.ceShowPunyCode.TabIndex = 24;
            // 
            // ceGlobalUserOffline
            // 
            this.ceGlobalUserOffline.Location = new System.Drawing.Point(412, 250);
            this.ceGlobalUserOffline.Name = "ceGlobalUserOffline";
            this.ceGlobalUserOffline.Properties.Caption = "Global User Offline";
            this.ceGlobalUserOffline.Size = new System.Drawing.Size(145, 24);
            this.ceGlobalUserOffline.TabIndex = 23;
            // 
            // ceNoNetAutodial
            // 
            this.ceNoNetAutodial.Location = new System.Drawing.Point(24, 250);
            this.ceNoNetAutodial.Name = "ceNoNetAutodial";
            this.ceNoNetAutodial.Properties.Caption = "No Net Autodial";
            this.ceNoNetAutodial.Size = new System.Drawing.Size(145, 24);
            this.ceNoNetAutodial.TabIndex = 22;
            // 
            // ceEnableAutodial
            // 
            this.ceEnableAutodial.Location = new System.Drawing.Point(412, 211);
            this.ceEnableAutodial.Name = "ceEnableAutodial";
            this.ceEnableAutodial.Properties.Caption = "Enable Autodial";
            this.ceEnableAutodial.Size = new System.Drawing.Size(145, 24);
            this.ceEnableAutodial.TabIndex = 21;
            // 
            // ceEnableNegotiate
            // 
            this.ceEnableNegotiate.Location = new System.Drawing.Point(24, 211);
            this.ceEnableNegotiate.Name = "ceEnableNegotiate";
            this.ceEnableNegotiate.Properties.Caption = "Enable Integrated Windows Authentication";
            this.ceEnableNegotiate.Size = new System.Drawing.Size(293, 24);
            this.ceEnableNegotiate.TabIndex = 20;
            // 
            // ceCertificateRevocation
            // 
            this.ceCertificateRevocation.Location = new System.Drawing.Point(412, 171);
            this.ceCertificateRevocation.Name = "ceCertificateRevocation";
            this.ceCertificateRevocation.Properties.Caption = "Check for server certificate revocation";
            this.ceCertificateRevocation.Size = new System.Drawing.Size(253, 24);
            this.ceCertificateRevocation.TabIndex = 19;
            // 
            // ceWarnOnZoneCrossing
            // 
            this.ceWarnOnZoneCrossing.Location = new System.Drawing.Point(24, 171);
            this.ceWarnOnZoneCrossing.Name = "ceWarnOnZoneCrossing";
            this.ceWarnOnZoneCrossing.Properties.Caption = "Warn if changing between secure and not secure mode";
            this.ceWarnOnZoneCrossing.Size = new System.Drawing.Size(355, 24);
            this.ceWarnOnZoneCrossing.TabIndex = 18;
            // 
            // ceDisableSSLCaching
            // 
            this.ceDisableSSLCaching.Location = new System.Drawing.Point(412, 130);
            this.ceDisableSSLCaching.Name = "ceDisableSSLCaching";
            this.ceDisableSSLCaching.Properties.Caption = "Do not save encrypted pages on disc";
            this.ceDisableSSLCaching.Size = new System.Drawing.Size(254, 24);
            this.ceDisableSSLCaching.TabIndex = 17;
            this.ceDisableSSLCaching.ToolTip = "Do not save encrypted pages to disk";
            // 
            // cePrivacyAdvanced
            // 
            this.cePrivacyAdvanced.Location = new System.Drawing.Point(24, 373);
            this.cePrivacyAdvanced.Name = "cePrivacyAdvanced";
            this.cePrivacyAdvanced.Properties.Caption = "Override Automatic Cookie Handling";
            this.cePrivacyAdvanced.Size = new System.Drawing.Size(245, 24);
            this.cePrivacyAdvanced.TabIndex = 8;
            // 
            // ceProxyHttp1_1
            // 
            this.ceProxyHttp1_1.Location = new System.Drawing.Point(24, 89);
            this.ceProxyHttp1_1.Name = "ceProxyHttp1_1";
            this.ceProxyHttp1_1.Properties.Caption = "Use HTTP 1.1 through proxy connections";
            this.ceProxyHttp1_1.Size = new System.Drawing.Size(269, 24);
            this.ceProxyHttp1_1.TabIndex = 16;
            // 
            // ceEnableHTTP1_1
            // 
            this.ceEnableHTTP1_1.Location = new System.Drawing.Point(412, 49);
            this.ceEnableHTTP1_1.Name = "ceEnableHTTP1_1";
            this.ceEnableHTTP1_1.Properties.Caption = "Use HTTP 1.1";
            this.ceEnableHTTP1_1.Size = new System.Drawing.Size(145, 24);
            this.ceEnableHTTP1_1.TabIndex = 15;
            // 
            // ceUrlEncoding
            // 
            this.ceUrlEncoding.Location = new System.Drawing.Point(24, 130);
            this.ceUrlEncoding.Name = "ceUrlEncoding";
            this.ceUrlEncoding.Properties.Caption = "Send URL path as UTF-8";
            this.ceUrlEncoding.Size = new System.Drawing.Size(245, 24);
            this.ceUrlEncoding.TabIndex = 7;
            this.ceUrlEncoding.ToolTip = "Turn off sending URL path as UTF-8";
            // 
            // cePrivDiscUiShown
            // 
            this.cePrivDiscUiShown.Location = new System.Drawing.Point(24, 49);
            this.cePrivDiscUiShown.Name = "cePrivDiscUiShown";
            this.cePrivDiscUiShown.Properties.Caption = "PrivDiscUiShown";
            this.cePrivDiscUiShown.Size = new System.Drawing.Size(181, 24);
            this.cePrivDiscUiShown.TabIndex = 14;
            // 
            // ceWarnOnIntranet
            // 
            this.ceWarnOnIntranet.Location = new System.Drawing.Point(412, 89);
            this.ceWarnOnIntranet.Name = "ceWarnOnIntranet";
            this.ceWarnOnIntranet.Properties.Caption = "Warn On Intranet";
            this.ceWarnOnIntranet.Size = new System.Drawing.Size(145, 24);
            this.ceWarnOnIntranet.TabIndex = 6;
            this.ceWarnOnIntranet.ToolTip = "Turn on Notification bar notification for intranet content";
            // 
            // gcProxyServer
            // 
            this.gcProxyServer.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcProxyServer.Controls.Add(this.gcAdvancedSettings);
            this.gcProxyServer.Controls.Add(this.ceOverrideProxy);
            this.gcProxyServer.Controls.Add(this.meExcludeAddress);
            this.gcProxyServer.Controls.Add(this.labelControl1);
            this.gcProxyServer.Controls.Add(this.tePort);
            this.gcProxyServer.Controls.Add(this.lblPort);
            this.gcProxyServer.Controls.Add(this.lcAddress);
            this.gcProxyServer.Controls.Add(this.teProxyAddress);
            this.gcProxyServer.Controls.Add(this.ceEnableProxyServer);
            this.gcProxyServer.Enabled = false;
            this.gcProxyServer.Location = new System.Drawing.Point(0, 247);
            this.gcProxyServer.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.gcProxyServer.Name = "gcProxyServer";
            this.gcProxyServer.Size = new System.Drawing.Size(888, 566);
            this.gcProxyServer.TabIndex = 4;
            this.gcProxyServer.Text = "Proxy Server:";
            // 
            // gcAdvancedSettings
            // 
            this.gcAdvancedSettings.Controls.Add(this.ceUseSameProxy);
            this.gcAdvancedSettings.Controls.Add(this.teSocksPort);
            this.gcAdvancedSettings.Controls.Add(this.teFTPPort);
            this.gcAdvancedSettings.Controls.Add(this.teSecurePort);
            this.gcAdvancedSettings.Controls.Add(this.teHTTPPort);
            this.gcAdvancedSettings.Controls.Add(this.teSocksProxy);
            this.gcAdvancedSettings.Controls.Add(this.teFTPProxy);
            this.gcAdvancedSettings.Controls.Add(this.teSecureProxy);
            this.gcAdvancedSettings.Controls.Add(this.teHTTPProxy);
            this.gcAdvancedSettings.Controls.Add(this.labelControl5);
            this.gcAdvancedSettings.Controls.Add(this.labelControl4);
            this.gcAdvancedSettings.Controls.Add(this.labelControl3);
            this.gcAdvancedSettings.Controls.Add(this.labelControl2);
            this.gcAdvancedSettings.Controls.Add(this.lcPort);
            this.gcAdvancedSettings.Controls.Add(this.lcType);
            this.gcAdvancedSettings.Controls.Add(this.lcProxy);
            this.gcAdvancedSettings.GroupStyle = DevExpress.Utils.GroupStyle.Title;
            this.gcAdvancedSettings.Location = new System.Drawing.Point(52, 265);
            this.gcAdvancedSettings.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.gcAdvancedSettings.Name = "gcAdvancedSettings";
            this.gcAdvancedSettings.Size = new System.Drawing.Size(662, 279);
            this.gcAdvancedSettings.TabIndex = 20;
            this.gcAdvancedSettings.Text = "Advanced Settings";
            // 
            // ceUseSameProxy
            // 
            this.ceUseSameProxy.Location = new System.Drawing.Point(20, 226);
            this.ceUseSameProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceUseSameProxy.Name = "ceUseSameProxy";
            this.ceUseSameProxy.Properties.Caption = "Use the same proxy server for all protocols";
            this.ceUseSameProxy.Size = new System.Drawing.Size(293, 24);
            this.ceUseSameProxy.TabIndex = 21;
            this.ceUseSameProxy.CheckedChanged += new System.EventHandler(this.ceUseSameProxy_CheckedChanged);
            // 
            // teSocksPort
            // 
            this.teSocksPort.Location = new System.Drawing.Point(438, 181);
            this.teSocksPort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teSocksPort.Name = "teSocksPort";
            this.teSocksPort.Size = new System.Drawing.Size(70, 22);
            this.teSocksPort.TabIndex = 26;
            // 
            // teFTPPort
            // 
            this.teFTPPort.Location = new System.Drawing.Point(438, 142);
            this.teFTPPort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teFTPPort.Name = "teFTPPort";
            this.teFTPPort.Size = new System.Drawing.Size(70, 22);
            this.teFTPPort.TabIndex = 25;
            // 
            // teSecurePort
            // 
            this.teSecurePort.Location = new System.Drawing.Point(438, 109);
            this.teSecurePort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teSecurePort.Name = "teSecurePort";
            this.teSecurePort.Size = new System.Drawing.Size(70, 22);
            this.teSecurePort.TabIndex = 24;
            // 
            // teHTTPPort
            // 
            this.teHTTPPort.Location = new System.Drawing.Point(438, 71);
            this.teHTTPPort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teHTTPPort.Name = "teHTTPPort";
            this.teHTTPPort.Size = new System.Drawing.Size(70, 22);
            this.teHTTPPort.TabIndex = 23;
            this.teHTTPPort.EditValueChanged += new System.EventHandler(this.teHTTPPort_EditValueChanged);
            // 
            // teSocksProxy
            // 
            this.teSocksProxy.Location = new System.Drawing.Point(88, 181);
            this.teSocksProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teSocksProxy.Name = "teSocksProxy";
            this.teSocksProxy.Size = new System.Drawing.Size(333, 22);
            this.teSocksProxy.TabIndex = 22;
            // 
            // teFTPProxy
            // 
            this.teFTPProxy.Location = new System.Drawing.Point(88, 145);
            this.teFTPProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teFTPProxy.Name = "teFTPProxy";
            this.teFTPProxy.Size = new System.Drawing.Size(333, 22);
            this.teFTPProxy.TabIndex = 21;
            // 
            // teSecureProxy
            // 
            this.teSecureProxy.Location = new System.Drawing.Point(88, 109);
            this.teSecureProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teSecureProxy.Name = "teSecureProxy";
            this.teSecureProxy.Size = new System.Drawing.Size(333, 22);
            this.teSecureProxy.TabIndex = 20;
            // 
            // teHTTPProxy
            // 
            this.teHTTPProxy.Location = new System.Drawing.Point(88, 71);
            this.teHTTPProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teHTTPProxy.Name = "teHTTPProxy";
            this.teHTTPProxy.Size = new System.Drawing.Size(333, 22);
            this.teHTTPProxy.TabIndex = 19;
            // 
            // labelControl5
            // 
            this.labelControl5.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl5.Appearance.Options.UseForeColor = true;
            this.labelControl5.Location = new System.Drawing.Point(20, 187);
            this.labelControl5.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl5.Name = "labelControl5";
            this.labelControl5.Size = new System.Drawing.Size(33, 16);
            this.labelControl5.TabIndex = 17;
            this.labelControl5.Text = "Socks";
            // 
            // labelControl4
            // 
            this.labelControl4.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl4.Appearance.Options.UseForeColor = true;
            this.labelControl4.Location = new System.Drawing.Point(20, 151);
            this.labelControl4.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl4.Name = "labelControl4";
            this.labelControl4.Size = new System.Drawing.Size(22, 16);
            this.labelControl4.TabIndex = 16;
            this.labelControl4.Text = "FTP";
            // 
            // labelControl3
            // 
            this.labelControl3.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl3.Appearance.Options.UseForeColor = true;
            this.labelControl3.Location = new System.Drawing.Point(20, 115);
            this.labelControl3.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl3.Name = "labelControl3";
            this.labelControl3.Size = new System.Drawing.Size(40, 16);
            this.labelControl3.TabIndex = 15;
            this.labelControl3.Text = "Secure";
            // 
            // labelControl2
            // 
            this.labelControl2.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl2.Appearance.Options.UseForeColor = true;
            this.labelControl2.Location = new System.Drawing.Point(20, 74);
            this.labelControl2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl2.Name = "labelControl2";
            this.labelControl2.Size = new System.Drawing.Size(31, 16);
            this.labelControl2.TabIndex = 14;
            this.labelControl2.Text = "HTTP";
            // 
            // lcPort
            // 
            this.lcPort.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcPort.Appearance.Options.UseForeColor = true;
            this.lcPort.Location = new System.Drawing.Point(452, 40);
            this.lcPort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcPort.Name = "lcPort";
            this.lcPort.Size = new System.Drawing.Size(23, 16);
            this.lcPort.TabIndex = 13;
            this.lcPort.Text = "Port";
            // 
            // lcType
            // 
            this.lcType.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcType.Appearance.Options.UseForeColor = true;
            this.lcType.Location = new System.Drawing.Point(20, 40);
            this.lcType.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcType.Name = "lcType";
            this.lcType.Size = new System.Drawing.Size(28, 16);
            this.lcType.TabIndex = 12;
            this.lcType.Text = "Type";
            // 
            // lcProxy
            // 
            this.lcProxy.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcProxy.Appearance.Options.UseForeColor = true;
            this.lcProxy.Location = new System.Drawing.Point(197, 40);
            this.lcProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcProxy.Name = "lcProxy";
            this.lcProxy.Size = new System.Drawing.Size(81, 16);
            this.lcProxy.TabIndex = 11;
            this.lcProxy.Text = "Proxy Address";
            // 
            // ceOverrideProxy
            // 
            this.ceOverrideProxy.Location = new System.Drawing.Point(52, 233);
            this.ceOverrideProxy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceOverrideProxy.Name = "ceOverrideProxy";
            this.ceOverrideProxy.Properties.Caption = "Bypass proxy server for local addresses";
            this.ceOverrideProxy.Size = new System.Drawing.Size(254, 24);
            this.ceOverrideProxy.TabIndex = 19;
            // 
            // meExcludeAddress
            // 
            this.meExcludeAddress.Location = new System.Drawing.Point(52, 153);
            this.meExcludeAddress.Name = "meExcludeAddress";
            this.meExcludeAddress.Size = new System.Drawing.Size(430, 64);
            this.meExcludeAddress.TabIndex = 18;
            // 
            // labelControl1
            // 
            this.labelControl1.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.labelControl1.Appearance.Options.UseForeColor = true;
            this.labelControl1.Location = new System.Drawing.Point(52, 121);
            this.labelControl1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(650, 16);
            this.labelControl1.TabIndex = 17;
            this.labelControl1.Text = "Use the proxy server except for addresses starts with the following entries. Use " +
    "semicolon (;) to seperate entries.";
            // 
            // tePort
            // 
            this.tePort.Location = new System.Drawing.Point(550, 84);
            this.tePort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.tePort.Name = "tePort";
            this.tePort.Size = new System.Drawing.Size(70, 22);
            this.tePort.TabIndex = 16;
            // 
            // lblPort
            // 
            this.lblPort.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lblPort.Appearance.Options.UseForeColor = true;
            this.lblPort.Location = new System.Drawing.Point(504, 87);
            this.lblPort.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblPort.Name = "lblPort";
            this.lblPort.Size = new System.Drawing.Size(23, 16);
            this.lblPort.TabIndex = 15;
            this.lblPort.Text = "Port";
            // 
            // lcAddress
            // 
            this.lcAddress.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.lcAddress.Appearance.Options.UseForeColor = true;
            this.lcAddress.Location = new System.Drawing.Point(52, 87);
            this.lcAddress.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcAddress.Name = "lcAddress";
            this.lcAddress.Size = new System.Drawing.Size(46, 16);
            this.lcAddress.TabIndex = 14;
            this.lcAddress.Text = "Address";
            // 
            // teProxyAddress
            // 
            this.teProxyAddress.Location = new System.Drawing.Point(119, 84);
            this.teProxyAddress.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teProxyAddress.Name = "teProxyAddress";
            this.teProxyAddress.Size = new System.Drawing.Size(360, 22);
            this.teProxyAddress.TabIndex = 13;
            // 
            // ceEnableProxyServer
            // 
            this.ceEnableProxyServer.Location = new System.Drawing.Point(26, 43);
            this.ceEnableProxyServer.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceEnableProxyServer.Name = "ceEnableProxyServer";
            this.ceEnableProxyServer.Properties.Caption = "Use a proxy server ";
            this.ceEnableProxyServer.Size = new System.Drawing.Size(224, 24);
            this.ceEnableProxyServer.TabIndex = 3;
            this.ceEnableProxyServer.CheckedChanged += new System.EventHandler(this.ceEnableProxyServer_CheckedChanged);
            // 
            // gcAutoConfig
            // 
            this.gcAutoConfig.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcAutoConfig.Controls.Add(this.LabelControl18);
            this.gcAutoConfig.Controls.Add(this.teScriptAddress);
            this.gcAutoConfig.Controls.Add(this.ceUseScript);
            this.gcAutoConfig.Controls.Add(this.ceAutoDetect);
            this.gcAutoConfig.Enabled = false;
            this.gcAutoConfig.Location = new System.Drawing.Point(0, 87);
            this.gcAutoConfig.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.gcAutoConfig.Name = "gcAutoConfig";
            this.gcAutoConfig.Size = new System.Drawing.Size(888, 160);
            this.gcAutoConfig.TabIndex = 2;
            this.gcAutoConfig.Text = "Auto Configuration:";
            // 
            // LabelControl18
            // 
            this.LabelControl18.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.LabelControl18.Appearance.Options.UseForeColor = true;
            this.LabelControl18.Location = new System.Drawing.Point(48, 120);
            this.LabelControl18.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.LabelControl18.Name = "LabelControl18";
            this.LabelControl18.Size = new System.Drawing.Size(46, 16);
            this.LabelControl18.TabIndex = 12;
            this.LabelControl18.Text = "Address";
            // 
            // teScriptAddress
            // 
            this.teScriptAddress.Enabled = false;
            this.teScriptAddress.Location = new System.Drawing.Point(119, 117);
            this.teScriptAddress.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teScriptAddress.Name = "teScriptAddress";
            this.teScriptAddress.Size = new System.Drawing.Size(462, 22);
            this.teScriptAddress.TabIndex = 11;
            this.teScriptAddress.ToolTip = "Location of your automatic proxy script";
            // 
            // ceUseScript
            // 
            this.ceUseScript.Location = new System.Drawing.Point(24, 76);
            this.ceUseScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceUseScript.Name = "ceUseScript";
            this.ceUseScript.Properties.Caption = "Use automatic configuration script";
            this.ceUseScript.Size = new System.Drawing.Size(224, 24);
            this.ceUseScript.TabIndex = 3;
            this.ceUseScript.CheckedChanged += new System.EventHandler(this.ceUseScript_CheckedChanged);
            // 
            // ceAutoDetect
            // 
            this.ceAutoDetect.Location = new System.Drawing.Point(24, 44);
            this.ceAutoDetect.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceAutoDetect.Name = "ceAutoDetect";
            this.ceAutoDetect.Properties.Caption = "Automatically detect settings";
            this.ceAutoDetect.Size = new System.Drawing.Size(254, 24);
            this.ceAutoDetect.TabIndex = 1;
            // 
            // ceApplyProxySettings
            // 
            this.ceApplyProxySettings.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ceApplyProxySettings.Location = new System.Drawing.Point(24, 45);
            this.ceApplyProxySettings.Name = "ceApplyProxySettings";
            this.ceApplyProxySettings.Properties.Caption = "Apply Proxy Settings";
            this.ceApplyProxySettings.Properties.Name = "ceApplyProxySettings";
            this.ceApplyProxySettings.Size = new System.Drawing.Size(238, 24);
            this.ceApplyProxySettings.TabIndex = 1;
            this.ceApplyProxySettings.CheckedChanged += new System.EventHandler(this.ceApplyProxySettings_CheckedChanged);
            // 
            // ProxyServerSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Proxy Server Settings";
            this.Controls.Add(this.gcProxy);
            this.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.Name = "ProxyServerSettings";
            this.Size = new System.Drawing.Size(888, 1619);
            ((System.ComponentModel.ISupportInitialize)(this.gcProxy)).EndInit();
            this.gcProxy.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gcInternetSettings)).EndInit();
            this.gcInternetSettings.ResumeLayout(false);
            this.gcInternetSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureProtocols.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMimeExclusionListForCache.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teAutoConfigProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teZonesSecurityUpgrade.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWarnOnPost.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUseSchannelDirectly.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMaxConnectionsPer1_0Server.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teMaxConnectionsPerServer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnPostRedirect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnonBadCertRecving.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableIDNPrompt.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePunyCode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowPunyCode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceGlobalUserOffline.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceNoNetAutodial.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableAutodial.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableNegotiate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCertificateRevocation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnZoneCrossing.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableSSLCaching.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrivacyAdvanced.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProxyHttp1_1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableHTTP1_1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUrlEncoding.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePrivDiscUiShown.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWarnOnIntranet.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcProxyServer)).EndInit();
            this.gcProxyServer.ResumeLayout(false);
            this.gcProxyServer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcAdvancedSettings)).EndInit();
            this.gcAdvancedSettings.ResumeLayout(false);
            this.gcAdvancedSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseSameProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSocksPort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teFTPPort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecurePort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teHTTPPort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSocksProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teFTPProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teHTTPProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOverrideProxy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meExcludeAddress.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProxyAddress.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableProxyServer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcAutoConfig)).EndInit();
            this.gcAutoConfig.ResumeLayout(false);
            this.gcAutoConfig.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teScriptAddress.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoDetect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyProxySettings.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        private DevExpress.XtraEditors.GroupControl gcProxy;
        private DevExpress.XtraEditors.GroupControl gcAutoConfig;
        internal DevExpress.XtraEditors.LabelControl LabelControl18;
        internal DevExpress.XtraEditors.TextEdit teScriptAddress;
        internal DevExpress.XtraEditors.CheckEdit ceUseScript;
        internal DevExpress.XtraEditors.CheckEdit ceAutoDetect;
        private DevExpress.XtraEditors.CheckEdit ceApplyProxySettings;
        private DevExpress.XtraEditors.GroupControl gcProxyServer;
        private DevExpress.XtraEditors.GroupControl gcAdvancedSettings;
        internal DevExpress.XtraEditors.CheckEdit ceUseSameProxy;
        internal DevExpress.XtraEditors.TextEdit teSocksPort;
        internal DevExpress.XtraEditors.TextEdit teFTPPort;
        internal DevExpress.XtraEditors.TextEdit teSecurePort;
        internal DevExpress.XtraEditors.TextEdit teHTTPPort;
        internal DevExpress.XtraEditors.TextEdit teSocksProxy;
        internal DevExpress.XtraEditors.TextEdit teFTPProxy;
        internal DevExpress.XtraEditors.TextEdit teSecureProxy;
        internal DevExpress.XtraEditors.TextEdit teHTTPProxy;
        internal DevExpress.XtraEditors.LabelControl labelControl5;
        internal DevExpress.XtraEditors.LabelControl labelControl4;
        internal DevExpress.XtraEditors.LabelControl labelControl3;
        internal DevExpress.XtraEditors.LabelControl labelControl2;
        internal DevExpress.XtraEditors.LabelControl lcPort;
        internal DevExpress.XtraEditors.LabelControl lcType;
        internal DevExpress.XtraEditors.LabelControl lcProxy;
        internal DevExpress.XtraEditors.CheckEdit ceOverrideProxy;
        private DevExpress.XtraEditors.MemoEdit meExcludeAddress;
        internal DevExpress.XtraEditors.LabelControl labelControl1;
        internal DevExpress.XtraEditors.TextEdit tePort;
        internal DevExpress.XtraEditors.LabelControl lblPort;
        internal DevExpress.XtraEditors.LabelControl lcAddress;
        internal DevExpress.XtraEditors.TextEdit teProxyAddress;
        internal DevExpress.XtraEditors.CheckEdit ceEnableProxyServer;
        private DevExpress.XtraEditors.GroupControl gcInternetSettings;
        internal DevExpress.XtraEditors.TextEdit teSecureProtocols;
        internal DevExpress.XtraEditors.LabelControl labelControl11;
        internal DevExpress.XtraEditors.TextEdit teMimeExclusionListForCache;
        internal DevExpress.XtraEditors.LabelControl labelControl10;
        internal DevExpress.XtraEditors.TextEdit teAutoConfigProxy;
        internal DevExpress.XtraEditors.LabelControl labelControl9;
        internal DevExpress.XtraEditors.TextEdit teZonesSecurityUpgrade;
        internal DevExpress.XtraEditors.LabelControl labelControl8;
        internal DevExpress.XtraEditors.TextEdit teWarnOnPost;
        internal DevExpress.XtraEditors.LabelControl labelControl7;
        internal DevExpress.XtraEditors.TextEdit teUseSchannelDirectly;
        internal DevExpress.XtraEditors.LabelControl labelControl6;
        internal DevExpress.XtraEditors.TextEdit teMaxConnectionsPer1_0Server;
        internal DevExpress.XtraEditors.LabelControl lcserverconnection01;
        internal DevExpress.XtraEditors.TextEdit teMaxConnectionsPerServer;
        internal DevExpress.XtraEditors.LabelControl lcmaxserverconnection;
        private DevExpress.XtraEditors.CheckEdit ceWarnOnPostRedirect;
        private DevExpress.XtraEditors.CheckEdit ceWarnonBadCertRecving;
        private DevExpress.XtraEditors.CheckEdit ceDisableIDNPrompt;
        private DevExpress.XtraEditors.CheckEdit ceEnablePunyCode;
        private DevExpress.XtraEditors.CheckEdit ceShowPunyCode;
        private DevExpress.XtraEditors.CheckEdit ceGlobalUserOffline;
        private DevExpress.XtraEditors.CheckEdit ceNoNetAutodial;
        private DevExpress.XtraEditors.CheckEdit ceEnableAutodial;
        private DevExpress.XtraEditors.CheckEdit ceEnableNegotiate;
        private DevExpress.XtraEditors.CheckEdit ceCertificateRevocation;
        private DevExpress.XtraEditors.CheckEdit ceWarnOnZoneCrossing;
        private DevExpress.XtraEditors.CheckEdit ceDisableSSLCaching;
        private DevExpress.XtraEditors.CheckEdit cePrivacyAdvanced;
        private DevExpress.XtraEditors.CheckEdit ceProxyHttp1_1;
        private DevExpress.XtraEditors.CheckEdit ceEnableHTTP1_1;
        private DevExpress.XtraEditors.CheckEdit ceUrlEncoding;
        private DevExpress.XtraEditors.CheckEdit cePrivDiscUiShown;
        private DevExpress.XtraEditors.CheckEdit ceWarnOnIntranet;
    }
}
