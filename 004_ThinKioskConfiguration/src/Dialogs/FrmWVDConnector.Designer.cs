namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmWVDConnector : DevExpress.XtraEditors.XtraForm
    {
        private System.ComponentModel.IContainer components = null;
        #region "Windows Form Designer generated code "
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        internal DevExpress.XtraEditors.TextEdit teConnectorName;
        internal DevExpress.XtraEditors.CheckEdit ceDisplayApps;
        internal DevExpress.XtraEditors.CheckEdit ceEnabled;

        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.SimpleButton sbAddUpdate;
        internal DevExpress.XtraEditors.CheckEdit ceDisplayDesktops;

        internal DevExpress.XtraEditors.LabelControl labelControl2;
        internal DevExpress.XtraEditors.TextEdit teResourceFilter;
        internal DevExpress.XtraEditors.CheckEdit ceFilterResources;
        
        private void InitializeComponent()
        {
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.teResourceFilter = new DevExpress.XtraEditors.TextEdit();
            this.ceFilterResources = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisplayDesktops = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.teConnectorName = new DevExpress.XtraEditors.TextEdit();
            this.ceDisplayApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnabled = new DevExpress.XtraEditors.CheckEdit();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.sbAddUpdate = new DevExpress.XtraEditors.SimpleButton();
            this.GroupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teResourceFilter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceFilterResources.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayDesktops.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupBox2
            // 
            this.GroupBox2.Controls.Add(this.labelControl2);
            this.GroupBox2.Controls.Add(this.teResourceFilter);
            this.GroupBox2.Controls.Add(this.ceFilterResources);
            this.GroupBox2.Controls.Add(this.ceDisplayDesktops);
            this.GroupBox2.Controls.Add(this.LabelControl1);
            this.GroupBox2.Controls.Add(this.teConnectorName);
            this.GroupBox2.Controls.Add(this.ceDisplayApps);
            this.GroupBox2.Location = new System.Drawing.Point(12, 47);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new System.Drawing.Size(452, 170);
            this.GroupBox2.TabIndex = 2;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Primary Broker";
            // 
            // labelControl2
            // 
            this.labelControl2.Appearance.Options.UseTextOptions = true;
            this.labelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.labelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.labelControl2.Location = new System.Drawing.Point(56, 141);
            this.labelControl2.Name = "labelControl2";
            this.labelControl2.Size = new System.Drawing.Size(388, 13);
            this.labelControl2.TabIndex = 54;
            this.labelControl2.Text = "(use a Regular Expression to determine which resources are displayed to users)";
            // 
            // teResourceFilter
            // 
            this.teResourceFilter.Enabled = false;
            this.teResourceFilter.Location = new System.Drawing.Point(34, 115);
            this.teResourceFilter.Name = "teResourceFilter";
            this.teResourceFilter.Size = new System.Drawing.Size(410, 20);
            this.teResourceFilter.TabIndex = 9;
            this.teResourceFilter.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.inte" +
    "rnal.local/citrix/store";
            this.teResourceFilter.EditValueChanged += new System.EventHandler(this.teResourceFilter_EditValueChanged);
            // 
            // ceFilterResources
            // 
            this.ceFilterResources.Location = new System.Drawing.Point(6, 90);
            this.ceFilterResources.Name = "ceFilterResources";
            this.ceFilterResources.Properties.Caption = "Filter Resources";
            this.ceFilterResources.Size = new System.Drawing.Size(159, 19);
            this.ceFilterResources.TabIndex = 8;
            this.ceFilterResources.CheckedChanged += new System.EventHandler(this.ceFilterResouces_CheckedChanged);
            // 
            // ceDisplayDesktops
            // 
            this.ceDisplayDesktops.Location = new System.Drawing.Point(6, 65);
            this.ceDisplayDesktops.Name = "ceDisplayDesktops";
            this.ceDisplayDesktops.Properties.Caption = "Display Desktop Resources";
            this.ceDisplayDesktops.Size = new System.Drawing.Size(159, 19);
            this.ceDisplayDesktops.TabIndex = 6;
            this.ceDisplayDesktops.CheckedChanged += new System.EventHandler(this.ceDisplayDesktops_CheckedChanged);
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(10, 29);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(84, 13);
            this.LabelControl1.TabIndex = 12;
            this.LabelControl1.Text = "Connector Name:";
            // 
            // teConnectorName
            // 
            this.teConnectorName.Location = new System.Drawing.Point(101, 26);
            this.teConnectorName.Name = "teConnectorName";
            this.teConnectorName.Size = new System.Drawing.Size(343, 20);
            this.teConnectorName.TabIndex = 1;
            this.teConnectorName.EditValueChanged += new System.EventHandler(this.teConnectorName_EditValueChanged);
            // 
            // ceDisplayApps
            // 
            this.ceDisplayApps.Location = new System.Drawing.Point(213, 65);
            this.ceDisplayApps.Name = "ceDisplayApps";
            this.ceDisplayApps.Properties.Caption = "Display Remote Applications";
            this.ceDisplayApps.Size = new System.Drawing.Size(159, 19);
            this.ceDisplayApps.TabIndex = 7;
            this.ceDisplayApps.CheckedChanged += new System.EventHandler(this.ceDisplayApps_CheckedChanged);
            // 
            // ceEnabled
            // 
            this.ceEnabled.Location = new System.Drawing.Point(12, 12);
            this.ceEnabled.Name = "ceEnabled";
            this.ceEnabled.Properties.Caption = "Connector Enabled";
            this.ceEnabled.Size = new System.Drawing.Size(116, 19);
            this.ceEnabled.TabIndex = 1;
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(389, 234);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 5;
            this.sbCancel.Text = "Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // sbAddUpdate
            // 
            this.sbAddUpdate.Enabled = false;
            this.sbAddUpdate.Location = new System.Drawing.Point(298, 234);
            this.sbAddUpdate.Name = "sbAddUpdate";
            this.sbAddUpdate.Size = new System.Drawing.Size(75, 23);
            this.sbAddUpdate.TabIndex = 4;
            this.sbAddUpdate.Text = "Add";
            this.sbAddUpdate.Click += new System.EventHandler(this.sbAddUpdate_Click);
            // 
            // FrmWVDConnector
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(476, 270);
            this.Controls.Add(this.GroupBox2);
            this.Controls.Add(this.ceEnabled);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.sbAddUpdate);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmWVDConnector";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add Connector";
            this.Load += new System.EventHandler(this.FrmConnector_Load);
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teResourceFilter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceFilterResources.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayDesktops.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisplayApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
