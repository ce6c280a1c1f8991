<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashScreen
    Inherits DevExpress.XtraSplashScreen.SplashScreen

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplashScreen))
        Me.progressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.sbCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.sbWiFi = New DevExpress.XtraEditors.SimpleButton()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'progressPanel1
        '
        Me.progressPanel1.AnimationToTextDistance = 4
        Me.progressPanel1.Appearance.BackColor = CType(resources.GetObject("progressPanel1.Appearance.BackColor"), System.Drawing.Color)
        Me.progressPanel1.Appearance.Font = CType(resources.GetObject("progressPanel1.Appearance.Font"), System.Drawing.Font)
        Me.progressPanel1.Appearance.Options.UseBackColor = True
        Me.progressPanel1.Appearance.Options.UseFont = True
        Me.progressPanel1.Appearance.Options.UseTextOptions = True
        Me.progressPanel1.AppearanceCaption.Font = CType(resources.GetObject("resource.Font"), System.Drawing.Font)
        Me.progressPanel1.AppearanceCaption.Options.UseFont = True
        Me.progressPanel1.AppearanceDescription.Font = CType(resources.GetObject("resource.Font1"), System.Drawing.Font)
        Me.progressPanel1.AppearanceDescription.Options.UseFont = True
        Me.progressPanel1.BarAnimationElementThickness = 2
        resources.ApplyResources(Me.progressPanel1, "progressPanel1")
        Me.progressPanel1.ImageHorzOffset = 20
        Me.progressPanel1.LookAndFeel.SkinName = "Office 2010 Silver"
        Me.progressPanel1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.progressPanel1.Name = "progressPanel1"
        '
        'sbCancel
        '
        resources.ApplyResources(Me.sbCancel, "sbCancel")
        Me.sbCancel.Name = "sbCancel"
        '
        'sbWiFi
        '
        Me.sbWiFi.ImageOptions.Image = My.Resources.Resources.testwifi16x16
        resources.ApplyResources(Me.sbWiFi, "sbWiFi")
        Me.sbWiFi.Name = "sbWiFi"
        '
        'pbLogo
        '
        Me.pbLogo.BackColor = System.Drawing.Color.Transparent
        Me.pbLogo.BackgroundImage = My.Resources.Resources.TKSplash
        resources.ApplyResources(Me.pbLogo, "pbLogo")
        Me.pbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.TabStop = False
        '
        'frmSplashScreen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.sbWiFi)
        Me.Controls.Add(Me.sbCancel)
        Me.Controls.Add(Me.progressPanel1)
        Me.Controls.Add(Me.pbLogo)
        Me.Name = "frmSplashScreen"
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Private WithEvents progressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents sbCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbWiFi As DevExpress.XtraEditors.SimpleButton
End Class
