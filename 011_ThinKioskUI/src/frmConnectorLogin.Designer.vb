<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectorLogin
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectorLogin))
        Me.sbOk = New DevExpress.XtraEditors.SimpleButton()
        Me.txtuser = New DevExpress.XtraEditors.TextEdit()
        Me.txtpassword = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.sbCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.teDomain = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.sbHiddenCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.tmrFocus = New System.Windows.Forms.Timer()
        CType(Me.txtuser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtpassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teDomain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbOk
        '
        resources.ApplyResources(Me.sbOk, "sbOk")
        Me.sbOk.Name = "sbOk"
        '
        'txtuser
        '
        resources.ApplyResources(Me.txtuser, "txtuser")
        Me.txtuser.Name = "txtuser"
        '
        'txtpassword
        '
        resources.ApplyResources(Me.txtpassword, "txtpassword")
        Me.txtpassword.Name = "txtpassword"
        Me.txtpassword.Properties.UseSystemPasswordChar = True
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'sbCancel
        '
        Me.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.sbCancel, "sbCancel")
        Me.sbCancel.Name = "sbCancel"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'teDomain
        '
        resources.ApplyResources(Me.teDomain, "teDomain")
        Me.teDomain.Name = "teDomain"
        Me.teDomain.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("teDomain.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'sbHiddenCancel
        '
        Me.sbHiddenCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.sbHiddenCancel, "sbHiddenCancel")
        Me.sbHiddenCancel.Name = "sbHiddenCancel"
        '
        'tmrFocus
        '
        Me.tmrFocus.Interval = 1000
        '
        'frmConnectorLogin
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.sbCancel
        Me.Controls.Add(Me.sbHiddenCancel)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.sbCancel)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtpassword)
        Me.Controls.Add(Me.txtuser)
        Me.Controls.Add(Me.sbOk)
        Me.Controls.Add(Me.teDomain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnectorLogin"
        Me.ShowInTaskbar = False
        CType(Me.txtuser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtpassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teDomain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents sbOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtuser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtpassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sbCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents teDomain As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents sbHiddenCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tmrFocus As System.Windows.Forms.Timer
End Class
