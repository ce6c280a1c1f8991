namespace ThinKiosk.Resources.Dialogs
{
    partial class frmLdapV2Auth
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
            this.LabelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.tePassword = new DevExpress.XtraEditors.TextEdit();
            this.teUsername = new DevExpress.XtraEditors.TextEdit();
            this.sbOk = new DevExpress.XtraEditors.SimpleButton();
            this.teDomain = new DevExpress.XtraEditors.ComboBoxEdit();
            ((System.ComponentModel.ISupportInitialize)(this.tePassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUsername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDomain.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // LabelControl3
            // 
            this.LabelControl3.Location = new System.Drawing.Point(36, 69);
            this.LabelControl3.Name = "LabelControl3";
            this.LabelControl3.Size = new System.Drawing.Size(39, 13);
            this.LabelControl3.TabIndex = 24;
            this.LabelControl3.Text = "Domain:";
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(219, 98);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 21;
            this.sbCancel.Text = "Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(26, 44);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(50, 13);
            this.LabelControl2.TabIndex = 23;
            this.LabelControl2.Text = "Password:";
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(24, 18);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(52, 13);
            this.LabelControl1.TabIndex = 22;
            this.LabelControl1.Text = "Username:";
            // 
            // tePassword
            // 
            this.tePassword.Location = new System.Drawing.Point(98, 41);
            this.tePassword.Name = "tePassword";
            this.tePassword.Properties.UseSystemPasswordChar = true;
            this.tePassword.Size = new System.Drawing.Size(198, 20);
            this.tePassword.TabIndex = 18;
            this.tePassword.EditValueChanged += new System.EventHandler(this.tePassword_EditValueChanged);
            // 
            // teUsername
            // 
            this.teUsername.EditValue = "";
            this.teUsername.Location = new System.Drawing.Point(98, 15);
            this.teUsername.Name = "teUsername";
            this.teUsername.Size = new System.Drawing.Size(198, 20);
            this.teUsername.TabIndex = 17;
            this.teUsername.EditValueChanged += new System.EventHandler(this.teUsername_EditValueChanged);
            // 
            // sbOk
            // 
            this.sbOk.Location = new System.Drawing.Point(138, 98);
            this.sbOk.Name = "sbOk";
            this.sbOk.Size = new System.Drawing.Size(75, 23);
            this.sbOk.TabIndex = 20;
            this.sbOk.Text = "Ok";
            this.sbOk.Click += new System.EventHandler(this.sbOk_Click);
            // 
            // teDomain
            // 
            this.teDomain.Location = new System.Drawing.Point(98, 66);
            this.teDomain.Name = "teDomain";
            this.teDomain.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.teDomain.Size = new System.Drawing.Size(198, 20);
            this.teDomain.TabIndex = 19;
            // 
            // frmLdapV2Auth
            // 
            this.AcceptButton = this.sbOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(328, 138);
            this.Controls.Add(this.LabelControl3);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.LabelControl2);
            this.Controls.Add(this.LabelControl1);
            this.Controls.Add(this.tePassword);
            this.Controls.Add(this.teUsername);
            this.Controls.Add(this.sbOk);
            this.Controls.Add(this.teDomain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.IconOptions.Image = global::ThinKiosk.Resources.Properties.Resources.Person;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLdapV2Auth";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Please log in:";
            this.Shown += new System.EventHandler(this.frmLdapV2Auth_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.tePassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUsername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDomain.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal DevExpress.XtraEditors.LabelControl LabelControl3;
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.LabelControl LabelControl2;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        internal DevExpress.XtraEditors.TextEdit tePassword;
        internal DevExpress.XtraEditors.TextEdit teUsername;
        internal DevExpress.XtraEditors.SimpleButton sbOk;
        internal DevExpress.XtraEditors.ComboBoxEdit teDomain;
    }
}
