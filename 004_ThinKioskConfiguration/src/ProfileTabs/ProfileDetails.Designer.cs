namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class ProfileDetails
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
            this.groupControl7 = new DevExpress.XtraEditors.GroupControl();
            this.meProfileRevisionNotes = new DevExpress.XtraEditors.MemoEdit();
            this.teProfileRevision = new DevExpress.XtraEditors.TextEdit();
            this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.teProfileName = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.meProfileDescription = new DevExpress.XtraEditors.MemoEdit();
            this.lblDescription = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl7)).BeginInit();
            this.groupControl7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meProfileRevisionNotes.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProfileRevision.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProfileName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meProfileDescription.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl7
            // 
            this.groupControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D;
            this.groupControl7.Controls.Add(this.meProfileDescription);
            this.groupControl7.Controls.Add(this.lblDescription);
            this.groupControl7.Controls.Add(this.meProfileRevisionNotes);
            this.groupControl7.Controls.Add(this.teProfileRevision);
            this.groupControl7.Controls.Add(this.labelControl3);
            this.groupControl7.Controls.Add(this.LabelControl2);
            this.groupControl7.Controls.Add(this.teProfileName);
            this.groupControl7.Controls.Add(this.LabelControl1);
            this.groupControl7.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl7.Location = new System.Drawing.Point(0, 0);
            this.groupControl7.Name = "groupControl7";
            this.groupControl7.Size = new System.Drawing.Size(696, 315);
            this.groupControl7.TabIndex = 0;
            this.groupControl7.Text = "Profile Details:";
            // 
            // meProfileRevisionNotes
            // 
            this.meProfileRevisionNotes.Location = new System.Drawing.Point(112, 88);
            this.meProfileRevisionNotes.Name = "meProfileRevisionNotes";
            this.meProfileRevisionNotes.Size = new System.Drawing.Size(349, 96);
            this.meProfileRevisionNotes.TabIndex = 5;
            // 
            // teProfileRevision
            // 
            this.teProfileRevision.Location = new System.Drawing.Point(112, 62);
            this.teProfileRevision.Name = "teProfileRevision";
            this.teProfileRevision.Properties.ReadOnly = true;
            this.teProfileRevision.Size = new System.Drawing.Size(55, 20);
            this.teProfileRevision.TabIndex = 3;
            this.teProfileRevision.ToolTip = "Profile Revision";
            // 
            // labelControl3
            // 
            this.labelControl3.Location = new System.Drawing.Point(16, 65);
            this.labelControl3.Name = "labelControl3";
            this.labelControl3.Size = new System.Drawing.Size(73, 13);
            this.labelControl3.TabIndex = 2;
            this.labelControl3.Text = "Profile Revision";
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(16, 90);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(75, 13);
            this.LabelControl2.TabIndex = 4;
            this.LabelControl2.Text = "Revision Notes:";
            // 
            // teProfileName
            // 
            this.teProfileName.Location = new System.Drawing.Point(112, 30);
            this.teProfileName.Name = "teProfileName";
            this.teProfileName.Properties.ReadOnly = true;
            this.teProfileName.Size = new System.Drawing.Size(349, 20);
            this.teProfileName.TabIndex = 1;
            this.teProfileName.ToolTip = "The name of the profile.";
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(16, 33);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(64, 13);
            this.LabelControl1.TabIndex = 0;
            this.LabelControl1.Text = "Profile Name:";
            // 
            // meProfileDescription
            // 
            this.meProfileDescription.Location = new System.Drawing.Point(112, 190);
            this.meProfileDescription.Name = "meProfileDescription";
            this.meProfileDescription.Size = new System.Drawing.Size(349, 96);
            this.meProfileDescription.TabIndex = 7;
            // 
            // lblDescription
            // 
            this.lblDescription.Location = new System.Drawing.Point(16, 192);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(90, 13);
            this.lblDescription.TabIndex = 6;
            this.lblDescription.Text = "Profile Description:";
            // 
            // ProfileDetails
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CanImportExportPage = false;
            this.Category = "Profile Details";
            this.Controls.Add(this.groupControl7);
            this.Name = "ProfileDetails";
            this.Size = new System.Drawing.Size(696, 315);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl7)).EndInit();
            this.groupControl7.ResumeLayout(false);
            this.groupControl7.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meProfileRevisionNotes.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProfileRevision.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProfileName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meProfileDescription.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        internal DevExpress.XtraEditors.GroupControl groupControl7;
        private DevExpress.XtraEditors.MemoEdit meProfileRevisionNotes;
        internal DevExpress.XtraEditors.TextEdit teProfileRevision;
        internal DevExpress.XtraEditors.LabelControl labelControl3;
        internal DevExpress.XtraEditors.LabelControl LabelControl2;
        internal DevExpress.XtraEditors.TextEdit teProfileName;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        private DevExpress.XtraEditors.MemoEdit meProfileDescription;
        internal DevExpress.XtraEditors.LabelControl lblDescription;
    }
}
