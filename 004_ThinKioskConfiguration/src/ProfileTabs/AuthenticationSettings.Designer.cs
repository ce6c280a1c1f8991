namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class AuthenticationSettings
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
            this.gcHelperWindow = new DevExpress.XtraEditors.GroupControl();
            this.sbRemove = new DevExpress.XtraEditors.SimpleButton();
            this.sbEdit = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddSite = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddApp = new DevExpress.XtraEditors.SimpleButton();
            this.lvApps = new System.Windows.Forms.ListView();
            this.chAppName = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.chAppTarget = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.chAppType = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.cmsApps = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.cmsAppsAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsAppsAddApp = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsAppsAddSite = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsAppsEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsAppsRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.lcApplications = new DevExpress.XtraEditors.LabelControl();
            this.ceAllowRestart = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowShutdown = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowLogoff = new DevExpress.XtraEditors.CheckEdit();
            this.lcPowerOptions = new DevExpress.XtraEditors.LabelControl();
            this.lcEntPlusRequired = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableWindow = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcHelperWindow)).BeginInit();
            this.gcHelperWindow.SuspendLayout();
            this.cmsApps.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowShutdown.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowLogoff.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWindow.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcHelperWindow
            // 
            this.gcHelperWindow.Controls.Add(this.sbRemove);
            this.gcHelperWindow.Controls.Add(this.sbEdit);
            this.gcHelperWindow.Controls.Add(this.sbAddSite);
            this.gcHelperWindow.Controls.Add(this.sbAddApp);
            this.gcHelperWindow.Controls.Add(this.lvApps);
            this.gcHelperWindow.Controls.Add(this.lcApplications);
            this.gcHelperWindow.Controls.Add(this.ceAllowRestart);
            this.gcHelperWindow.Controls.Add(this.ceAllowShutdown);
            this.gcHelperWindow.Controls.Add(this.ceAllowLogoff);
            this.gcHelperWindow.Controls.Add(this.lcPowerOptions);
            this.gcHelperWindow.Controls.Add(this.lcEntPlusRequired);
            this.gcHelperWindow.Controls.Add(this.ceEnableWindow);
            this.gcHelperWindow.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcHelperWindow.Location = new System.Drawing.Point(0, 0);
            this.gcHelperWindow.Name = "gcHelperWindow";
            this.gcHelperWindow.Size = new System.Drawing.Size(620, 416);
            this.gcHelperWindow.TabIndex = 0;
            this.gcHelperWindow.Text = "Authentication Helper Settings:";
            // 
            // sbRemove
            // 
            this.sbRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbRemove.Enabled = false;
            this.sbRemove.Location = new System.Drawing.Point(496, 276);
            this.sbRemove.Name = "sbRemove";
            this.sbRemove.Size = new System.Drawing.Size(109, 23);
            this.sbRemove.TabIndex = 11;
            this.sbRemove.Text = "&Remove";
            this.sbRemove.Click += new System.EventHandler(this.sbRemove_Click);
            // 
            // sbEdit
            // 
            this.sbEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbEdit.Enabled = false;
            this.sbEdit.Location = new System.Drawing.Point(496, 247);
            this.sbEdit.Name = "sbEdit";
            this.sbEdit.Size = new System.Drawing.Size(109, 23);
            this.sbEdit.TabIndex = 10;
            this.sbEdit.Text = "&Edit";
            this.sbEdit.Click += new System.EventHandler(this.sbEdit_Click);
            // 
            // sbAddSite
            // 
            this.sbAddSite.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbAddSite.Location = new System.Drawing.Point(496, 218);
            this.sbAddSite.Name = "sbAddSite";
            this.sbAddSite.Size = new System.Drawing.Size(109, 23);
            this.sbAddSite.TabIndex = 9;
            this.sbAddSite.Text = "Add &Web Site";
            this.sbAddSite.Click += new System.EventHandler(this.sbAddSite_Click);
            // 
            // sbAddApp
            // 
            this.sbAddApp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbAddApp.Location = new System.Drawing.Point(496, 189);
            this.sbAddApp.Name = "sbAddApp";
            this.sbAddApp.Size = new System.Drawing.Size(109, 23);
            this.sbAddApp.TabIndex = 8;
            this.sbAddApp.Text = "&Add Application";
            this.sbAddApp.Click += new System.EventHandler(this.sbAddApp_Click);
            // 
            // lvApps
            // 
            this.lvApps.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvApps.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chAppName,
            this.chAppTarget,
            this.chAppType});
            this.lvApps.ContextMenuStrip = this.cmsApps;
            this.lvApps.FullRowSelect = true;
            this.lvApps.GridLines = true;
            this.lvApps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvApps.HideSelection = false;
            this.lvApps.Location = new System.Drawing.Point(28, 189);
            this.lvApps.MultiSelect = false;
            this.lvApps.Name = "lvApps";
            this.lvApps.Size = new System.Drawing.Size(460, 200);
            this.lvApps.TabIndex = 7;
            this.lvApps.UseCompatibleStateImageBehavior = false;
            this.lvApps.View = System.Windows.Forms.View.Details;
            this.lvApps.ItemActivate += new System.EventHandler(this.lvApps_ItemActivate);
            this.lvApps.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvApps_ItemSelectionChanged);
            // 
            // chAppName
            // 
            this.chAppName.Text = "Name:";
            this.chAppName.Width = 140;
            // 
            // chAppTarget
            // 
            this.chAppTarget.DisplayIndex = 2;
            this.chAppTarget.Text = "Target:";
            this.chAppTarget.Width = 200;
            // 
            // chAppType
            // 
            this.chAppType.DisplayIndex = 1;
            this.chAppType.Text = "Type:";
            this.chAppType.Width = 80;
            // 
            // cmsApps
            // 
            this.cmsApps.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.cmsApps.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cmsAppsAdd,
            this.cmsAppsEdit,
            this.cmsAppsRemove});
            this.cmsApps.Name = "cmsApps";
            this.cmsApps.Size = new System.Drawing.Size(118, 70);
            // 
            // cmsAppsAdd
            // 
            this.cmsAppsAdd.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cmsAppsAddApp,
            this.cmsAppsAddSite});
            this.cmsAppsAdd.Name = "cmsAppsAdd";
            this.cmsAppsAdd.Size = new System.Drawing.Size(117, 22);
            this.cmsAppsAdd.Text = "Add";
            // 
            // cmsAppsAddApp
            // 
            this.cmsAppsAddApp.Name = "cmsAppsAddApp";
            this.cmsAppsAddApp.Size = new System.Drawing.Size(160, 22);
            this.cmsAppsAddApp.Text = "Add Application";
            this.cmsAppsAddApp.Click += new System.EventHandler(this.sbAddApp_Click);
            // 
            // cmsAppsAddSite
            // 
            this.cmsAppsAddSite.Name = "cmsAppsAddSite";
            this.cmsAppsAddSite.Size = new System.Drawing.Size(160, 22);
            this.cmsAppsAddSite.Text = "Add Web Site";
            this.cmsAppsAddSite.Click += new System.EventHandler(this.sbAddSite_Click);
            // 
            // cmsAppsEdit
            // 
            this.cmsAppsEdit.Name = "cmsAppsEdit";
            this.cmsAppsEdit.Size = new System.Drawing.Size(117, 22);
            this.cmsAppsEdit.Text = "Edit";
            this.cmsAppsEdit.Click += new System.EventHandler(this.sbEdit_Click);
            // 
            // cmsAppsRemove
            // 
            this.cmsAppsRemove.Name = "cmsAppsRemove";
            this.cmsAppsRemove.Size = new System.Drawing.Size(117, 22);
            this.cmsAppsRemove.Text = "Remove";
            this.cmsAppsRemove.Click += new System.EventHandler(this.sbRemove_Click);
            // 
            // lcApplications
            // 
            this.lcApplications.Appearance.Options.UseTextOptions = true;
            this.lcApplications.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lcApplications.Enabled = false;
            this.lcApplications.Location = new System.Drawing.Point(15, 170);
            this.lcApplications.Name = "lcApplications";
            this.lcApplications.Size = new System.Drawing.Size(252, 13);
            this.lcApplications.TabIndex = 6;
            this.lcApplications.Text = "Show the following application and web site buttons:";
            // 
            // ceAllowRestart
            // 
            this.ceAllowRestart.Enabled = false;
            this.ceAllowRestart.Location = new System.Drawing.Point(28, 137);
            this.ceAllowRestart.Name = "ceAllowRestart";
            this.ceAllowRestart.Properties.AutoWidth = true;
            this.ceAllowRestart.Properties.Caption = "Allow Restart";
            this.ceAllowRestart.Size = new System.Drawing.Size(87, 20);
            this.ceAllowRestart.TabIndex = 5;
            // 
            // ceAllowShutdown
            // 
            this.ceAllowShutdown.Enabled = false;
            this.ceAllowShutdown.Location = new System.Drawing.Point(28, 111);
            this.ceAllowShutdown.Name = "ceAllowShutdown";
            this.ceAllowShutdown.Properties.AutoWidth = true;
            this.ceAllowShutdown.Properties.Caption = "Allow Shutdown";
            this.ceAllowShutdown.Size = new System.Drawing.Size(99, 20);
            this.ceAllowShutdown.TabIndex = 4;
            // 
            // ceAllowLogoff
            // 
            this.ceAllowLogoff.Enabled = false;
            this.ceAllowLogoff.Location = new System.Drawing.Point(28, 85);
            this.ceAllowLogoff.Name = "ceAllowLogoff";
            this.ceAllowLogoff.Properties.AutoWidth = true;
            this.ceAllowLogoff.Properties.Caption = "Allow Logoff";
            this.ceAllowLogoff.Size = new System.Drawing.Size(83, 20);
            this.ceAllowLogoff.TabIndex = 3;
            // 
            // lcPowerOptions
            // 
            this.lcPowerOptions.Appearance.Options.UseTextOptions = true;
            this.lcPowerOptions.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lcPowerOptions.Enabled = false;
            this.lcPowerOptions.Location = new System.Drawing.Point(15, 66);
            this.lcPowerOptions.Name = "lcPowerOptions";
            this.lcPowerOptions.Size = new System.Drawing.Size(242, 13);
            this.lcPowerOptions.TabIndex = 2;
            this.lcPowerOptions.Text = "Show the power button with the following options:";
            // 
            // lcEntPlusRequired
            // 
            this.lcEntPlusRequired.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lcEntPlusRequired.Appearance.Options.UseTextOptions = true;
            this.lcEntPlusRequired.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lcEntPlusRequired.Location = new System.Drawing.Point(430, 36);
            this.lcEntPlusRequired.Name = "lcEntPlusRequired";
            this.lcEntPlusRequired.Size = new System.Drawing.Size(175, 13);
            this.lcEntPlusRequired.TabIndex = 1;
            this.lcEntPlusRequired.Text = "**requires an Enterprise Plus license";
            // 
            // ceEnableWindow
            // 
            this.ceEnableWindow.Location = new System.Drawing.Point(15, 33);
            this.ceEnableWindow.Name = "ceEnableWindow";
            this.ceEnableWindow.Properties.AutoWidth = true;
            this.ceEnableWindow.Properties.Caption = "Enable the authentication background helper window";
            this.ceEnableWindow.Size = new System.Drawing.Size(277, 20);
            this.ceEnableWindow.TabIndex = 0;
            this.ceEnableWindow.CheckedChanged += new System.EventHandler(this.ceEnableWindow_CheckedChanged);
            // 
            // AuthenticationSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Authentication Helper";
            this.Controls.Add(this.gcHelperWindow);
            this.Name = "AuthenticationSettings";
            this.Size = new System.Drawing.Size(620, 512);
            ((System.ComponentModel.ISupportInitialize)(this.gcHelperWindow)).EndInit();
            this.gcHelperWindow.ResumeLayout(false);
            this.gcHelperWindow.PerformLayout();
            this.cmsApps.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowShutdown.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowLogoff.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWindow.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl gcHelperWindow;
        private DevExpress.XtraEditors.LabelControl lcEntPlusRequired;
        private DevExpress.XtraEditors.LabelControl lcPowerOptions;
        private DevExpress.XtraEditors.CheckEdit ceEnableWindow;
        private DevExpress.XtraEditors.CheckEdit ceAllowRestart;
        private DevExpress.XtraEditors.CheckEdit ceAllowShutdown;
        private DevExpress.XtraEditors.CheckEdit ceAllowLogoff;
        private DevExpress.XtraEditors.LabelControl lcApplications;
        private System.Windows.Forms.ListView lvApps;
        private System.Windows.Forms.ColumnHeader chAppName;
        private System.Windows.Forms.ColumnHeader chAppType;
        private DevExpress.XtraEditors.SimpleButton sbRemove;
        private DevExpress.XtraEditors.SimpleButton sbAddApp;
        private DevExpress.XtraEditors.SimpleButton sbAddSite;
        private DevExpress.XtraEditors.SimpleButton sbEdit;
        private System.Windows.Forms.ContextMenuStrip cmsApps;
        private System.Windows.Forms.ToolStripMenuItem cmsAppsAdd;
        private System.Windows.Forms.ToolStripMenuItem cmsAppsAddApp;
        private System.Windows.Forms.ToolStripMenuItem cmsAppsAddSite;
        private System.Windows.Forms.ToolStripMenuItem cmsAppsEdit;
        private System.Windows.Forms.ToolStripMenuItem cmsAppsRemove;
        private System.Windows.Forms.ColumnHeader chAppTarget;
    }
}
