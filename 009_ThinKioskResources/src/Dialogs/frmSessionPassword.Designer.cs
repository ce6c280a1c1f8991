namespace ThinKiosk.Resources.Dialogs {
    partial class frmSessionPassword : DevExpress.XtraEditors.XtraForm {
        
        //XtraForm overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
        
        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;
        
        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent() {
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.tePassword2 = new DevExpress.XtraEditors.TextEdit();
            this.tePassword1 = new DevExpress.XtraEditors.TextEdit();
            this.sbOk = new DevExpress.XtraEditors.SimpleButton();
            this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.tePassword2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePassword1.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(279, 109);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 21;
            this.sbCancel.Text = "Cancel";
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(22, 74);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(128, 13);
            this.LabelControl2.TabIndex = 23;
            this.LabelControl2.Text = "Confirm session password:";
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(22, 48);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(89, 13);
            this.LabelControl1.TabIndex = 22;
            this.LabelControl1.Text = "Session password:";
            // 
            // tePassword2
            // 
            this.tePassword2.Location = new System.Drawing.Point(156, 71);
            this.tePassword2.Name = "tePassword2";
            this.tePassword2.Properties.UseSystemPasswordChar = true;
            this.tePassword2.Size = new System.Drawing.Size(198, 20);
            this.tePassword2.TabIndex = 18;
            this.tePassword2.EditValueChanged += new System.EventHandler(this.tePassword2_EditValueChanged);
            // 
            // tePassword1
            // 
            this.tePassword1.EditValue = "";
            this.tePassword1.Location = new System.Drawing.Point(156, 45);
            this.tePassword1.Name = "tePassword1";
            this.tePassword1.Properties.UseSystemPasswordChar = true;
            this.tePassword1.Size = new System.Drawing.Size(198, 20);
            this.tePassword1.TabIndex = 17;
            this.tePassword1.EditValueChanged += new System.EventHandler(this.tePassword1_EditValueChanged);
            // 
            // sbOk
            // 
            this.sbOk.Location = new System.Drawing.Point(198, 109);
            this.sbOk.Name = "sbOk";
            this.sbOk.Size = new System.Drawing.Size(75, 23);
            this.sbOk.TabIndex = 20;
            this.sbOk.Text = "Ok";
            this.sbOk.Click += new System.EventHandler(this.sbOk_Click);
            // 
            // labelControl3
            // 
            this.labelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl3.Location = new System.Drawing.Point(22, 12);
            this.labelControl3.Name = "labelControl3";
            this.labelControl3.Size = new System.Drawing.Size(320, 26);
            this.labelControl3.TabIndex = 24;
            this.labelControl3.Text = "Enter a password that will be used to secure this Secure Remote Worker session";
            // 
            // frmSessionPassword
            // 
            this.AcceptButton = this.sbOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(366, 145);
            this.Controls.Add(this.labelControl3);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.LabelControl2);
            this.Controls.Add(this.LabelControl1);
            this.Controls.Add(this.tePassword2);
            this.Controls.Add(this.tePassword1);
            this.Controls.Add(this.sbOk);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.IconOptions.Image = global::ThinKiosk.Resources.Properties.Resources.Person;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSessionPassword";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Create a Session Password";
            ((System.ComponentModel.ISupportInitialize)(this.tePassword2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePassword1.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.LabelControl LabelControl2;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        internal DevExpress.XtraEditors.TextEdit tePassword2;
        internal DevExpress.XtraEditors.TextEdit tePassword1;
        internal DevExpress.XtraEditors.SimpleButton sbOk;
        internal DevExpress.XtraEditors.LabelControl labelControl3;
    }
}
