<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBattery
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBattery))
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.lblWarningMSG = New System.Windows.Forms.Label()
        Me.pbCharger = New System.Windows.Forms.PictureBox()
        Me.lblextended = New System.Windows.Forms.Label()
        CType(Me.pbCharger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'lblWarningMSG
        '
        resources.ApplyResources(Me.lblWarningMSG, "lblWarningMSG")
        Me.lblWarningMSG.Name = "lblWarningMSG"
        '
        'pbCharger
        '
        resources.ApplyResources(Me.pbCharger, "pbCharger")
        Me.pbCharger.BackgroundImage = My.Resources.Resources.alert32
        Me.pbCharger.Name = "pbCharger"
        Me.pbCharger.TabStop = False
        '
        'lblextended
        '
        resources.ApplyResources(Me.lblextended, "lblextended")
        Me.lblextended.Name = "lblextended"
        '
        'frmBattery
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.lblWarningMSG)
        Me.Controls.Add(Me.pbCharger)
        Me.Controls.Add(Me.lblextended)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmBattery"
        Me.TopMost = True
        CType(Me.pbCharger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblWarningMSG As Label
    Friend WithEvents pbCharger As PictureBox
    Friend WithEvents lblextended As Label
End Class
