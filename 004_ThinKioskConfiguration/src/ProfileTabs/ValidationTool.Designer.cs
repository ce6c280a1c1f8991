namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class ValidationTool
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
            DevExpress.Utils.SuperToolTip superToolTip1 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipTitleItem toolTipTitleItem2 = new DevExpress.Utils.ToolTipTitleItem();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ThinKiosk.Configuration.ProfileTabs.ValidationTool));
            DevExpress.Utils.ToolTipItem toolTipItem3 = new DevExpress.Utils.ToolTipItem();
            this.groupControl54 = new DevExpress.XtraEditors.GroupControl();
            this.sbDisplayMessageOnUploadError = new DevExpress.XtraEditors.SimpleButton();
            this.ceDisplayMessageOnUploadError = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowJsonOverride = new DevExpress.XtraEditors.CheckEdit();
            this.sbJson = new DevExpress.XtraEditors.SimpleButton();
            this.ceViewResultsScreen = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.label2 = new System.Windows.Forms.Label();
            this.teCompletedScreenMessage = new DevExpress.XtraEditors.TextEdit();
            this.ceCompletedScreen = new DevExpress.XtraEditors.CheckEdit();
            this.label1 = new System.Windows.Forms.Label();
            this.teWelcomeScreenMessage = new DevExpress.XtraEditors.TextEdit();
            this.ceWelcomeScreen = new DevExpress.XtraEditors.CheckEdit();
            this.ceTestProgressScreen = new DevExpress.XtraEditors.CheckEdit();
            this.ceUserDataCollectionScreen = new DevExpress.XtraEditors.CheckEdit();
            this.rgTestProgressFullMinimal = new DevExpress.XtraEditors.RadioGroup();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lcManagementSiteCreds = new DevExpress.XtraEditors.LabelControl();
            this.ceConnectConfiguredSite = new DevExpress.XtraEditors.CheckEdit();
            this.sbValMgmtPass = new DevExpress.XtraEditors.SimpleButton();
            this.lcSiteUsername = new DevExpress.XtraEditors.LabelControl();
            this.teValMgmtSitePassword = new DevExpress.XtraEditors.TextEdit();
            this.teValMgmtSiteUsername = new DevExpress.XtraEditors.TextEdit();
            this.lcSitePassword = new DevExpress.XtraEditors.LabelControl();
            this.teValManagementUri = new DevExpress.XtraEditors.TextEdit();
            this.labelControl73 = new DevExpress.XtraEditors.LabelControl();
            this.ceValMgmtIsEnabled = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl74 = new DevExpress.XtraEditors.LabelControl();
            this.gcValCustomUserData = new DevExpress.XtraGrid.GridControl();
            this.gvValCustomUserData = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.gridColumn4 = new DevExpress.XtraGrid.Columns.GridColumn();
            this.repositoryItemTextEdit3 = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
            this.gcRequried = new DevExpress.XtraGrid.Columns.GridColumn();
            this.repositoryItemCheckEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit();
            this.sbValDeleteCustomUserData = new DevExpress.XtraEditors.SimpleButton();
            this.sbValAddCustomUserData = new DevExpress.XtraEditors.SimpleButton();
            this.gcValidationToolDocLinks = new DevExpress.XtraGrid.GridControl();
            this.gridView3 = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.gridColumn5 = new DevExpress.XtraGrid.Columns.GridColumn();
            this.gridColumn6 = new DevExpress.XtraGrid.Columns.GridColumn();
            this.label23 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.teValWindowTitle = new DevExpress.XtraEditors.TextEdit();
            this.labelControl76 = new DevExpress.XtraEditors.LabelControl();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.ceSetDeviceName = new DevExpress.XtraEditors.CheckEdit();
            this.teDeviceName = new DevExpress.XtraEditors.TextEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl54)).BeginInit();
            this.groupControl54.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayMessageOnUploadError.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowJsonOverride.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewResultsScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompletedScreenMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCompletedScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWelcomeScreenMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWelcomeScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTestProgressScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUserDataCollectionScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgTestProgressFullMinimal.Properties)).BeginInit();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectConfiguredSite.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValMgmtSitePassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValMgmtSiteUsername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValManagementUri.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceValMgmtIsEnabled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcValCustomUserData)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvValCustomUserData)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemTextEdit3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemCheckEdit1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcValidationToolDocLinks)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValWindowTitle.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetDeviceName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceName.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl54
            // 
            this.groupControl54.Controls.Add(this.teDeviceName);
            this.groupControl54.Controls.Add(this.ceSetDeviceName);
            this.groupControl54.Controls.Add(this.sbDisplayMessageOnUploadError);
            this.groupControl54.Controls.Add(this.ceDisplayMessageOnUploadError);
            this.groupControl54.Controls.Add(this.ceAllowJsonOverride);
            this.groupControl54.Controls.Add(this.sbJson);
            this.groupControl54.Controls.Add(this.ceViewResultsScreen);
            this.groupControl54.Controls.Add(this.labelControl1);
            this.groupControl54.Controls.Add(this.label2);
            this.groupControl54.Controls.Add(this.teCompletedScreenMessage);
            this.groupControl54.Controls.Add(this.ceCompletedScreen);
            this.groupControl54.Controls.Add(this.label1);
            this.groupControl54.Controls.Add(this.teWelcomeScreenMessage);
            this.groupControl54.Controls.Add(this.ceWelcomeScreen);
            this.groupControl54.Controls.Add(this.ceTestProgressScreen);
            this.groupControl54.Controls.Add(this.ceUserDataCollectionScreen);
            this.groupControl54.Controls.Add(this.rgTestProgressFullMinimal);
            this.groupControl54.Controls.Add(this.groupBox1);
            this.groupControl54.Controls.Add(this.teValManagementUri);
            this.groupControl54.Controls.Add(this.labelControl73);
            this.groupControl54.Controls.Add(this.ceValMgmtIsEnabled);
            this.groupControl54.Controls.Add(this.labelControl74);
            this.groupControl54.Controls.Add(this.gcValCustomUserData);
            this.groupControl54.Controls.Add(this.sbValDeleteCustomUserData);
            this.groupControl54.Controls.Add(this.sbValAddCustomUserData);
            this.groupControl54.Controls.Add(this.gcValidationToolDocLinks);
            this.groupControl54.Controls.Add(this.label23);
            this.groupControl54.Controls.Add(this.label22);
            this.groupControl54.Controls.Add(this.teValWindowTitle);
            this.groupControl54.Controls.Add(this.labelControl76);
            this.groupControl54.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl54.Location = new System.Drawing.Point(0, 0);
            this.groupControl54.Name = "groupControl54";
            this.groupControl54.Size = new System.Drawing.Size(677, 832);
            this.groupControl54.TabIndex = 0;
            this.groupControl54.Text = "Settings:";
            // 
            // sbDisplayMessageOnUploadError
            // 
            this.sbDisplayMessageOnUploadError.Enabled = false;
            this.sbDisplayMessageOnUploadError.Location = new System.Drawing.Point(393, 807);
            this.sbDisplayMessageOnUploadError.Name = "sbDisplayMessageOnUploadError";
            this.sbDisplayMessageOnUploadError.Size = new System.Drawing.Size(109, 23);
            this.sbDisplayMessageOnUploadError.TabIndex = 38;
            this.sbDisplayMessageOnUploadError.Text = "Edit Message";
            this.sbDisplayMessageOnUploadError.Click += new System.EventHandler(this.sbDisplayMessageOnUploadError_Click);
            // 
            // ceDisplayMessageOnUploadError
            // 
            this.ceDisplayMessageOnUploadError.Enabled = false;
            this.ceDisplayMessageOnUploadError.Location = new System.Drawing.Point(41, 809);
            this.ceDisplayMessageOnUploadError.Name = "ceDisplayMessageOnUploadError";
            this.ceDisplayMessageOnUploadError.Properties.AutoWidth = true;
            this.ceDisplayMessageOnUploadError.Properties.Caption = "If the results upload fails, display the following message to the user";
            this.ceDisplayMessageOnUploadError.Size = new System.Drawing.Size(346, 19);
            this.ceDisplayMessageOnUploadError.TabIndex = 37;
            this.ceDisplayMessageOnUploadError.CheckedChanged += new System.EventHandler(this.ceDisplayMessageOnUploadError_CheckedChanged);
            // 
            // ceAllowJsonOverride
            // 
            this.ceAllowJsonOverride.Location = new System.Drawing.Point(16, 589);
            this.ceAllowJsonOverride.Name = "ceAllowJsonOverride";
            this.ceAllowJsonOverride.Properties.Caption = "Allow an optional JSON file to override some of these settings";
            this.ceAllowJsonOverride.Size = new System.Drawing.Size(323, 19);
            this.ceAllowJsonOverride.TabIndex = 36;
            this.ceAllowJsonOverride.CheckedChanged += new System.EventHandler(this.CeAllowJsonOverride_CheckedChanged);
            // 
            // sbJson
            // 
            this.sbJson.Enabled = false;
            this.sbJson.Location = new System.Drawing.Point(345, 587);
            this.sbJson.Name = "sbJson";
            this.sbJson.Size = new System.Drawing.Size(91, 23);
            this.sbJson.TabIndex = 35;
            this.sbJson.Text = "JSON example";
            this.sbJson.Click += new System.EventHandler(this.SimpleButton1_Click);
            // 
            // ceViewResultsScreen
            // 
            this.ceViewResultsScreen.Location = new System.Drawing.Point(16, 562);
            this.ceViewResultsScreen.Name = "ceViewResultsScreen";
            this.ceViewResultsScreen.Properties.Caption = "View Test Results Screen";
            this.ceViewResultsScreen.Size = new System.Drawing.Size(224, 19);
            this.ceViewResultsScreen.TabIndex = 34;
            // 
            // labelControl1
            // 
            this.labelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl1.LineLocation = DevExpress.XtraEditors.LineLocation.Bottom;
            this.labelControl1.Location = new System.Drawing.Point(41, 498);
            this.labelControl1.Margin = new System.Windows.Forms.Padding(0);
            this.labelControl1.Name = "labelControl1";
            toolTipTitleItem2.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("resource.Image")));
            toolTipTitleItem2.Text = "Custom Links";
            toolTipItem3.LeftIndent = 6;
            toolTipItem3.Text = resources.GetString("toolTipItem1.Text");
            superToolTip1.Items.Add(toolTipTitleItem2);
            superToolTip1.Items.Add(toolTipItem3);
            this.labelControl1.SuperTip = superToolTip1;
            this.labelControl1.Size = new System.Drawing.Size(619, 14);
            this.labelControl1.TabIndex = 33;
            this.labelControl1.Text = "Information on Custom Links Usage...";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Enabled = false;
            this.label2.Location = new System.Drawing.Point(38, 538);
            this.label2.Margin = new System.Windows.Forms.Padding(3);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 13);
            this.label2.TabIndex = 32;
            this.label2.Text = "Message:";
            // 
            // teCompletedScreenMessage
            // 
            this.teCompletedScreenMessage.Enabled = false;
            this.teCompletedScreenMessage.Location = new System.Drawing.Point(97, 535);
            this.teCompletedScreenMessage.Name = "teCompletedScreenMessage";
            this.teCompletedScreenMessage.Size = new System.Drawing.Size(563, 20);
            this.teCompletedScreenMessage.TabIndex = 31;
            // 
            // ceCompletedScreen
            // 
            this.ceCompletedScreen.Location = new System.Drawing.Point(16, 514);
            this.ceCompletedScreen.Name = "ceCompletedScreen";
            this.ceCompletedScreen.Properties.Caption = "Tests Completed Screen";
            this.ceCompletedScreen.Size = new System.Drawing.Size(204, 19);
            this.ceCompletedScreen.TabIndex = 30;
            this.ceCompletedScreen.CheckedChanged += new System.EventHandler(this.CeCompletedScreen_CheckedChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Enabled = false;
            this.label1.Location = new System.Drawing.Point(38, 116);
            this.label1.Margin = new System.Windows.Forms.Padding(3);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 13);
            this.label1.TabIndex = 29;
            this.label1.Text = "Message:";
            // 
            // teWelcomeScreenMessage
            // 
            this.teWelcomeScreenMessage.Enabled = false;
            this.teWelcomeScreenMessage.Location = new System.Drawing.Point(97, 113);
            this.teWelcomeScreenMessage.Name = "teWelcomeScreenMessage";
            this.teWelcomeScreenMessage.Size = new System.Drawing.Size(563, 20);
            this.teWelcomeScreenMessage.TabIndex = 28;
            // 
            // ceWelcomeScreen
            // 
            this.ceWelcomeScreen.Location = new System.Drawing.Point(16, 91);
            this.ceWelcomeScreen.Name = "ceWelcomeScreen";
            this.ceWelcomeScreen.Properties.Caption = "Welcome Screen";
            this.ceWelcomeScreen.Size = new System.Drawing.Size(126, 19);
            this.ceWelcomeScreen.TabIndex = 27;
            this.ceWelcomeScreen.CheckedChanged += new System.EventHandler(this.CeWelcomeScreen_CheckedChanged);
            // 
            // ceTestProgressScreen
            // 
            this.ceTestProgressScreen.Location = new System.Drawing.Point(16, 306);
            this.ceTestProgressScreen.Name = "ceTestProgressScreen";
            this.ceTestProgressScreen.Properties.AutoWidth = true;
            this.ceTestProgressScreen.Properties.Caption = "Tests Progress Screen";
            this.ceTestProgressScreen.Size = new System.Drawing.Size(129, 19);
            this.ceTestProgressScreen.TabIndex = 26;
            this.ceTestProgressScreen.CheckedChanged += new System.EventHandler(this.CeTestProgressScreen_CheckedChanged);
            // 
            // ceUserDataCollectionScreen
            // 
            this.ceUserDataCollectionScreen.Location = new System.Drawing.Point(16, 141);
            this.ceUserDataCollectionScreen.Name = "ceUserDataCollectionScreen";
            this.ceUserDataCollectionScreen.Properties.Caption = "User Data Collection Screen";
            this.ceUserDataCollectionScreen.Size = new System.Drawing.Size(644, 19);
            this.ceUserDataCollectionScreen.TabIndex = 25;
            this.ceUserDataCollectionScreen.CheckedChanged += new System.EventHandler(this.CeUserDataCollectionScreen_CheckedChanged);
            // 
            // rgTestProgressFullMinimal
            // 
            this.rgTestProgressFullMinimal.Location = new System.Drawing.Point(151, 305);
            this.rgTestProgressFullMinimal.Name = "rgTestProgressFullMinimal";
            this.rgTestProgressFullMinimal.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgTestProgressFullMinimal.Properties.Appearance.Options.UseBackColor = true;
            this.rgTestProgressFullMinimal.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgTestProgressFullMinimal.Properties.Columns = 6;
            this.rgTestProgressFullMinimal.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Full"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Minimal")});
            this.rgTestProgressFullMinimal.Size = new System.Drawing.Size(115, 21);
            this.rgTestProgressFullMinimal.TabIndex = 24;
            this.rgTestProgressFullMinimal.SelectedIndexChanged += new System.EventHandler(this.RgTestProgressFullMinimal_SelectedIndexChanged);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.lcManagementSiteCreds);
            this.groupBox1.Controls.Add(this.ceConnectConfiguredSite);
            this.groupBox1.Controls.Add(this.sbValMgmtPass);
            this.groupBox1.Controls.Add(this.lcSiteUsername);
            this.groupBox1.Controls.Add(this.teValMgmtSitePassword);
            this.groupBox1.Controls.Add(this.teValMgmtSiteUsername);
            this.groupBox1.Controls.Add(this.lcSitePassword);
            this.groupBox1.Enabled = false;
            this.groupBox1.Location = new System.Drawing.Point(41, 672);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(459, 129);
            this.groupBox1.TabIndex = 21;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Management Site";
            // 
            // lcManagementSiteCreds
            // 
            this.lcManagementSiteCreds.Enabled = false;
            this.lcManagementSiteCreds.Location = new System.Drawing.Point(58, 51);
            this.lcManagementSiteCreds.Name = "lcManagementSiteCreds";
            this.lcManagementSiteCreds.Size = new System.Drawing.Size(141, 13);
            this.lcManagementSiteCreds.TabIndex = 1;
            this.lcManagementSiteCreds.Text = "Management site credentials:";
            // 
            // ceConnectConfiguredSite
            // 
            this.ceConnectConfiguredSite.Location = new System.Drawing.Point(24, 24);
            this.ceConnectConfiguredSite.Name = "ceConnectConfiguredSite";
            this.ceConnectConfiguredSite.Properties.Caption = "Connect to a configured Management Site";
            this.ceConnectConfiguredSite.Size = new System.Drawing.Size(224, 19);
            this.ceConnectConfiguredSite.TabIndex = 0;
            this.ceConnectConfiguredSite.CheckedChanged += new System.EventHandler(this.ceConnectConfiguredSite_CheckedChanged);
            // 
            // sbValMgmtPass
            // 
            this.sbValMgmtPass.Enabled = false;
            this.sbValMgmtPass.Location = new System.Drawing.Point(364, 96);
            this.sbValMgmtPass.Name = "sbValMgmtPass";
            this.sbValMgmtPass.Size = new System.Drawing.Size(75, 23);
            this.sbValMgmtPass.TabIndex = 6;
            this.sbValMgmtPass.Text = "Set Password";
            this.sbValMgmtPass.Click += new System.EventHandler(this.sbValMgmtPass_Click);
            // 
            // lcSiteUsername
            // 
            this.lcSiteUsername.Enabled = false;
            this.lcSiteUsername.Location = new System.Drawing.Point(87, 75);
            this.lcSiteUsername.Name = "lcSiteUsername";
            this.lcSiteUsername.Size = new System.Drawing.Size(48, 13);
            this.lcSiteUsername.TabIndex = 2;
            this.lcSiteUsername.Text = "Username";
            // 
            // teValMgmtSitePassword
            // 
            this.teValMgmtSitePassword.Enabled = false;
            this.teValMgmtSitePassword.Location = new System.Drawing.Point(141, 98);
            this.teValMgmtSitePassword.Name = "teValMgmtSitePassword";
            this.teValMgmtSitePassword.Properties.PasswordChar = '*';
            this.teValMgmtSitePassword.Properties.ReadOnly = true;
            this.teValMgmtSitePassword.Size = new System.Drawing.Size(217, 20);
            this.teValMgmtSitePassword.TabIndex = 5;
            this.teValMgmtSitePassword.TabStop = false;
            // 
            // teValMgmtSiteUsername
            // 
            this.teValMgmtSiteUsername.Enabled = false;
            this.teValMgmtSiteUsername.Location = new System.Drawing.Point(141, 72);
            this.teValMgmtSiteUsername.Name = "teValMgmtSiteUsername";
            this.teValMgmtSiteUsername.Size = new System.Drawing.Size(217, 20);
            this.teValMgmtSiteUsername.TabIndex = 3;
            // 
            // lcSitePassword
            // 
            this.lcSitePassword.Enabled = false;
            this.lcSitePassword.Location = new System.Drawing.Point(89, 101);
            this.lcSitePassword.Name = "lcSitePassword";
            this.lcSitePassword.Size = new System.Drawing.Size(46, 13);
            this.lcSitePassword.TabIndex = 4;
            this.lcSitePassword.Text = "Password";
            // 
            // teValManagementUri
            // 
            this.teValManagementUri.Enabled = false;
            this.teValManagementUri.Location = new System.Drawing.Point(148, 646);
            this.teValManagementUri.Name = "teValManagementUri";
            this.teValManagementUri.Size = new System.Drawing.Size(352, 20);
            this.teValManagementUri.TabIndex = 20;
            // 
            // labelControl73
            // 
            this.labelControl73.Enabled = false;
            this.labelControl73.Location = new System.Drawing.Point(41, 649);
            this.labelControl73.Name = "labelControl73";
            this.labelControl73.Size = new System.Drawing.Size(101, 13);
            this.labelControl73.TabIndex = 19;
            this.labelControl73.Text = "Management Server:";
            // 
            // ceValMgmtIsEnabled
            // 
            this.ceValMgmtIsEnabled.Location = new System.Drawing.Point(16, 621);
            this.ceValMgmtIsEnabled.Name = "ceValMgmtIsEnabled";
            this.ceValMgmtIsEnabled.Properties.Caption = "Automatic results upload (if connection is available)";
            this.ceValMgmtIsEnabled.Size = new System.Drawing.Size(383, 19);
            this.ceValMgmtIsEnabled.TabIndex = 18;
            this.ceValMgmtIsEnabled.CheckedChanged += new System.EventHandler(this.ceValMgmtIsEnabled_CheckedChanged);
            // 
            // labelControl74
            // 
            this.labelControl74.Enabled = false;
            this.labelControl74.Location = new System.Drawing.Point(41, 328);
            this.labelControl74.Name = "labelControl74";
            this.labelControl74.Size = new System.Drawing.Size(126, 13);
            this.labelControl74.TabIndex = 11;
            this.labelControl74.Text = "Documentation Help Links:";
            // 
            // gcValCustomUserData
            // 
            this.gcValCustomUserData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcValCustomUserData.Enabled = false;
            this.gcValCustomUserData.Location = new System.Drawing.Point(41, 166);
            this.gcValCustomUserData.MainView = this.gvValCustomUserData;
            this.gcValCustomUserData.Name = "gcValCustomUserData";
            this.gcValCustomUserData.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemTextEdit3,
            this.repositoryItemCheckEdit1});
            this.gcValCustomUserData.Size = new System.Drawing.Size(538, 83);
            this.gcValCustomUserData.TabIndex = 7;
            this.gcValCustomUserData.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gvValCustomUserData});
            // 
            // gvValCustomUserData
            // 
            this.gvValCustomUserData.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.gridColumn4,
            this.gcRequried});
            this.gvValCustomUserData.GridControl = this.gcValCustomUserData;
            this.gvValCustomUserData.Name = "gvValCustomUserData";
            this.gvValCustomUserData.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False;
            this.gvValCustomUserData.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False;
            this.gvValCustomUserData.OptionsFind.AllowFindPanel = false;
            this.gvValCustomUserData.OptionsMenu.EnableColumnMenu = false;
            this.gvValCustomUserData.OptionsMenu.EnableFooterMenu = false;
            this.gvValCustomUserData.OptionsMenu.EnableGroupPanelMenu = false;
            this.gvValCustomUserData.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.True;
            this.gvValCustomUserData.OptionsMenu.ShowAutoFilterRowItem = false;
            this.gvValCustomUserData.OptionsNavigation.AutoFocusNewRow = true;
            this.gvValCustomUserData.OptionsView.ShowGroupPanel = false;
            this.gvValCustomUserData.OptionsView.ShowIndicator = false;
            // 
            // gridColumn4
            // 
            this.gridColumn4.Caption = "Items";
            this.gridColumn4.ColumnEdit = this.repositoryItemTextEdit3;
            this.gridColumn4.FieldName = "FieldName";
            this.gridColumn4.Name = "gridColumn4";
            this.gridColumn4.OptionsColumn.AllowMove = false;
            this.gridColumn4.OptionsColumn.AllowShowHide = false;
            this.gridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True;
            this.gridColumn4.OptionsFilter.AllowFilter = false;
            this.gridColumn4.UnboundType = DevExpress.Data.UnboundColumnType.String;
            this.gridColumn4.Visible = true;
            this.gridColumn4.VisibleIndex = 0;
            this.gridColumn4.Width = 529;
            // 
            // repositoryItemTextEdit3
            // 
            this.repositoryItemTextEdit3.AutoHeight = false;
            this.repositoryItemTextEdit3.Name = "repositoryItemTextEdit3";
            // 
            // gcRequried
            // 
            this.gcRequried.Caption = "Required";
            this.gcRequried.FieldName = "IsRequired";
            this.gcRequried.MinWidth = 100;
            this.gcRequried.Name = "gcRequried";
            this.gcRequried.Visible = true;
            this.gcRequried.VisibleIndex = 1;
            this.gcRequried.Width = 121;
            // 
            // repositoryItemCheckEdit1
            // 
            this.repositoryItemCheckEdit1.AutoHeight = false;
            this.repositoryItemCheckEdit1.Name = "repositoryItemCheckEdit1";
            // 
            // sbValDeleteCustomUserData
            // 
            this.sbValDeleteCustomUserData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbValDeleteCustomUserData.Enabled = false;
            this.sbValDeleteCustomUserData.Location = new System.Drawing.Point(585, 201);
            this.sbValDeleteCustomUserData.Name = "sbValDeleteCustomUserData";
            this.sbValDeleteCustomUserData.Size = new System.Drawing.Size(75, 23);
            this.sbValDeleteCustomUserData.TabIndex = 9;
            this.sbValDeleteCustomUserData.Text = "Delete";
            this.sbValDeleteCustomUserData.Click += new System.EventHandler(this.sbValDeleteCustomUserData_Click);
            // 
            // sbValAddCustomUserData
            // 
            this.sbValAddCustomUserData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbValAddCustomUserData.Enabled = false;
            this.sbValAddCustomUserData.Location = new System.Drawing.Point(585, 166);
            this.sbValAddCustomUserData.Name = "sbValAddCustomUserData";
            this.sbValAddCustomUserData.Size = new System.Drawing.Size(75, 23);
            this.sbValAddCustomUserData.TabIndex = 8;
            this.sbValAddCustomUserData.Text = "Add";
            this.sbValAddCustomUserData.Click += new System.EventHandler(this.sbValAddCustomUserData_Click);
            // 
            // gcValidationToolDocLinks
            // 
            this.gcValidationToolDocLinks.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcValidationToolDocLinks.Enabled = false;
            this.gcValidationToolDocLinks.Location = new System.Drawing.Point(41, 345);
            this.gcValidationToolDocLinks.MainView = this.gridView3;
            this.gcValidationToolDocLinks.Name = "gcValidationToolDocLinks";
            this.gcValidationToolDocLinks.Size = new System.Drawing.Size(619, 150);
            this.gcValidationToolDocLinks.TabIndex = 12;
            this.gcValidationToolDocLinks.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridView3});
            // 
            // gridView3
            // 
            this.gridView3.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.gridColumn5,
            this.gridColumn6});
            this.gridView3.GridControl = this.gcValidationToolDocLinks;
            this.gridView3.Name = "gridView3";
            this.gridView3.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False;
            this.gridView3.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False;
            this.gridView3.OptionsFind.AllowFindPanel = false;
            this.gridView3.OptionsMenu.EnableColumnMenu = false;
            this.gridView3.OptionsMenu.EnableFooterMenu = false;
            this.gridView3.OptionsMenu.EnableGroupPanelMenu = false;
            this.gridView3.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.True;
            this.gridView3.OptionsMenu.ShowAutoFilterRowItem = false;
            this.gridView3.OptionsNavigation.AutoFocusNewRow = true;
            this.gridView3.OptionsView.ShowGroupPanel = false;
            this.gridView3.OptionsView.ShowIndicator = false;
            // 
            // gridColumn5
            // 
            this.gridColumn5.Caption = "Test";
            this.gridColumn5.FieldName = "Test";
            this.gridColumn5.MaxWidth = 180;
            this.gridColumn5.MinWidth = 180;
            this.gridColumn5.Name = "gridColumn5";
            this.gridColumn5.OptionsColumn.AllowEdit = false;
            this.gridColumn5.OptionsColumn.AllowMove = false;
            this.gridColumn5.OptionsColumn.AllowShowHide = false;
            this.gridColumn5.OptionsColumn.AllowSize = false;
            this.gridColumn5.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True;
            this.gridColumn5.OptionsColumn.ReadOnly = true;
            this.gridColumn5.OptionsFilter.AllowFilter = false;
            this.gridColumn5.UnboundType = DevExpress.Data.UnboundColumnType.String;
            this.gridColumn5.Visible = true;
            this.gridColumn5.VisibleIndex = 0;
            this.gridColumn5.Width = 180;
            // 
            // gridColumn6
            // 
            this.gridColumn6.Caption = "Hyperlink";
            this.gridColumn6.FieldName = "Link";
            this.gridColumn6.Name = "gridColumn6";
            this.gridColumn6.Visible = true;
            this.gridColumn6.VisibleIndex = 1;
            this.gridColumn6.Width = 418;
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(529, 68);
            this.label23.Margin = new System.Windows.Forms.Padding(3);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(0, 13);
            this.label23.TabIndex = 4;
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(13, 70);
            this.label22.Margin = new System.Windows.Forms.Padding(3);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(639, 13);
            this.label22.TabIndex = 3;
            this.label22.Text = "To use a custom logo, place a logo.png or logo.jpg file in the same folder as the" +
    " tool\'s executable. Please ensure the height is 50px.";
            // 
            // teValWindowTitle
            // 
            this.teValWindowTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teValWindowTitle.EditValue = "";
            this.teValWindowTitle.Location = new System.Drawing.Point(16, 42);
            this.teValWindowTitle.Name = "teValWindowTitle";
            this.teValWindowTitle.Size = new System.Drawing.Size(644, 20);
            this.teValWindowTitle.TabIndex = 1;
            // 
            // labelControl76
            // 
            this.labelControl76.Location = new System.Drawing.Point(16, 25);
            this.labelControl76.Name = "labelControl76";
            this.labelControl76.Size = new System.Drawing.Size(65, 13);
            this.labelControl76.TabIndex = 0;
            this.labelControl76.Text = "Window Title:";
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // ceSetDeviceName
            // 
            this.ceSetDeviceName.Location = new System.Drawing.Point(16, 255);
            this.ceSetDeviceName.Name = "ceSetDeviceName";
            this.ceSetDeviceName.Properties.AutoWidth = true;
            this.ceSetDeviceName.Properties.Caption = "Set Device Name";
            this.ceSetDeviceName.Size = new System.Drawing.Size(103, 19);
            this.ceSetDeviceName.TabIndex = 39;
            this.ceSetDeviceName.CheckedChanged += new System.EventHandler(this.ceSetDeviceName_CheckedChanged);
            // 
            // teDeviceName
            // 
            this.teDeviceName.Enabled = false;
            this.teDeviceName.Location = new System.Drawing.Point(41, 280);
            this.teDeviceName.Name = "teDeviceName";
            this.teDeviceName.Size = new System.Drawing.Size(563, 20);
            this.teDeviceName.TabIndex = 40;
            // 
            // ValidationTool
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Validation Tool";
            this.Controls.Add(this.groupControl54);
            this.Name = "ValidationTool";
            this.Size = new System.Drawing.Size(677, 862);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl54)).EndInit();
            this.groupControl54.ResumeLayout(false);
            this.groupControl54.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayMessageOnUploadError.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowJsonOverride.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceViewResultsScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompletedScreenMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCompletedScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWelcomeScreenMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWelcomeScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTestProgressScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUserDataCollectionScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgTestProgressFullMinimal.Properties)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectConfiguredSite.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValMgmtSitePassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValMgmtSiteUsername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValManagementUri.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceValMgmtIsEnabled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcValCustomUserData)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvValCustomUserData)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemTextEdit3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemCheckEdit1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcValidationToolDocLinks)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValWindowTitle.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetDeviceName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceName.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl groupControl54;
        private System.Windows.Forms.GroupBox groupBox1;
        private DevExpress.XtraEditors.LabelControl lcManagementSiteCreds;
        private DevExpress.XtraEditors.CheckEdit ceConnectConfiguredSite;
        private DevExpress.XtraEditors.SimpleButton sbValMgmtPass;
        private DevExpress.XtraEditors.LabelControl lcSiteUsername;
        private DevExpress.XtraEditors.TextEdit teValMgmtSitePassword;
        private DevExpress.XtraEditors.TextEdit teValMgmtSiteUsername;
        private DevExpress.XtraEditors.LabelControl lcSitePassword;
        private DevExpress.XtraEditors.TextEdit teValManagementUri;
        private DevExpress.XtraEditors.LabelControl labelControl73;
        private DevExpress.XtraEditors.CheckEdit ceValMgmtIsEnabled;
        internal DevExpress.XtraEditors.LabelControl labelControl74;
        private DevExpress.XtraGrid.GridControl gcValCustomUserData;
        private DevExpress.XtraGrid.Views.Grid.GridView gvValCustomUserData;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn4;
        private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit repositoryItemTextEdit3;
        private DevExpress.XtraGrid.Columns.GridColumn gcRequried;
        private DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit repositoryItemCheckEdit1;
        private DevExpress.XtraEditors.SimpleButton sbValDeleteCustomUserData;
        private DevExpress.XtraEditors.SimpleButton sbValAddCustomUserData;
        private DevExpress.XtraGrid.GridControl gcValidationToolDocLinks;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView3;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn5;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn6;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label22;
        internal DevExpress.XtraEditors.TextEdit teValWindowTitle;
        internal DevExpress.XtraEditors.LabelControl labelControl76;
        internal DevExpress.XtraEditors.RadioGroup rgTestProgressFullMinimal;
        internal DevExpress.XtraEditors.CheckEdit ceTestProgressScreen;
        internal DevExpress.XtraEditors.CheckEdit ceUserDataCollectionScreen;
        internal DevExpress.XtraEditors.CheckEdit ceWelcomeScreen;
        private System.Windows.Forms.Label label1;
        private DevExpress.XtraEditors.TextEdit teWelcomeScreenMessage;
        private System.Windows.Forms.Label label2;
        private DevExpress.XtraEditors.TextEdit teCompletedScreenMessage;
        internal DevExpress.XtraEditors.CheckEdit ceCompletedScreen;
        internal DevExpress.XtraEditors.LabelControl labelControl1;
        private System.Windows.Forms.ImageList imageList1;
        internal DevExpress.XtraEditors.CheckEdit ceViewResultsScreen;
        private DevExpress.XtraEditors.SimpleButton sbJson;
        internal DevExpress.XtraEditors.CheckEdit ceAllowJsonOverride;
        internal DevExpress.XtraEditors.SimpleButton sbDisplayMessageOnUploadError;
        internal DevExpress.XtraEditors.CheckEdit ceDisplayMessageOnUploadError;
        private DevExpress.XtraEditors.TextEdit teDeviceName;
        internal DevExpress.XtraEditors.CheckEdit ceSetDeviceName;
    }
}
