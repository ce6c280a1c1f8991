<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdminChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdminChoice))
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.sbClose = New DevExpress.XtraEditors.SimpleButton()
        Me.sbunlock = New DevExpress.XtraEditors.SimpleButton()
        Me.sbdonothing = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'sbClose
        '
        resources.ApplyResources(Me.sbClose, "sbClose")
        Me.sbClose.Name = "sbClose"
        '
        'sbunlock
        '
        resources.ApplyResources(Me.sbunlock, "sbunlock")
        Me.sbunlock.Name = "sbunlock"
        '
        'sbdonothing
        '
        resources.ApplyResources(Me.sbdonothing, "sbdonothing")
        Me.sbdonothing.Name = "sbdonothing"
        '
        'frmAdminChoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.sbdonothing)
        Me.Controls.Add(Me.sbunlock)
        Me.Controls.Add(Me.sbClose)
        Me.Controls.Add(Me.LabelControl1)
        Me.Name = "frmAdminChoice"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sbClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbunlock As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbdonothing As DevExpress.XtraEditors.SimpleButton
End Class
