namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmAddSecureBrowserSite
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.ceAddTrusted = new DevExpress.XtraEditors.CheckEdit();
            this.ceScrollBars = new DevExpress.XtraEditors.CheckEdit();
            this.teWebsiteURL = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.teUrlLabel = new DevExpress.XtraEditors.TextEdit();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.sbOK = new DevExpress.XtraEditors.SimpleButton();
            this.ceBrowserEngine = new DevExpress.XtraEditors.CheckEdit();
            this.cbeBrowserEngine = new DevExpress.XtraEditors.ComboBoxEdit();
            this.ceShortcut = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoLaunch = new DevExpress.XtraEditors.CheckEdit();
            this.CeOnlyAdmins = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowOnRibbonBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideApp = new DevExpress.XtraEditors.CheckEdit();
            this.ceOpenInDefaultBrowser = new DevExpress.XtraEditors.CheckEdit();
            this.ceOpenInSecureBrowser = new DevExpress.XtraEditors.CheckEdit();
            this.ceOpenAsPopup = new DevExpress.XtraEditors.CheckEdit();
            this.teCustomIcon = new DevExpress.XtraEditors.TextEdit();
            this.lcCustIcon = new DevExpress.XtraEditors.LabelControl();
            this.gcShortcut = new DevExpress.XtraEditors.GroupControl();
            this.ceAutoReload = new DevExpress.XtraEditors.CheckEdit();
            this.lcAutoReload = new DevExpress.XtraEditors.LabelControl();
            this.seAutoReload = new DevExpress.XtraEditors.SpinEdit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAddTrusted.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceScrollBars.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWebsiteURL.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUrlLabel.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserEngine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShortcut.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInDefaultBrowser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInSecureBrowser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenAsPopup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcShortcut)).BeginInit();
            this.gcShortcut.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoReload.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.seAutoReload.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // ceAddTrusted
            // 
            this.ceAddTrusted.Location = new System.Drawing.Point(12, 99);
            this.ceAddTrusted.Name = "ceAddTrusted";
            this.ceAddTrusted.Properties.Caption = "Add To Trusted Sites";
            this.ceAddTrusted.Size = new System.Drawing.Size(129, 19);
            this.ceAddTrusted.TabIndex = 6;
            // 
            // ceScrollBars
            // 
            this.ceScrollBars.Location = new System.Drawing.Point(12, 127);
            this.ceScrollBars.Name = "ceScrollBars";
            this.ceScrollBars.Properties.Caption = "Show Scroll Bars";
            this.ceScrollBars.Size = new System.Drawing.Size(113, 19);
            this.ceScrollBars.TabIndex = 7;
            // 
            // teWebsiteURL
            // 
            this.teWebsiteURL.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teWebsiteURL.Location = new System.Drawing.Point(89, 40);
            this.teWebsiteURL.Name = "teWebsiteURL";
            this.teWebsiteURL.Size = new System.Drawing.Size(334, 20);
            this.teWebsiteURL.TabIndex = 3;
            this.teWebsiteURL.EditValueChanged += new System.EventHandler(this.teWebsiteURL_EditValueChanged);
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(12, 43);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(65, 13);
            this.LabelControl2.TabIndex = 2;
            this.LabelControl2.Text = "Website URL:";
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(12, 12);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(71, 13);
            this.LabelControl1.TabIndex = 0;
            this.LabelControl1.Text = "Website Label:";
            // 
            // teUrlLabel
            // 
            this.teUrlLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teUrlLabel.Location = new System.Drawing.Point(89, 9);
            this.teUrlLabel.Name = "teUrlLabel";
            this.teUrlLabel.Size = new System.Drawing.Size(334, 20);
            this.teUrlLabel.TabIndex = 1;
            this.teUrlLabel.EditValueChanged += new System.EventHandler(this.teUrlLabel_EditValueChanged);
            // 
            // sbCancel
            // 
            this.sbCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(349, 512);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 14;
            this.sbCancel.Text = "&Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // sbOK
            // 
            this.sbOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbOK.Location = new System.Drawing.Point(267, 512);
            this.sbOK.Name = "sbOK";
            this.sbOK.Size = new System.Drawing.Size(75, 23);
            this.sbOK.TabIndex = 13;
            this.sbOK.Text = "&Ok";
            this.sbOK.Click += new System.EventHandler(this.sbOK_Click);
            // 
            // ceBrowserEngine
            // 
            this.ceBrowserEngine.Location = new System.Drawing.Point(12, 73);
            this.ceBrowserEngine.Name = "ceBrowserEngine";
            this.ceBrowserEngine.Properties.AutoWidth = true;
            this.ceBrowserEngine.Properties.Caption = "Set Browser Engine:";
            this.ceBrowserEngine.Size = new System.Drawing.Size(119, 19);
            this.ceBrowserEngine.TabIndex = 4;
            this.ceBrowserEngine.CheckedChanged += new System.EventHandler(this.ceBrowserEngine_CheckedChanged);
            // 
            // cbeBrowserEngine
            // 
            this.cbeBrowserEngine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbeBrowserEngine.Enabled = false;
            this.cbeBrowserEngine.Location = new System.Drawing.Point(148, 75);
            this.cbeBrowserEngine.Name = "cbeBrowserEngine";
            this.cbeBrowserEngine.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeBrowserEngine.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeBrowserEngine.Size = new System.Drawing.Size(275, 20);
            this.cbeBrowserEngine.TabIndex = 5;
            // 
            // ceShortcut
            // 
            this.ceShortcut.Location = new System.Drawing.Point(12, 179);
            this.ceShortcut.Name = "ceShortcut";
            this.ceShortcut.Properties.AutoWidth = true;
            this.ceShortcut.Properties.Caption = "Create Shortcut";
            this.ceShortcut.Size = new System.Drawing.Size(99, 19);
            this.ceShortcut.TabIndex = 11;
            this.ceShortcut.CheckedChanged += new System.EventHandler(this.ceShortcut_CheckedChanged);
            // 
            // ceAutoLaunch
            // 
            this.ceAutoLaunch.Location = new System.Drawing.Point(9, 159);
            this.ceAutoLaunch.Name = "ceAutoLaunch";
            this.ceAutoLaunch.Properties.AutoWidth = true;
            this.ceAutoLaunch.Properties.Caption = "Auto Launch when %PROD_NAME% Launches";
            this.ceAutoLaunch.Size = new System.Drawing.Size(246, 19);
            this.ceAutoLaunch.TabIndex = 5;
            // 
            // CeOnlyAdmins
            // 
            this.CeOnlyAdmins.Location = new System.Drawing.Point(9, 261);
            this.CeOnlyAdmins.Name = "CeOnlyAdmins";
            this.CeOnlyAdmins.Properties.AutoWidth = true;
            this.CeOnlyAdmins.Properties.Caption = "Only display this website in the admin menu";
            this.CeOnlyAdmins.Size = new System.Drawing.Size(230, 19);
            this.CeOnlyAdmins.TabIndex = 8;
            this.CeOnlyAdmins.CheckedChanged += new System.EventHandler(this.CeOnlyAdmins_CheckedChanged);
            // 
            // ceShowOnRibbonBar
            // 
            this.ceShowOnRibbonBar.Location = new System.Drawing.Point(9, 226);
            this.ceShowOnRibbonBar.Name = "ceShowOnRibbonBar";
            this.ceShowOnRibbonBar.Properties.AutoWidth = true;
            this.ceShowOnRibbonBar.Properties.Caption = "Only display this website on the ribbon";
            this.ceShowOnRibbonBar.Size = new System.Drawing.Size(207, 19);
            this.ceShowOnRibbonBar.TabIndex = 7;
            this.ceShowOnRibbonBar.CheckedChanged += new System.EventHandler(this.ceShowOnRibbonBar_CheckedChanged);
            // 
            // ceHideApp
            // 
            this.ceHideApp.Location = new System.Drawing.Point(9, 193);
            this.ceHideApp.Name = "ceHideApp";
            this.ceHideApp.Properties.AutoWidth = true;
            this.ceHideApp.Properties.Caption = "Do not show this website on application tab";
            this.ceHideApp.Size = new System.Drawing.Size(230, 19);
            this.ceHideApp.TabIndex = 6;
            // 
            // ceOpenInDefaultBrowser
            // 
            this.ceOpenInDefaultBrowser.Location = new System.Drawing.Point(9, 58);
            this.ceOpenInDefaultBrowser.Name = "ceOpenInDefaultBrowser";
            this.ceOpenInDefaultBrowser.Properties.AutoWidth = true;
            this.ceOpenInDefaultBrowser.Properties.Caption = "Open in default browser app";
            this.ceOpenInDefaultBrowser.Size = new System.Drawing.Size(159, 19);
            this.ceOpenInDefaultBrowser.TabIndex = 2;
            this.ceOpenInDefaultBrowser.CheckedChanged += new System.EventHandler(this.ceOpenInDefaultBrowser_CheckedChanged);
            // 
            // ceOpenInSecureBrowser
            // 
            this.ceOpenInSecureBrowser.Location = new System.Drawing.Point(9, 91);
            this.ceOpenInSecureBrowser.Name = "ceOpenInSecureBrowser";
            this.ceOpenInSecureBrowser.Properties.AutoWidth = true;
            this.ceOpenInSecureBrowser.Properties.Caption = "Open in Secure Browser";
            this.ceOpenInSecureBrowser.Size = new System.Drawing.Size(137, 19);
            this.ceOpenInSecureBrowser.TabIndex = 3;
            this.ceOpenInSecureBrowser.CheckedChanged += new System.EventHandler(this.ceOpenInSecureBrowser_CheckedChanged);
            // 
            // ceOpenAsPopup
            // 
            this.ceOpenAsPopup.Location = new System.Drawing.Point(9, 125);
            this.ceOpenAsPopup.Name = "ceOpenAsPopup";
            this.ceOpenAsPopup.Properties.AutoWidth = true;
            this.ceOpenAsPopup.Properties.Caption = "Open as popup";
            this.ceOpenAsPopup.Size = new System.Drawing.Size(95, 19);
            this.ceOpenAsPopup.TabIndex = 4;
            this.ceOpenAsPopup.CheckedChanged += new System.EventHandler(this.ceOpenAsPopup_CheckedChanged);
            // 
            // teCustomIcon
            // 
            this.teCustomIcon.Location = new System.Drawing.Point(88, 26);
            this.teCustomIcon.Name = "teCustomIcon";
            this.teCustomIcon.Size = new System.Drawing.Size(292, 20);
            this.teCustomIcon.TabIndex = 1;
            this.teCustomIcon.ToolTip = "This field is optional. Enter the path to the file that has the icon you wish to " +
    "use.";
            // 
            // lcCustIcon
            // 
            this.lcCustIcon.Location = new System.Drawing.Point(9, 31);
            this.lcCustIcon.Name = "lcCustIcon";
            this.lcCustIcon.Size = new System.Drawing.Size(64, 13);
            this.lcCustIcon.TabIndex = 0;
            this.lcCustIcon.Text = "Custom Icon:";
            this.lcCustIcon.ToolTip = "This field is optional. Leave blank to use application\'s actual icon. Otherwise en" +
    "ter the path to the file that has the icon you wish to use.";
            // 
            // gcShortcut
            // 
            this.gcShortcut.Controls.Add(this.CeOnlyAdmins);
            this.gcShortcut.Controls.Add(this.ceShowOnRibbonBar);
            this.gcShortcut.Controls.Add(this.ceHideApp);
            this.gcShortcut.Controls.Add(this.ceAutoLaunch);
            this.gcShortcut.Controls.Add(this.ceOpenAsPopup);
            this.gcShortcut.Controls.Add(this.ceOpenInSecureBrowser);
            this.gcShortcut.Controls.Add(this.ceOpenInDefaultBrowser);
            this.gcShortcut.Controls.Add(this.teCustomIcon);
            this.gcShortcut.Controls.Add(this.lcCustIcon);
            this.gcShortcut.GroupStyle = DevExpress.Utils.GroupStyle.Card;
            this.gcShortcut.Location = new System.Drawing.Point(34, 204);
            this.gcShortcut.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.gcShortcut.Name = "gcShortcut";
            this.gcShortcut.Size = new System.Drawing.Size(389, 297);
            this.gcShortcut.TabIndex = 12;
            this.gcShortcut.Text = "Website Shortcut Specific";
            // 
            // ceAutoReload
            // 
            this.ceAutoReload.Location = new System.Drawing.Point(12, 153);
            this.ceAutoReload.Name = "ceAutoReload";
            this.ceAutoReload.Properties.AutoWidth = true;
            this.ceAutoReload.Properties.Caption = "Auto-reload the page every";
            this.ceAutoReload.Size = new System.Drawing.Size(156, 19);
            this.ceAutoReload.TabIndex = 8;
            this.ceAutoReload.CheckedChanged += new System.EventHandler(this.ceAutoReload_CheckedChanged);
            // 
            // lcAutoReload
            // 
            this.lcAutoReload.Location = new System.Drawing.Point(240, 156);
            this.lcAutoReload.Name = "lcAutoReload";
            this.lcAutoReload.Size = new System.Drawing.Size(39, 13);
            this.lcAutoReload.TabIndex = 10;
            this.lcAutoReload.Text = "seconds";
            // 
            // seAutoReload
            // 
            this.seAutoReload.EditValue = new decimal(new int[] {
            60,
            0,
            0,
            0});
            this.seAutoReload.Location = new System.Drawing.Point(174, 153);
            this.seAutoReload.Name = "seAutoReload";
            this.seAutoReload.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.seAutoReload.Properties.MaxValue = new decimal(new int[] {
            600,
            0,
            0,
            0});
            this.seAutoReload.Properties.MinValue = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.seAutoReload.Size = new System.Drawing.Size(60, 20);
            this.seAutoReload.TabIndex = 9;
            this.seAutoReload.ToolTip = "Range 30 - 600 second";
            // 
            // FrmAddSecureBrowserSite
            // 
            this.AcceptButton = this.sbOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(434, 546);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.sbOK);
            this.Controls.Add(this.gcShortcut);
            this.Controls.Add(this.ceShortcut);
            this.Controls.Add(this.lcAutoReload);
            this.Controls.Add(this.seAutoReload);
            this.Controls.Add(this.ceAutoReload);
            this.Controls.Add(this.ceScrollBars);
            this.Controls.Add(this.ceAddTrusted);
            this.Controls.Add(this.cbeBrowserEngine);
            this.Controls.Add(this.ceBrowserEngine);
            this.Controls.Add(this.teWebsiteURL);
            this.Controls.Add(this.LabelControl2);
            this.Controls.Add(this.teUrlLabel);
            this.Controls.Add(this.LabelControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmAddSecureBrowserSite";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FrmAddSecureBrowserSite";
            this.Load += new System.EventHandler(this.FrmAddSecureBrowserSite_Load);
            ((System.ComponentModel.ISupportInitialize)(this.ceAddTrusted.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceScrollBars.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWebsiteURL.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUrlLabel.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserEngine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShortcut.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInDefaultBrowser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInSecureBrowser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenAsPopup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcShortcut)).EndInit();
            this.gcShortcut.ResumeLayout(false);
            this.gcShortcut.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoReload.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.seAutoReload.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }


        #endregion
        protected internal DevExpress.XtraEditors.CheckEdit ceAddTrusted;
        protected internal DevExpress.XtraEditors.CheckEdit ceScrollBars;
        protected internal DevExpress.XtraEditors.TextEdit teWebsiteURL;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl2;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl1;
        protected internal DevExpress.XtraEditors.TextEdit teUrlLabel;
        protected internal DevExpress.XtraEditors.SimpleButton sbCancel;
        protected internal DevExpress.XtraEditors.SimpleButton sbOK;
        protected internal DevExpress.XtraEditors.CheckEdit ceBrowserEngine;
        protected internal DevExpress.XtraEditors.ComboBoxEdit cbeBrowserEngine;
        protected internal DevExpress.XtraEditors.CheckEdit ceShortcut;
        protected internal DevExpress.XtraEditors.CheckEdit ceAutoLaunch;
        protected internal DevExpress.XtraEditors.CheckEdit CeOnlyAdmins;
        protected internal DevExpress.XtraEditors.CheckEdit ceShowOnRibbonBar;
        protected internal DevExpress.XtraEditors.CheckEdit ceHideApp;
        protected internal DevExpress.XtraEditors.CheckEdit ceOpenInDefaultBrowser;
        protected internal DevExpress.XtraEditors.CheckEdit ceOpenInSecureBrowser;
        protected internal DevExpress.XtraEditors.CheckEdit ceOpenAsPopup;
        protected internal DevExpress.XtraEditors.TextEdit teCustomIcon;
        protected internal DevExpress.XtraEditors.LabelControl lcCustIcon;
        protected internal DevExpress.XtraEditors.GroupControl gcShortcut;
        protected internal DevExpress.XtraEditors.CheckEdit ceAutoReload;
        protected internal DevExpress.XtraEditors.LabelControl lcAutoReload;
        private DevExpress.XtraEditors.SpinEdit seAutoReload;
    }
}
