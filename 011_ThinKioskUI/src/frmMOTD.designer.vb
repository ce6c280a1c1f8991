<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMOTD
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
        Me.meMOTD = New DevExpress.XtraEditors.MemoEdit()
        Me.btnAccept = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.meMOTD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'meMOTD
        '
        Me.meMOTD.EditValue = "This is a legal notice..."
        Me.meMOTD.Location = New System.Drawing.Point(12, 12)
        Me.meMOTD.Name = "meMOTD"
        Me.meMOTD.Properties.ReadOnly = True
        Me.meMOTD.Size = New System.Drawing.Size(405, 340)
        Me.meMOTD.TabIndex = 1
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(176, 358)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 0
        Me.btnAccept.Text = "Accept"
        '
        'frmMOTD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 389)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.meMOTD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMOTD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        CType(Me.meMOTD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents meMOTD As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents btnAccept As DevExpress.XtraEditors.SimpleButton
End Class
