Imports System.ComponentModel

Partial Class AsyncDialog

    Friend WithEvents tmrCancel As System.Windows.Forms.Timer
    Private components As IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AsyncDialog))
        Me.tmrCancel = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'AsyncDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "AsyncDialog"
        Me.ResumeLayout(False)

    End Sub

End Class
