<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseExpired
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenseExpired))
        Me.sbClose = New DevExpress.XtraEditors.SimpleButton()
        Me.pbCountDown1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.lcInstall1 = New DevExpress.XtraEditors.LabelControl()
        Me.tmrCountdown = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pbCountDown1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbClose
        '
        resources.ApplyResources(Me.sbClose, "sbClose")
        Me.sbClose.Name = "sbClose"
        '
        'pbCountDown1
        '
        resources.ApplyResources(Me.pbCountDown1, "pbCountDown1")
        Me.pbCountDown1.Name = "pbCountDown1"
        Me.pbCountDown1.Properties.FlowAnimationDelay = 3000
        Me.pbCountDown1.Properties.FlowAnimationDuration = 2000
        Me.pbCountDown1.Properties.FlowAnimationEnabled = True
        Me.pbCountDown1.Properties.Maximum = 10
        '
        'lcInstall1
        '
        resources.ApplyResources(Me.lcInstall1, "lcInstall1")
        Me.lcInstall1.Appearance.Font = CType(resources.GetObject("lcInstall1.Appearance.Font"), System.Drawing.Font)
        Me.lcInstall1.Appearance.Options.UseFont = True
        Me.lcInstall1.Appearance.Options.UseTextOptions = True
        Me.lcInstall1.Appearance.TextOptions.HAlignment = Global.DevExpress.Utils.HorzAlignment.Center
        Me.lcInstall1.Name = "lcInstall1"
        '
        'tmrCountdown
        '
        Me.tmrCountdown.Interval = 1000
        '
        'frmLicenseExpired
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.sbClose)
        Me.Controls.Add(Me.pbCountDown1)
        Me.Controls.Add(Me.lcInstall1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseExpired"
        Me.TopMost = True
        CType(Me.pbCountDown1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents sbClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pbCountDown1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lcInstall1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmrCountdown As System.Windows.Forms.Timer
End Class
