using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;


namespace ThinKiosk.Configuration.Dialogs;

internal partial class PasswordEntry : XtraForm
{
    // Form overrides dispose to clean up the component list.
    [DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    // Required by the Windows Form Designer
    private IContainer components;

    // NOTE: The following procedure is required by the Windows Form Designer
    // It can be modified using the Windows Form Designer.  
    // Do not modify it using the code editor.
    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        Label3 = new Label();
        tePassword = new DevExpress.XtraEditors.TextEdit();
        label1 = new Label();
        tePassword2 = new DevExpress.XtraEditors.TextEdit();
        sbOK = new SimpleButton();
        sbCancel = new SimpleButton();
        ((ISupportInitialize)tePassword.Properties).BeginInit();
        ((ISupportInitialize)tePassword2.Properties).BeginInit();
        SuspendLayout();
        // 
        // Label3
        // 
        Label3.AutoSize = true;
        Label3.Location = new Point(52, 30);
        Label3.Name = "Label3";
        Label3.Size = new Size(57, 13);
        Label3.TabIndex = 15;
        Label3.Text = "Password:";
        // 
        // tePassword
        // 
        tePassword.Location = new Point(115, 27);
        tePassword.Name = "tePassword";
        tePassword.Properties.PasswordChar = '*';
        tePassword.Properties.UseSystemPasswordChar = true;
        tePassword.Size = new Size(199, 20);
        tePassword.TabIndex = 14;
        tePassword.EditValueChanged += tePassword_EditValueChanged;
        // 
        // label1
        // 
        label1.AutoSize = true;
        label1.Location = new Point(12, 61);
        label1.Name = "label1";
        label1.Size = new Size(97, 13);
        label1.TabIndex = 17;
        label1.Text = "Confirm Password:";
        // 
        // tePassword2
        // 
        tePassword2.Location = new Point(115, 58);
        tePassword2.Name = "tePassword2";
        tePassword2.Properties.PasswordChar = '*';
        tePassword2.Properties.UseSystemPasswordChar = true;
        tePassword2.Size = new Size(199, 20);
        tePassword2.TabIndex = 16;
        tePassword2.EditValueChanged += tePassword2_EditValueChanged;
        // 
        // sbOK
        // 
        sbOK.Location = new Point(148, 96);
        sbOK.Name = "sbOK";
        sbOK.Size = new Size(75, 23);
        sbOK.TabIndex = 18;
        sbOK.Text = "OK";
        sbOK.Click += sbOK_Click;
        // 
        // sbCancel
        // 
        sbCancel.DialogResult = DialogResult.Cancel;
        sbCancel.Location = new Point(239, 96);
        sbCancel.Name = "sbCancel";
        sbCancel.Size = new Size(75, 23);
        sbCancel.TabIndex = 19;
        sbCancel.Text = "Cancel";
        sbCancel.Click += sbCancel_Click;
        // 
        // PasswordEntry
        // 
        AcceptButton = sbOK;
        AutoScaleDimensions = new SizeF(6.0f, 13.0f);
        AutoScaleMode = AutoScaleMode.Font;
        CancelButton = sbCancel;
        ClientSize = new Size(336, 138);
        Controls.Add(sbCancel);
        Controls.Add(sbOK);
        Controls.Add(label1);
        Controls.Add(tePassword2);
        Controls.Add(Label3);
        Controls.Add(tePassword);
        FormBorderStyle = FormBorderStyle.FixedSingle;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "PasswordEntry";
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterParent;
        Text = "Enter A New Password";
        Load += PasswordEntry_Load;
        ((ISupportInitialize)tePassword.Properties).EndInit();
        ((ISupportInitialize)tePassword2.Properties).EndInit();
        ResumeLayout(false);
        PerformLayout();
    }

    internal Label Label3;
    internal TextEdit tePassword;
    internal Label label1;
    internal TextEdit tePassword2;
    private SimpleButton sbOK;
    private SimpleButton sbCancel;
}
