<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiverReconnect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiverReconnect))
        Me.tlReconnectList = New DevExpress.XtraTreeList.TreeList()
        Me.tlcAppName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.icIcons = New DevExpress.Utils.ImageCollection()
        Me.sbConnect = New DevExpress.XtraEditors.SimpleButton()
        Me.sbCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection()
        CType(Me.tlReconnectList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icIcons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlReconnectList
        '
        Me.tlReconnectList.Appearance.Row.Options.UseImage = True
        Me.tlReconnectList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.tlcAppName})
        Me.tlReconnectList.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.tlReconnectList, "tlReconnectList")
        Me.tlReconnectList.Name = "tlReconnectList"
        Me.tlReconnectList.OptionsBehavior.AllowExpandOnDblClick = False
        Me.tlReconnectList.OptionsBehavior.Editable = False
        Me.tlReconnectList.OptionsClipboard.AllowCopy = DevExpress.Utils.DefaultBoolean.[True]
        Me.tlReconnectList.OptionsCustomization.AllowQuickHideColumns = False
        Me.tlReconnectList.OptionsFilter.AllowFilterEditor = False
        Me.tlReconnectList.OptionsLayout.AddNewColumns = False
        Me.tlReconnectList.OptionsMenu.EnableColumnMenu = False
        Me.tlReconnectList.OptionsMenu.EnableFooterMenu = False
        Me.tlReconnectList.OptionsMenu.ShowAutoFilterRowItem = False
        Me.tlReconnectList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.tlReconnectList.OptionsSelection.UseIndicatorForSelection = True
        Me.tlReconnectList.OptionsView.ShowColumns = False
        Me.tlReconnectList.OptionsView.ShowHorzLines = False
        Me.tlReconnectList.OptionsView.ShowIndicator = False
        Me.tlReconnectList.OptionsView.ShowRoot = False
        Me.tlReconnectList.OptionsView.ShowVertLines = False
        Me.tlReconnectList.SelectImageList = Me.icIcons
        '
        'tlcAppName
        '
        resources.ApplyResources(Me.tlcAppName, "tlcAppName")
        Me.tlcAppName.FieldName = "TreeListColumn1"
        Me.tlcAppName.Name = "tlcAppName"
        '
        'icIcons
        '
        resources.ApplyResources(Me.icIcons, "icIcons")
        Me.icIcons.ImageStream = CType(resources.GetObject("icIcons.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'sbConnect
        '
        resources.ApplyResources(Me.sbConnect, "sbConnect")
        Me.sbConnect.Name = "sbConnect"
        '
        'sbCancel
        '
        resources.ApplyResources(Me.sbCancel, "sbCancel")
        Me.sbCancel.Name = "sbCancel"
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'frmReceiverReconnect
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.sbCancel)
        Me.Controls.Add(Me.sbConnect)
        Me.Controls.Add(Me.tlReconnectList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReceiverReconnect"
        Me.ShowInTaskbar = False
        CType(Me.tlReconnectList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icIcons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sbConnect As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents tlReconnectList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents icIcons As DevExpress.Utils.ImageCollection
    Friend WithEvents tlcAppName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
End Class
