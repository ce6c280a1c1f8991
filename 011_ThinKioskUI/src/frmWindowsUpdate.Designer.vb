<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindowsUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWindowsUpdate))
        Me.lcInstall1 = New DevExpress.XtraEditors.LabelControl()
        Me.sbRestart = New DevExpress.XtraEditors.SimpleButton()
        Me.sbDeferRestart = New DevExpress.XtraEditors.SimpleButton()
        Me.lcRestart2 = New DevExpress.XtraEditors.LabelControl()
        Me.tmrCountdown = New System.Windows.Forms.Timer(Me.components)
        Me.pbCountDown1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.lcRestart1 = New DevExpress.XtraEditors.LabelControl()
        Me.lcInstall2 = New DevExpress.XtraEditors.LabelControl()
        Me.sbInstall = New DevExpress.XtraEditors.SimpleButton()
        Me.sbDeferInstall = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.pbCountDown1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcInstall1
        '
        resources.ApplyResources(Me.lcInstall1, "lcInstall1")
        Me.lcInstall1.Name = "lcInstall1"
        '
        'sbRestart
        '
        resources.ApplyResources(Me.sbRestart, "sbRestart")
        Me.sbRestart.Name = "sbRestart"
        '
        'sbDeferRestart
        '
        resources.ApplyResources(Me.sbDeferRestart, "sbDeferRestart")
        Me.sbDeferRestart.Name = "sbDeferRestart"
        '
        'lcRestart2
        '
        resources.ApplyResources(Me.lcRestart2, "lcRestart2")
        Me.lcRestart2.Name = "lcRestart2"
        '
        'tmrCountdown
        '
        Me.tmrCountdown.Interval = 1000
        '
        'pbCountDown1
        '
        resources.ApplyResources(Me.pbCountDown1, "pbCountDown1")
        Me.pbCountDown1.Name = "pbCountDown1"
        Me.pbCountDown1.Properties.AccessibleDescription = resources.GetString("pbCountDown1.Properties.AccessibleDescription")
        Me.pbCountDown1.Properties.AccessibleName = resources.GetString("pbCountDown1.Properties.AccessibleName")
        Me.pbCountDown1.Properties.Appearance.FontSizeDelta = CType(resources.GetObject("pbCountDown1.Properties.Appearance.FontSizeDelta"), Integer)
        Me.pbCountDown1.Properties.Appearance.FontStyleDelta = CType(resources.GetObject("pbCountDown1.Properties.Appearance.FontStyleDelta"), System.Drawing.FontStyle)
        Me.pbCountDown1.Properties.Appearance.GradientMode = CType(resources.GetObject("pbCountDown1.Properties.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.pbCountDown1.Properties.Appearance.Image = CType(resources.GetObject("pbCountDown1.Properties.Appearance.Image"), System.Drawing.Image)
        Me.pbCountDown1.Properties.AppearanceDisabled.FontSizeDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceDisabled.FontSizeDelta"), Integer)
        Me.pbCountDown1.Properties.AppearanceDisabled.FontStyleDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceDisabled.FontStyleDelta"), System.Drawing.FontStyle)
        Me.pbCountDown1.Properties.AppearanceDisabled.GradientMode = CType(resources.GetObject("pbCountDown1.Properties.AppearanceDisabled.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.pbCountDown1.Properties.AppearanceDisabled.Image = CType(resources.GetObject("pbCountDown1.Properties.AppearanceDisabled.Image"), System.Drawing.Image)
        Me.pbCountDown1.Properties.AppearanceFocused.FontSizeDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceFocused.FontSizeDelta"), Integer)
        Me.pbCountDown1.Properties.AppearanceFocused.FontStyleDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceFocused.FontStyleDelta"), System.Drawing.FontStyle)
        Me.pbCountDown1.Properties.AppearanceFocused.GradientMode = CType(resources.GetObject("pbCountDown1.Properties.AppearanceFocused.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.pbCountDown1.Properties.AppearanceFocused.Image = CType(resources.GetObject("pbCountDown1.Properties.AppearanceFocused.Image"), System.Drawing.Image)
        Me.pbCountDown1.Properties.AppearanceReadOnly.FontSizeDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceReadOnly.FontSizeDelta"), Integer)
        Me.pbCountDown1.Properties.AppearanceReadOnly.FontStyleDelta = CType(resources.GetObject("pbCountDown1.Properties.AppearanceReadOnly.FontStyleDelta"), System.Drawing.FontStyle)
        Me.pbCountDown1.Properties.AppearanceReadOnly.GradientMode = CType(resources.GetObject("pbCountDown1.Properties.AppearanceReadOnly.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.pbCountDown1.Properties.AppearanceReadOnly.Image = CType(resources.GetObject("pbCountDown1.Properties.AppearanceReadOnly.Image"), System.Drawing.Image)
        Me.pbCountDown1.Properties.AutoHeight = CType(resources.GetObject("pbCountDown1.Properties.AutoHeight"), Boolean)
        Me.pbCountDown1.Properties.FlowAnimationDelay = 3000
        Me.pbCountDown1.Properties.FlowAnimationDuration = 2000
        Me.pbCountDown1.Properties.FlowAnimationEnabled = True
        Me.pbCountDown1.Properties.Maximum = 60
        '
        'lcRestart1
        '
        resources.ApplyResources(Me.lcRestart1, "lcRestart1")
        Me.lcRestart1.Name = "lcRestart1"
        '
        'lcInstall2
        '
        resources.ApplyResources(Me.lcInstall2, "lcInstall2")
        Me.lcInstall2.Name = "lcInstall2"
        '
        'sbInstall
        '
        resources.ApplyResources(Me.sbInstall, "sbInstall")
        Me.sbInstall.Name = "sbInstall"
        '
        'sbDeferInstall
        '
        resources.ApplyResources(Me.sbDeferInstall, "sbDeferInstall")
        Me.sbDeferInstall.Name = "sbDeferInstall"
        '
        'frmWindowsUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcRestart2)
        Me.Controls.Add(Me.sbDeferInstall)
        Me.Controls.Add(Me.sbInstall)
        Me.Controls.Add(Me.pbCountDown1)
        Me.Controls.Add(Me.sbDeferRestart)
        Me.Controls.Add(Me.sbRestart)
        Me.Controls.Add(Me.lcInstall1)
        Me.Controls.Add(Me.lcInstall2)
        Me.Controls.Add(Me.lcRestart1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWindowsUpdate"
        Me.ShowInTaskbar = False
        CType(Me.pbCountDown1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lcInstall1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sbRestart As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbDeferRestart As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lcRestart2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmrCountdown As System.Windows.Forms.Timer
    Friend WithEvents pbCountDown1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lcRestart1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcInstall2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sbInstall As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbDeferInstall As DevExpress.XtraEditors.SimpleButton
End Class
