using DevExpress.XtraEditors.DXErrorProvider;
using System.ComponentModel;

namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmAddLocalApp
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if( disposing && ( components != null ) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }
        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.CeOnlyAdmins = new DevExpress.XtraEditors.CheckEdit();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnAdd = new DevExpress.XtraEditors.SimpleButton();
            this.ceHideApp = new DevExpress.XtraEditors.CheckEdit();
            this.ceAutoLaunch = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl4 = new DevExpress.XtraEditors.LabelControl();
            this.cbeWindowStyle = new DevExpress.XtraEditors.ComboBoxEdit();
            this.LabelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.teArgs = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.teCmdLine = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.teDisplayName = new DevExpress.XtraEditors.TextEdit();
            this.labelControl6 = new DevExpress.XtraEditors.LabelControl();
            this.teCustomIcon = new DevExpress.XtraEditors.TextEdit();
            this.ceAppAutoRelaunch = new DevExpress.XtraEditors.CheckEdit();
            this.label1 = new System.Windows.Forms.Label();
            this.ceShowOnRibbonBar = new DevExpress.XtraEditors.CheckEdit();
            this.lbAppBrowse = new DevExpress.XtraEditors.HyperlinkLabelControl();
            this.ceDisableRedirection = new DevExpress.XtraEditors.CheckEdit();
            this.ceStoreApp = new DevExpress.XtraEditors.CheckEdit();
            this.teStartIn = new DevExpress.XtraEditors.TextEdit();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeWindowStyle.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teArgs.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCmdLine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAppAutoRelaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableRedirection.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStoreApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teStartIn.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CeOnlyAdmins
            // 
            this.CeOnlyAdmins.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CeOnlyAdmins.Location = new System.Drawing.Point(7, 314);
            this.CeOnlyAdmins.Name = "CeOnlyAdmins";
            this.CeOnlyAdmins.Properties.AutoWidth = true;
            this.CeOnlyAdmins.Properties.Caption = "Only display this application in the admin menu";
            this.CeOnlyAdmins.Size = new System.Drawing.Size(245, 20);
            this.CeOnlyAdmins.TabIndex = 17;
            this.CeOnlyAdmins.CheckedChanged += new System.EventHandler(this.CeOnlyAdmins_CheckedChanged);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(361, 372);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 20;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAdd.Location = new System.Drawing.Point(279, 372);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(75, 23);
            this.btnAdd.TabIndex = 19;
            this.btnAdd.Text = "&Add";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // ceHideApp
            // 
            this.ceHideApp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceHideApp.Location = new System.Drawing.Point(7, 239);
            this.ceHideApp.Name = "ceHideApp";
            this.ceHideApp.Properties.AutoWidth = true;
            this.ceHideApp.Properties.Caption = "Do not show this application on application tab";
            this.ceHideApp.Size = new System.Drawing.Size(245, 20);
            this.ceHideApp.TabIndex = 14;
            // 
            // ceAutoLaunch
            // 
            this.ceAutoLaunch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceAutoLaunch.Location = new System.Drawing.Point(7, 213);
            this.ceAutoLaunch.Name = "ceAutoLaunch";
            this.ceAutoLaunch.Properties.AutoWidth = true;
            this.ceAutoLaunch.Properties.Caption = "Auto Launch when %PROD_NAME% Launches";
            this.ceAutoLaunch.Size = new System.Drawing.Size(247, 20);
            this.ceAutoLaunch.TabIndex = 13;
            // 
            // LabelControl4
            // 
            this.LabelControl4.Location = new System.Drawing.Point(11, 133);
            this.LabelControl4.Name = "LabelControl4";
            this.LabelControl4.Size = new System.Drawing.Size(69, 13);
            this.LabelControl4.TabIndex = 8;
            this.LabelControl4.Text = "Window Style:";
            // 
            // cbeWindowStyle
            // 
            this.cbeWindowStyle.EditValue = "Normal";
            this.cbeWindowStyle.Location = new System.Drawing.Point(104, 130);
            this.cbeWindowStyle.Name = "cbeWindowStyle";
            this.cbeWindowStyle.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.True;
            this.cbeWindowStyle.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeWindowStyle.Properties.Items.AddRange(new object[] {
            "Normal",
            "Hidden",
            "Minimised",
            "Maximised"});
            this.cbeWindowStyle.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeWindowStyle.Size = new System.Drawing.Size(100, 20);
            this.cbeWindowStyle.TabIndex = 9;
            // 
            // LabelControl3
            // 
            this.LabelControl3.Location = new System.Drawing.Point(24, 107);
            this.LabelControl3.Name = "LabelControl3";
            this.LabelControl3.Size = new System.Drawing.Size(56, 13);
            this.LabelControl3.TabIndex = 6;
            this.LabelControl3.Text = "Arguments:";
            // 
            // teArgs
            // 
            this.teArgs.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.teArgs.Location = new System.Drawing.Point(104, 104);
            this.teArgs.Name = "teArgs";
            this.teArgs.Size = new System.Drawing.Size(333, 20);
            this.teArgs.TabIndex = 7;
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(7, 38);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(73, 13);
            this.LabelControl2.TabIndex = 2;
            this.LabelControl2.Text = "Command Line:";
            // 
            // teCmdLine
            // 
            this.teCmdLine.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.teCmdLine.Location = new System.Drawing.Point(104, 35);
            this.teCmdLine.Name = "teCmdLine";
            this.teCmdLine.Size = new System.Drawing.Size(333, 20);
            this.teCmdLine.TabIndex = 3;
            this.teCmdLine.EditValueChanged += new System.EventHandler(this.teCmdLine_EditValueChanged);
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(12, 12);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(68, 13);
            this.LabelControl1.TabIndex = 0;
            this.LabelControl1.Text = "Display Name:";
            // 
            // teDisplayName
            // 
            this.teDisplayName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.teDisplayName.Location = new System.Drawing.Point(104, 9);
            this.teDisplayName.Name = "teDisplayName";
            this.teDisplayName.Size = new System.Drawing.Size(333, 20);
            this.teDisplayName.TabIndex = 1;
            this.teDisplayName.EditValueChanged += new System.EventHandler(this.teAppName_EditValueChanged);
            // 
            // labelControl6
            // 
            this.labelControl6.Location = new System.Drawing.Point(16, 159);
            this.labelControl6.Name = "labelControl6";
            this.labelControl6.Size = new System.Drawing.Size(64, 13);
            this.labelControl6.TabIndex = 10;
            this.labelControl6.Text = "Custom Icon:";
            this.labelControl6.ToolTip = "This field is optional. Leave blank to use application\'s actual icon. Otherwise en" +
    "ter the path to the file that has the icon you wish to use.";
            // 
            // teCustomIcon
            // 
            this.teCustomIcon.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.teCustomIcon.Location = new System.Drawing.Point(104, 156);
            this.teCustomIcon.Name = "teCustomIcon";
            this.teCustomIcon.Size = new System.Drawing.Size(333, 20);
            this.teCustomIcon.TabIndex = 11;
            this.teCustomIcon.ToolTip = "This field is optional. Leave blank to use application\'s actual icon. Otherwise en" +
    "ter the path to the file that has the icon you wish to use.";
            // 
            // ceAppAutoRelaunch
            // 
            this.ceAppAutoRelaunch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceAppAutoRelaunch.Location = new System.Drawing.Point(7, 264);
            this.ceAppAutoRelaunch.Name = "ceAppAutoRelaunch";
            this.ceAppAutoRelaunch.Properties.AutoWidth = true;
            this.ceAppAutoRelaunch.Properties.Caption = "Automatically re-launch the application when it closes";
            this.ceAppAutoRelaunch.Size = new System.Drawing.Size(278, 20);
            this.ceAppAutoRelaunch.TabIndex = 15;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(104, 88);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(194, 13);
            this.label1.TabIndex = 4;
            this.label1.Text = "i.e C:\\Windows\\System32\\mspaint.exe";
            // 
            // ceShowOnRibbonBar
            // 
            this.ceShowOnRibbonBar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceShowOnRibbonBar.Location = new System.Drawing.Point(7, 289);
            this.ceShowOnRibbonBar.Name = "ceShowOnRibbonBar";
            this.ceShowOnRibbonBar.Properties.AutoWidth = true;
            this.ceShowOnRibbonBar.Properties.Caption = "Only display this application on the ribbon";
            this.ceShowOnRibbonBar.Size = new System.Drawing.Size(222, 20);
            this.ceShowOnRibbonBar.TabIndex = 16;
            this.ceShowOnRibbonBar.CheckedChanged += new System.EventHandler(this.ceShowOnRibbonBar_CheckedChanged);
            // 
            // lbAppBrowse
            // 
            this.lbAppBrowse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbAppBrowse.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lbAppBrowse.Location = new System.Drawing.Point(401, 85);
            this.lbAppBrowse.Name = "lbAppBrowse";
            this.lbAppBrowse.Size = new System.Drawing.Size(35, 13);
            this.lbAppBrowse.TabIndex = 5;
            this.lbAppBrowse.Text = "Browse";
            // 
            // ceDisableRedirection
            // 
            this.ceDisableRedirection.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceDisableRedirection.Location = new System.Drawing.Point(7, 339);
            this.ceDisableRedirection.Name = "ceDisableRedirection";
            this.ceDisableRedirection.Properties.AutoWidth = true;
            this.ceDisableRedirection.Properties.Caption = "Disable file system redirection";
            this.ceDisableRedirection.Size = new System.Drawing.Size(165, 20);
            this.ceDisableRedirection.TabIndex = 18;
            // 
            // ceStoreApp
            // 
            this.ceStoreApp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ceStoreApp.Location = new System.Drawing.Point(7, 187);
            this.ceStoreApp.Name = "ceStoreApp";
            this.ceStoreApp.Properties.AutoWidth = true;
            this.ceStoreApp.Properties.Caption = "Windows Store App";
            this.ceStoreApp.Size = new System.Drawing.Size(117, 20);
            this.ceStoreApp.TabIndex = 12;
            // 
            // teStartIn
            // 
            this.teStartIn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.teStartIn.Location = new System.Drawing.Point(104, 61);
            this.teStartIn.Name = "teStartIn";
            this.teStartIn.Size = new System.Drawing.Size(333, 20);
            this.teStartIn.TabIndex = 22;
            // 
            // labelControl5
            // 
            this.labelControl5.Location = new System.Drawing.Point(39, 64);
            this.labelControl5.Name = "labelControl5";
            this.labelControl5.Size = new System.Drawing.Size(41, 13);
            this.labelControl5.TabIndex = 21;
            this.labelControl5.Text = "Start In:";
            // 
            // FrmAddLocalApp
            // 
            this.AcceptButton = this.btnAdd;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(448, 407);
            this.Controls.Add(this.teStartIn);
            this.Controls.Add(this.labelControl5);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.ceDisableRedirection);
            this.Controls.Add(this.CeOnlyAdmins);
            this.Controls.Add(this.ceShowOnRibbonBar);
            this.Controls.Add(this.ceAppAutoRelaunch);
            this.Controls.Add(this.ceHideApp);
            this.Controls.Add(this.ceAutoLaunch);
            this.Controls.Add(this.ceStoreApp);
            this.Controls.Add(this.teCustomIcon);
            this.Controls.Add(this.labelControl6);
            this.Controls.Add(this.cbeWindowStyle);
            this.Controls.Add(this.LabelControl4);
            this.Controls.Add(this.teArgs);
            this.Controls.Add(this.LabelControl3);
            this.Controls.Add(this.lbAppBrowse);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.teCmdLine);
            this.Controls.Add(this.LabelControl2);
            this.Controls.Add(this.teDisplayName);
            this.Controls.Add(this.LabelControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmAddLocalApp";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FrmAddLocalApp";
            this.Load += new System.EventHandler(this.FrmAddLocalApp_Load);
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeWindowStyle.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teArgs.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCmdLine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAppAutoRelaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableRedirection.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStoreApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teStartIn.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        protected internal DevExpress.XtraEditors.CheckEdit CeOnlyAdmins;
        protected internal DevExpress.XtraEditors.SimpleButton btnCancel;
        protected internal DevExpress.XtraEditors.SimpleButton btnAdd;
        protected internal DevExpress.XtraEditors.CheckEdit ceHideApp;
        protected internal DevExpress.XtraEditors.CheckEdit ceAutoLaunch;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl4;
        protected internal DevExpress.XtraEditors.ComboBoxEdit cbeWindowStyle;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl3;
        protected internal DevExpress.XtraEditors.TextEdit teArgs;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl2;
        protected internal DevExpress.XtraEditors.TextEdit teCmdLine;
        protected internal DevExpress.XtraEditors.LabelControl LabelControl1;
        protected internal DevExpress.XtraEditors.TextEdit teDisplayName;
        protected internal DevExpress.XtraEditors.LabelControl labelControl6;
        protected internal DevExpress.XtraEditors.TextEdit teCustomIcon;
        protected internal DevExpress.XtraEditors.CheckEdit ceAppAutoRelaunch;
        protected internal System.Windows.Forms.Label label1;
        protected internal DevExpress.XtraEditors.CheckEdit ceShowOnRibbonBar;
        protected internal DevExpress.XtraEditors.HyperlinkLabelControl lbAppBrowse;
        protected internal DevExpress.XtraEditors.CheckEdit ceDisableRedirection;
        protected internal DevExpress.XtraEditors.CheckEdit ceStoreApp;
        protected internal DevExpress.XtraEditors.TextEdit teStartIn;
        protected internal DevExpress.XtraEditors.LabelControl labelControl5;
    }
}
