<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPowerWarning
    Inherits DevExpress.XtraEditors.XtraForm

    'XtraForm overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPowerWarning))
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.lblWarningMSG = New System.Windows.Forms.Label()
        Me.lblextended = New System.Windows.Forms.Label()
        Me.pbcProgress = New DevExpress.XtraEditors.ProgressBarControl()
        Me.components = New System.ComponentModel.Container()
        Me.tmrPowerWarning = New System.Windows.Forms.Timer(Me.components)
        Me.pbCharger = New System.Windows.Forms.PictureBox()
        CType(Me.pbcProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'lblextended
        '
        resources.ApplyResources(Me.lblextended, "lblextended")
        Me.lblextended.Name = "lblextended"
        '
        'pbcProgress
        '
        resources.ApplyResources(Me.pbcProgress, "pbcProgress")
        Me.pbcProgress.Name = "pbcProgress"
        '
        'tmrPowerWarning
        '
        Me.tmrPowerWarning.Interval = 1000
        '
        'pbCharger
        '
        Me.pbCharger.BackgroundImage = My.Resources.Resources.alert32
        resources.ApplyResources(Me.pbCharger, "pbCharger")
        Me.pbCharger.Name = "pbCharger"
        Me.pbCharger.TabStop = False
        '
        'frmPowerWarning
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.pbcProgress)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.lblWarningMSG)
        Me.Controls.Add(Me.pbCharger)
        Me.Controls.Add(Me.lblextended)
        Me.Name = "frmPowerWarning"
        Me.TopMost = True
        CType(Me.pbcProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCharger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblWarningMSG As System.Windows.Forms.Label
    Friend WithEvents pbCharger As System.Windows.Forms.PictureBox
    Friend WithEvents lblextended As System.Windows.Forms.Label
    Friend WithEvents pbcProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents tmrPowerWarning As System.Windows.Forms.Timer
End Class
