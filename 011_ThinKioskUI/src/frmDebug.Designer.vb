<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebug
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDebug))
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.sbPauseResume = New DevExpress.XtraEditors.SimpleButton()
        Me.ceAlwaysOnTop = New DevExpress.XtraEditors.CheckEdit()
        Me.ceFollowTail = New DevExpress.XtraEditors.CheckEdit()
        Me.sbClear = New DevExpress.XtraEditors.SimpleButton()
        Me.sbSave = New DevExpress.XtraEditors.SimpleButton()
        Me.sfd = New System.Windows.Forms.SaveFileDialog()
        CType(Me.ceAlwaysOnTop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceFollowTail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLog
        '
        resources.ApplyResources(Me.lstLog, "lstLog")
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Name = "lstLog"
        '
        'sbPauseResume
        '
        resources.ApplyResources(Me.sbPauseResume, "sbPauseResume")
        Me.sbPauseResume.Name = "sbPauseResume"
        '
        'ceAlwaysOnTop
        '
        resources.ApplyResources(Me.ceAlwaysOnTop, "ceAlwaysOnTop")
        Me.ceAlwaysOnTop.Name = "ceAlwaysOnTop"
        Me.ceAlwaysOnTop.Properties.Caption = resources.GetString("ceAlwaysOnTop.Properties.Caption")
        '
        'ceFollowTail
        '
        resources.ApplyResources(Me.ceFollowTail, "ceFollowTail")
        Me.ceFollowTail.Name = "ceFollowTail"
        Me.ceFollowTail.Properties.Caption = resources.GetString("ceFollowTail.Properties.Caption")
        '
        'sbClear
        '
        resources.ApplyResources(Me.sbClear, "sbClear")
        Me.sbClear.Name = "sbClear"
        '
        'sbSave
        '
        resources.ApplyResources(Me.sbSave, "sbSave")
        Me.sbSave.Name = "sbSave"
        '
        'sfd
        '
        Me.sfd.FileName = "debug"
        resources.ApplyResources(Me.sfd, "sfd")
        '
        'frmDebug
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.sbSave)
        Me.Controls.Add(Me.ceFollowTail)
        Me.Controls.Add(Me.ceAlwaysOnTop)
        Me.Controls.Add(Me.sbClear)
        Me.Controls.Add(Me.sbPauseResume)
        Me.Controls.Add(Me.lstLog)
        Me.MaximizeBox = False
        Me.Name = "frmDebug"
        Me.TopMost = True
        CType(Me.ceAlwaysOnTop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceFollowTail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents sbPauseResume As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ceAlwaysOnTop As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ceFollowTail As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents sbClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sfd As SaveFileDialog
End Class
