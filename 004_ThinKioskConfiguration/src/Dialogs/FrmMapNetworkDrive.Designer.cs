namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmMapNetworkDrive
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
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnAdd = new DevExpress.XtraEditors.SimpleButton();
            this.lcCustIcon = new DevExpress.XtraEditors.LabelControl();
            this.lcUNCPath = new DevExpress.XtraEditors.LabelControl();
            this.lcDisplayName = new DevExpress.XtraEditors.LabelControl();
            this.ceUseLDAPCred = new DevExpress.XtraEditors.CheckEdit();
            this.CeOnlyAdmins = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowOnRibbonBar = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideApp = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoLaunch = new DevExpress.XtraEditors.CheckEdit();
            this.teCustomIcon = new DevExpress.XtraEditors.TextEdit();
            this.teUNCPath = new DevExpress.XtraEditors.TextEdit();
            this.teDisplayName = new DevExpress.XtraEditors.TextEdit();
            this.cbeDriveLetter = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcDL = new DevExpress.XtraEditors.LabelControl();
            this.ceUseAvailableDrive = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseLDAPCred.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUNCPath.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDriveLetter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseAvailableDrive.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(408, 332);
            this.btnCancel.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(87, 28);
            this.btnCancel.TabIndex = 38;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.Location = new System.Drawing.Point(305, 332);
            this.btnAdd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(87, 28);
            this.btnAdd.TabIndex = 37;
            this.btnAdd.Text = "&Add";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // lcCustIcon
            // 
            this.lcCustIcon.Location = new System.Drawing.Point(22, 78);
            this.lcCustIcon.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcCustIcon.Name = "lcCustIcon";
            this.lcCustIcon.Size = new System.Drawing.Size(76, 16);
            this.lcCustIcon.TabIndex = 30;
            this.lcCustIcon.Text = "Custom Icon:";
            this.lcCustIcon.ToolTip = "This field is optional. Leave blank to use application's actual icon. Otherwise enter the path to the file that has the icon you wish to use.";
            // 
            // lcUNCPath
            // 
            this.lcUNCPath.Location = new System.Drawing.Point(38, 50);
            this.lcUNCPath.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcUNCPath.Name = "lcUNCPath";
            this.lcUNCPath.Size = new System.Drawing.Size(58, 16);
            this.lcUNCPath.TabIndex = 23;
            this.lcUNCPath.Text = "UNC Path:";
            // 
            // lcDisplayName
            // 
            this.lcDisplayName.Location = new System.Drawing.Point(16, 17);
            this.lcDisplayName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcDisplayName.Name = "lcDisplayName";
            this.lcDisplayName.Size = new System.Drawing.Size(82, 16);
            this.lcDisplayName.TabIndex = 21;
            this.lcDisplayName.Text = "Display Name:";
            // 
            // ceUseLDAPCred
            // 
            this.ceUseLDAPCred.Location = new System.Drawing.Point(10, 302);
            this.ceUseLDAPCred.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceUseLDAPCred.Name = "ceUseLDAPCred";
            this.ceUseLDAPCred.Properties.AutoWidth = true;
            this.ceUseLDAPCred.Properties.Caption = "Use LDAP Auth Provider credentials if available";
            this.ceUseLDAPCred.Size = new System.Drawing.Size(294, 24);
            this.ceUseLDAPCred.TabIndex = 40;
            // 
            // CeOnlyAdmins
            // 
            this.CeOnlyAdmins.Location = new System.Drawing.Point(10, 270);
            this.CeOnlyAdmins.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.CeOnlyAdmins.Name = "CeOnlyAdmins";
            this.CeOnlyAdmins.Properties.AutoWidth = true;
            this.CeOnlyAdmins.Properties.Caption = "Only display this application in the admin menu";
            this.CeOnlyAdmins.Size = new System.Drawing.Size(296, 24);
            this.CeOnlyAdmins.TabIndex = 36;
            this.CeOnlyAdmins.CheckedChanged += new System.EventHandler(this.CeOnlyAdmins_CheckedChanged);
            // 
            // ceShowOnRibbonBar
            // 
            this.ceShowOnRibbonBar.Location = new System.Drawing.Point(10, 238);
            this.ceShowOnRibbonBar.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceShowOnRibbonBar.Name = "ceShowOnRibbonBar";
            this.ceShowOnRibbonBar.Properties.AutoWidth = true;
            this.ceShowOnRibbonBar.Properties.Caption = "Only display this application on the ribbon";
            this.ceShowOnRibbonBar.Size = new System.Drawing.Size(265, 24);
            this.ceShowOnRibbonBar.TabIndex = 35;
            this.ceShowOnRibbonBar.CheckedChanged += new System.EventHandler(this.ceShowOnRibbonBar_CheckedChanged);
            // 
            // ceHideApp
            // 
            this.ceHideApp.Location = new System.Drawing.Point(10, 206);
            this.ceHideApp.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceHideApp.Name = "ceHideApp";
            this.ceHideApp.Properties.AutoWidth = true;
            this.ceHideApp.Properties.Caption = "Do not show this application on application tab";
            this.ceHideApp.Size = new System.Drawing.Size(293, 24);
            this.ceHideApp.TabIndex = 33;
            // 
            // ceAutoLaunch
            // 
            this.ceAutoLaunch.Location = new System.Drawing.Point(10, 174);
            this.ceAutoLaunch.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceAutoLaunch.Name = "ceAutoLaunch";
            this.ceAutoLaunch.Properties.AutoWidth = true;
            this.ceAutoLaunch.Properties.Caption = "Auto Launch when %PROD_NAME% Launches";
            this.ceAutoLaunch.Size = new System.Drawing.Size(290, 24);
            this.ceAutoLaunch.TabIndex = 32;
            // 
            // teCustomIcon
            // 
            this.teCustomIcon.Location = new System.Drawing.Point(122, 75);
            this.teCustomIcon.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teCustomIcon.Name = "teCustomIcon";
            this.teCustomIcon.Size = new System.Drawing.Size(373, 22);
            this.teCustomIcon.TabIndex = 31;
            this.teCustomIcon.ToolTip = "This field is optional. Leave blank to use application's actual icon. Otherwise enter the path to the file that has the icon you wish to use.";
            // 
            // teUNCPath
            // 
            this.teUNCPath.Location = new System.Drawing.Point(122, 46);
            this.teUNCPath.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teUNCPath.Name = "teUNCPath";
            this.teUNCPath.Size = new System.Drawing.Size(373, 22);
            this.teUNCPath.TabIndex = 24;
            this.teUNCPath.EditValueChanged += new System.EventHandler(this.teUNCPath_EditValueChanged);
            // 
            // teDisplayName
            // 
            this.teDisplayName.Location = new System.Drawing.Point(122, 14);
            this.teDisplayName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teDisplayName.Name = "teDisplayName";
            this.teDisplayName.Size = new System.Drawing.Size(373, 22);
            this.teDisplayName.TabIndex = 22;
            // 
            // cbeDriveLetter
            // 
            this.cbeDriveLetter.Location = new System.Drawing.Point(213, 110);
            this.cbeDriveLetter.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbeDriveLetter.Name = "cbeDriveLetter";
            this.cbeDriveLetter.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeDriveLetter.Properties.DropDownRows = 15;
            this.cbeDriveLetter.Properties.Items.AddRange(new object[] {
            "A:", "B:", "C:", "D:", "E:", "F:", "G:", "H:", "I:", "J:", "K:", "L:", "M:",
            "N:", "O:", "P:", "Q:", "R:", "S:", "T:", "U:", "V:", "W:", "X:", "Y:", "Z:"});
            this.cbeDriveLetter.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeDriveLetter.Size = new System.Drawing.Size(61, 22);
            this.cbeDriveLetter.TabIndex = 42;
            this.cbeDriveLetter.SelectedIndexChanged += new System.EventHandler(this.cbeDriveLetter_SelectedIndexChanged);
            // 
            // lcDL
            // 
            this.lcDL.Location = new System.Drawing.Point(7, 113);
            this.lcDL.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lcDL.Name = "lcDL";
            this.lcDL.Size = new System.Drawing.Size(170, 16);
            this.lcDL.TabIndex = 41;
            this.lcDL.Text = "Preferred volume driver letter";
            // 
            // ceUseAvailableDrive
            // 
            this.ceUseAvailableDrive.Location = new System.Drawing.Point(10, 142);
            this.ceUseAvailableDrive.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceUseAvailableDrive.Name = "ceUseAvailableDrive";
            this.ceUseAvailableDrive.Properties.AutoWidth = true;
            this.ceUseAvailableDrive.Properties.Caption = "Use an available driver letter if the preferred one it not available";
            this.ceUseAvailableDrive.Size = new System.Drawing.Size(395, 24);
            this.ceUseAvailableDrive.TabIndex = 43;
            // 
            // FrmMapNetworkDrive
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(507, 365);
            this.Controls.Add(this.ceUseAvailableDrive);
            this.Controls.Add(this.cbeDriveLetter);
            this.Controls.Add(this.lcDL);
            this.Controls.Add(this.ceUseLDAPCred);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.CeOnlyAdmins);
            this.Controls.Add(this.ceShowOnRibbonBar);
            this.Controls.Add(this.ceHideApp);
            this.Controls.Add(this.ceAutoLaunch);
            this.Controls.Add(this.teCustomIcon);
            this.Controls.Add(this.lcCustIcon);
            this.Controls.Add(this.teUNCPath);
            this.Controls.Add(this.lcUNCPath);
            this.Controls.Add(this.teDisplayName);
            this.Controls.Add(this.lcDisplayName);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmMapNetworkDrive";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FrmMapNetworkDrive";
            this.Load += new System.EventHandler(this.FrmMapNetworkDrive_Load);
            ((System.ComponentModel.ISupportInitialize)(this.ceUseLDAPCred.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUNCPath.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDriveLetter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseAvailableDrive.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal DevExpress.XtraEditors.CheckEdit ceUseLDAPCred;
        internal DevExpress.XtraEditors.SimpleButton btnCancel;
        internal DevExpress.XtraEditors.SimpleButton btnAdd;
        internal DevExpress.XtraEditors.CheckEdit CeOnlyAdmins;
        internal DevExpress.XtraEditors.CheckEdit ceShowOnRibbonBar;
        internal DevExpress.XtraEditors.CheckEdit ceHideApp;
        internal DevExpress.XtraEditors.CheckEdit ceAutoLaunch;
        internal DevExpress.XtraEditors.TextEdit teCustomIcon;
        internal DevExpress.XtraEditors.LabelControl lcCustIcon;
        internal DevExpress.XtraEditors.TextEdit teUNCPath;
        internal DevExpress.XtraEditors.LabelControl lcUNCPath;
        internal DevExpress.XtraEditors.TextEdit teDisplayName;
        internal DevExpress.XtraEditors.LabelControl lcDisplayName;
        private DevExpress.XtraEditors.ComboBoxEdit cbeDriveLetter;
        private DevExpress.XtraEditors.LabelControl lcDL;
        internal DevExpress.XtraEditors.CheckEdit ceUseAvailableDrive;
    }
}
