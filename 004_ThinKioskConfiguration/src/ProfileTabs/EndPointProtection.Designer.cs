namespace ThinKiosk.Configuration.ProfileTabs {
    using System.ComponentModel;
    using DevExpress.XtraEditors;
    
    
    internal partial class EndPointProtection {
        private IContainer components;
        private GroupControl groupControl37;
        internal LabelControl lblRequireEnterprisePlus;
        internal CheckEdit ceSecurityCentreContinueToCheck;
        internal CheckEdit ceSecurityCentreDisplayMessage;
        internal LabelControl lcSecurityCentre1;
        private CheckEdit ceSecurityCentreAfterContinueNoApps;
        private CheckEdit ceSecurityCentreAfterContinue;
        private CheckEdit ceSecurityCentreAfterCloseThinKiosk;
        internal SimpleButton sbSecurityCentreEditMessage;
        internal CheckEdit ceSecurityCentreWU;
        internal CheckEdit ceSecurityCentreFW;
        internal CheckEdit ceSecurityCentreAS;
        internal CheckEdit ceSecurityCentreAV;
        internal CheckEdit ceEnableSecurityCentre;
        
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        
        private void InitializeComponent() {
            this.groupControl37 = new DevExpress.XtraEditors.GroupControl();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.ceSecurityCentreContinueToCheck = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreDisplayMessage = new DevExpress.XtraEditors.CheckEdit();
            this.lcSecurityCentre1 = new DevExpress.XtraEditors.LabelControl();
            this.ceSecurityCentreAfterContinueNoApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreAfterContinue = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreAfterCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.sbSecurityCentreEditMessage = new DevExpress.XtraEditors.SimpleButton();
            this.ceSecurityCentreWU = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreFW = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreAS = new DevExpress.XtraEditors.CheckEdit();
            this.ceSecurityCentreAV = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableSecurityCentre = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl37)).BeginInit();
            this.groupControl37.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreContinueToCheck.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreDisplayMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterContinueNoApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterContinue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreWU.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreFW.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAS.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAV.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSecurityCentre.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl37
            // 
            this.groupControl37.Controls.Add(this.lblRequireEnterprisePlus);
            this.groupControl37.Controls.Add(this.ceSecurityCentreContinueToCheck);
            this.groupControl37.Controls.Add(this.ceSecurityCentreDisplayMessage);
            this.groupControl37.Controls.Add(this.lcSecurityCentre1);
            this.groupControl37.Controls.Add(this.ceSecurityCentreAfterContinueNoApps);
            this.groupControl37.Controls.Add(this.ceSecurityCentreAfterContinue);
            this.groupControl37.Controls.Add(this.ceSecurityCentreAfterCloseThinKiosk);
            this.groupControl37.Controls.Add(this.sbSecurityCentreEditMessage);
            this.groupControl37.Controls.Add(this.ceSecurityCentreWU);
            this.groupControl37.Controls.Add(this.ceSecurityCentreFW);
            this.groupControl37.Controls.Add(this.ceSecurityCentreAS);
            this.groupControl37.Controls.Add(this.ceSecurityCentreAV);
            this.groupControl37.Controls.Add(this.ceEnableSecurityCentre);
            this.groupControl37.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl37.Location = new System.Drawing.Point(0, 0);
            this.groupControl37.Name = "groupControl37";
            this.groupControl37.Size = new System.Drawing.Size(717, 345);
            this.groupControl37.TabIndex = 0;
            this.groupControl37.Text = "Windows Security Centre Detection";
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(530, 37);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(172, 13);
            this.lblRequireEnterprisePlus.TabIndex = 1;
            this.lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";
            // 
            // ceSecurityCentreContinueToCheck
            // 
            this.ceSecurityCentreContinueToCheck.Enabled = false;
            this.ceSecurityCentreContinueToCheck.Location = new System.Drawing.Point(40, 308);
            this.ceSecurityCentreContinueToCheck.Name = "ceSecurityCentreContinueToCheck";
            this.ceSecurityCentreContinueToCheck.Properties.Caption = "Continue to check Security Centre health while %PROD_NAME% is running";
            this.ceSecurityCentreContinueToCheck.Size = new System.Drawing.Size(340, 19);
            this.ceSecurityCentreContinueToCheck.TabIndex = 12;
            // 
            // ceSecurityCentreDisplayMessage
            // 
            this.ceSecurityCentreDisplayMessage.Enabled = false;
            this.ceSecurityCentreDisplayMessage.Location = new System.Drawing.Point(40, 192);
            this.ceSecurityCentreDisplayMessage.Name = "ceSecurityCentreDisplayMessage";
            this.ceSecurityCentreDisplayMessage.Properties.Caption = "Display the following message if any of the above enabled checks do not report a " +
                "Good Health status";
            this.ceSecurityCentreDisplayMessage.Size = new System.Drawing.Size(512, 19);
            this.ceSecurityCentreDisplayMessage.TabIndex = 6;
            this.ceSecurityCentreDisplayMessage.CheckedChanged += new System.EventHandler(this.ceSecurityCentreDisplayMessage_CheckedChanged);
            // 
            // lcSecurityCentre1
            // 
            this.lcSecurityCentre1.Enabled = false;
            this.lcSecurityCentre1.Location = new System.Drawing.Point(66, 250);
            this.lcSecurityCentre1.Name = "lcSecurityCentre1";
            this.lcSecurityCentre1.Size = new System.Drawing.Size(139, 13);
            this.lcSecurityCentre1.TabIndex = 8;
            this.lcSecurityCentre1.Text = "After displaying the message";
            // 
            // ceSecurityCentreAfterContinueNoApps
            // 
            this.ceSecurityCentreAfterContinueNoApps.Enabled = false;
            this.ceSecurityCentreAfterContinueNoApps.Location = new System.Drawing.Point(353, 269);
            this.ceSecurityCentreAfterContinueNoApps.Name = "ceSecurityCentreAfterContinueNoApps";
            this.ceSecurityCentreAfterContinueNoApps.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceSecurityCentreAfterContinueNoApps.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSecurityCentreAfterContinueNoApps.Properties.RadioGroupIndex = 3;
            this.ceSecurityCentreAfterContinueNoApps.Size = new System.Drawing.Size(269, 19);
            this.ceSecurityCentreAfterContinueNoApps.TabIndex = 11;
            this.ceSecurityCentreAfterContinueNoApps.TabStop = false;
            // 
            // ceSecurityCentreAfterContinue
            // 
            this.ceSecurityCentreAfterContinue.Enabled = false;
            this.ceSecurityCentreAfterContinue.Location = new System.Drawing.Point(190, 269);
            this.ceSecurityCentreAfterContinue.Name = "ceSecurityCentreAfterContinue";
            this.ceSecurityCentreAfterContinue.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceSecurityCentreAfterContinue.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSecurityCentreAfterContinue.Properties.RadioGroupIndex = 3;
            this.ceSecurityCentreAfterContinue.Size = new System.Drawing.Size(157, 19);
            this.ceSecurityCentreAfterContinue.TabIndex = 10;
            this.ceSecurityCentreAfterContinue.TabStop = false;
            // 
            // ceSecurityCentreAfterCloseThinKiosk
            // 
            this.ceSecurityCentreAfterCloseThinKiosk.Enabled = false;
            this.ceSecurityCentreAfterCloseThinKiosk.Location = new System.Drawing.Point(84, 269);
            this.ceSecurityCentreAfterCloseThinKiosk.Name = "ceSecurityCentreAfterCloseThinKiosk";
            this.ceSecurityCentreAfterCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceSecurityCentreAfterCloseThinKiosk.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSecurityCentreAfterCloseThinKiosk.Properties.RadioGroupIndex = 3;
            this.ceSecurityCentreAfterCloseThinKiosk.Size = new System.Drawing.Size(100, 19);
            this.ceSecurityCentreAfterCloseThinKiosk.TabIndex = 9;
            this.ceSecurityCentreAfterCloseThinKiosk.TabStop = false;
            // 
            // sbSecurityCentreEditMessage
            // 
            this.sbSecurityCentreEditMessage.Enabled = false;
            this.sbSecurityCentreEditMessage.Location = new System.Drawing.Point(66, 217);
            this.sbSecurityCentreEditMessage.Name = "sbSecurityCentreEditMessage";
            this.sbSecurityCentreEditMessage.Size = new System.Drawing.Size(109, 23);
            this.sbSecurityCentreEditMessage.TabIndex = 7;
            this.sbSecurityCentreEditMessage.Text = "Edit Message";
            this.sbSecurityCentreEditMessage.Click += new System.EventHandler(this.sbSecurityCentreEditMessage_Click);
            // 
            // ceSecurityCentreWU
            // 
            this.ceSecurityCentreWU.Enabled = false;
            this.ceSecurityCentreWU.Location = new System.Drawing.Point(40, 145);
            this.ceSecurityCentreWU.Name = "ceSecurityCentreWU";
            this.ceSecurityCentreWU.Properties.Caption = "Security Centre must report Good Health for Windows Updates";
            this.ceSecurityCentreWU.Size = new System.Drawing.Size(340, 19);
            this.ceSecurityCentreWU.TabIndex = 5;
            // 
            // ceSecurityCentreFW
            // 
            this.ceSecurityCentreFW.Enabled = false;
            this.ceSecurityCentreFW.Location = new System.Drawing.Point(40, 120);
            this.ceSecurityCentreFW.Name = "ceSecurityCentreFW";
            this.ceSecurityCentreFW.Properties.Caption = "Security Centre must report Good Health for Firewall Products";
            this.ceSecurityCentreFW.Size = new System.Drawing.Size(340, 19);
            this.ceSecurityCentreFW.TabIndex = 4;
            // 
            // ceSecurityCentreAS
            // 
            this.ceSecurityCentreAS.Enabled = false;
            this.ceSecurityCentreAS.Location = new System.Drawing.Point(40, 95);
            this.ceSecurityCentreAS.Name = "ceSecurityCentreAS";
            this.ceSecurityCentreAS.Properties.Caption = "Security Centre must report Good Health for Anti-Spyware Products";
            this.ceSecurityCentreAS.Size = new System.Drawing.Size(351, 19);
            this.ceSecurityCentreAS.TabIndex = 3;
            // 
            // ceSecurityCentreAV
            // 
            this.ceSecurityCentreAV.Enabled = false;
            this.ceSecurityCentreAV.Location = new System.Drawing.Point(40, 70);
            this.ceSecurityCentreAV.Name = "ceSecurityCentreAV";
            this.ceSecurityCentreAV.Properties.Caption = "Security Centre must report Good Health for Anti-Virus Products";
            this.ceSecurityCentreAV.Size = new System.Drawing.Size(340, 19);
            this.ceSecurityCentreAV.TabIndex = 2;
            // 
            // ceEnableSecurityCentre
            // 
            this.ceEnableSecurityCentre.Location = new System.Drawing.Point(19, 34);
            this.ceEnableSecurityCentre.Name = "ceEnableSecurityCentre";
            this.ceEnableSecurityCentre.Properties.Caption = "Enable Windows Security Centre Detection";
            this.ceEnableSecurityCentre.Size = new System.Drawing.Size(241, 19);
            this.ceEnableSecurityCentre.TabIndex = 0;
            this.ceEnableSecurityCentre.CheckedChanged += new System.EventHandler(this.ceEnableSecurityCentre_CheckedChanged);
            // 
            // EndPointProtection
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "End Point Protection";
            this.Controls.Add(this.groupControl37);
            this.Name = "EndPointProtection";
            this.Size = new System.Drawing.Size(717, 802);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl37)).EndInit();
            this.groupControl37.ResumeLayout(false);
            this.groupControl37.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreContinueToCheck.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreDisplayMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterContinueNoApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterContinue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAfterCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreWU.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreFW.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAS.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSecurityCentreAV.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSecurityCentre.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
