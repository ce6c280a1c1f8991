namespace ThinKiosk.Resources.Dialogs
{
    partial class frmLdapAuth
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
            this.txtpassword = new DevExpress.XtraEditors.TextEdit();
            this.txtuser = new DevExpress.XtraEditors.TextEdit();
            this.sbOk = new DevExpress.XtraEditors.SimpleButton();
            this.teDomain = new DevExpress.XtraEditors.ComboBoxEdit();
            ((System.ComponentModel.ISupportInitialize)(this.txtpassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtuser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDomain.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // LabelControl3
            // 
            this.LabelControl3.Location = new System.Drawing.Point(53, 75);
            this.LabelControl3.Name = "LabelControl3";
            this.LabelControl3.Size = new System.Drawing.Size(39, 13);
            this.LabelControl3.TabIndex = 16;
            this.LabelControl3.Text = "Domain:";
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(236, 104);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 13;
            this.sbCancel.Text = "Cancel";
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(43, 50);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(50, 13);
            this.LabelControl2.TabIndex = 15;
            this.LabelControl2.Text = "Password:";
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(41, 24);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(52, 13);
            this.LabelControl1.TabIndex = 14;
            this.LabelControl1.Text = "Username:";
            // 
            // txtpassword
            // 
            this.txtpassword.Location = new System.Drawing.Point(115, 47);
            this.txtpassword.Name = "txtpassword";
            this.txtpassword.Properties.UseSystemPasswordChar = true;
            this.txtpassword.Size = new System.Drawing.Size(198, 20);
            this.txtpassword.TabIndex = 10;
            this.txtpassword.EditValueChanged += new System.EventHandler(this.txtpassword_EditValueChanged);
            // 
            // txtuser
            // 
            this.txtuser.EditValue = "";
            this.txtuser.Location = new System.Drawing.Point(115, 21);
            this.txtuser.Name = "txtuser";
            this.txtuser.Size = new System.Drawing.Size(198, 20);
            this.txtuser.TabIndex = 9;
            this.txtuser.EditValueChanged += new System.EventHandler(this.txtuser_EditValueChanged);
            // 
            // sbOk
            // 
            this.sbOk.Location = new System.Drawing.Point(155, 104);
            this.sbOk.Name = "sbOk";
            this.sbOk.Size = new System.Drawing.Size(75, 23);
            this.sbOk.TabIndex = 12;
            this.sbOk.Text = "Ok";
            this.sbOk.Click += new System.EventHandler(this.sbOk_Click);
            // 
            // teDomain
            // 
            this.teDomain.Location = new System.Drawing.Point(115, 72);
            this.teDomain.Name = "teDomain";
            this.teDomain.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.teDomain.Size = new System.Drawing.Size(198, 20);
            this.teDomain.TabIndex = 11;
            // 
            // frmLdapAuth
            // 
            this.AcceptButton = this.sbOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(340, 145);
            this.Controls.Add(this.LabelControl3);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.LabelControl2);
            this.Controls.Add(this.LabelControl1);
            this.Controls.Add(this.txtpassword);
            this.Controls.Add(this.txtuser);
            this.Controls.Add(this.sbOk);
            this.Controls.Add(this.teDomain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.IconOptions.Image = global::ThinKiosk.Resources.Properties.Resources.Person;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLdapAuth";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Please log in:";
            this.Shown += new System.EventHandler(this.frmLdapAuth_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.txtpassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtuser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDomain.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal DevExpress.XtraEditors.LabelControl LabelControl3;
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.LabelControl LabelControl2;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        internal DevExpress.XtraEditors.TextEdit txtpassword;
        internal DevExpress.XtraEditors.TextEdit txtuser;
        internal DevExpress.XtraEditors.SimpleButton sbOk;
        internal DevExpress.XtraEditors.ComboBoxEdit teDomain;
    }
}
