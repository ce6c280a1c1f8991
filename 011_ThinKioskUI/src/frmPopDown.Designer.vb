<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPopDown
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPopDown))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.bbiBattery = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiConnection = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWiFi = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLock = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiTime = New DevExpress.XtraBars.BarStaticItem()
        Me.bbiClose = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ribbonImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.tiPopDown = New System.Windows.Forms.Timer(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ribbonImageCollection
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarSubItem1, Me.BarStaticItem1, Me.bbiClose, Me.bbiLock, Me.bbiWiFi, Me.bbiConnection, Me.bbiBattery, Me.bbiTime})
        Me.BarManager1.MaxItemId = 16
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1})
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarStaticItem1, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiBattery), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiConnection, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiWiFi), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLock, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiTime, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiClose, DevExpress.XtraBars.BarItemPaintStyle.Standard)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawBorder = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Id = 7
        Me.BarStaticItem1.ImageOptions.ImageIndex = 33
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'bbiBattery
        '
        Me.bbiBattery.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiBattery.Caption = "Battery"
        Me.bbiBattery.Id = 14
        Me.bbiBattery.ImageOptions.ImageIndex = 8
        Me.bbiBattery.Name = "bbiBattery"
        '
        'bbiConnection
        '
        Me.bbiConnection.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiConnection.Caption = "Connection"
        Me.bbiConnection.Id = 13
        Me.bbiConnection.ImageOptions.ImageIndex = 7
        Me.bbiConnection.Name = "bbiConnection"
        '
        'bbiWiFi
        '
        Me.bbiWiFi.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiWiFi.Caption = "Wi-Fi"
        Me.bbiWiFi.Id = 12
        Me.bbiWiFi.ImageOptions.ImageIndex = 59
        Me.bbiWiFi.Name = "bbiWiFi"
        '
        'bbiLock
        '
        Me.bbiLock.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiLock.Caption = "Unlock"
        Me.bbiLock.Id = 9
        Me.bbiLock.ImageOptions.ImageIndex = 15
        Me.bbiLock.Name = "bbiLock"
        '
        'bbiTime
        '
        Me.bbiTime.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiTime.Id = 15
        Me.bbiTime.ImageOptions.ImageIndex = 16
        Me.bbiTime.Name = "bbiTime"
        '
        'bbiClose
        '
        Me.bbiClose.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiClose.Caption = "Close"
        Me.bbiClose.Hint = "Close"
        Me.bbiClose.Id = 8
        Me.bbiClose.ImageOptions.ImageIndex = 47
        Me.bbiClose.Name = "bbiClose"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(564, 31)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 25)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(564, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 31)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 0)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(564, 31)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 0)
        '
        'ribbonImageCollection
        '
        Me.ribbonImageCollection.ImageStream = CType(resources.GetObject("ribbonImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollection.Images.SetKeyName(0, "0.png")
        Me.ribbonImageCollection.Images.SetKeyName(1, "1.png")
        Me.ribbonImageCollection.Images.SetKeyName(2, "2.png")
        Me.ribbonImageCollection.Images.SetKeyName(3, "3.png")
        Me.ribbonImageCollection.Images.SetKeyName(4, "4.png")
        Me.ribbonImageCollection.Images.SetKeyName(5, "5.png")
        Me.ribbonImageCollection.Images.SetKeyName(6, "6.png")
        Me.ribbonImageCollection.Images.SetKeyName(7, "7.png")
        Me.ribbonImageCollection.Images.SetKeyName(8, "8.png")
        Me.ribbonImageCollection.Images.SetKeyName(9, "9.png")
        Me.ribbonImageCollection.Images.SetKeyName(10, "10.png")
        Me.ribbonImageCollection.Images.SetKeyName(11, "11.png")
        Me.ribbonImageCollection.Images.SetKeyName(12, "12.png")
        Me.ribbonImageCollection.Images.SetKeyName(13, "13.png")
        Me.ribbonImageCollection.Images.SetKeyName(14, "14.png")
        Me.ribbonImageCollection.Images.SetKeyName(15, "15.png")
        Me.ribbonImageCollection.Images.SetKeyName(16, "16.png")
        Me.ribbonImageCollection.Images.SetKeyName(17, "17.png")
        Me.ribbonImageCollection.Images.SetKeyName(18, "18.png")
        Me.ribbonImageCollection.Images.SetKeyName(19, "19.png")
        Me.ribbonImageCollection.Images.SetKeyName(20, "20.png")
        Me.ribbonImageCollection.Images.SetKeyName(21, "21.png")
        Me.ribbonImageCollection.Images.SetKeyName(22, "22.png")
        Me.ribbonImageCollection.Images.SetKeyName(23, "23.png")
        Me.ribbonImageCollection.Images.SetKeyName(24, "24.png")
        Me.ribbonImageCollection.Images.SetKeyName(25, "25.png")
        Me.ribbonImageCollection.Images.SetKeyName(26, "26.png")
        Me.ribbonImageCollection.Images.SetKeyName(27, "27.png")
        Me.ribbonImageCollection.Images.SetKeyName(28, "28.png")
        Me.ribbonImageCollection.Images.SetKeyName(29, "29.png")
        Me.ribbonImageCollection.Images.SetKeyName(30, "30.png")
        Me.ribbonImageCollection.Images.SetKeyName(31, "31.png")
        Me.ribbonImageCollection.Images.SetKeyName(32, "32.png")
        Me.ribbonImageCollection.Images.SetKeyName(33, "33.png")
        Me.ribbonImageCollection.Images.SetKeyName(34, "34.png")
        Me.ribbonImageCollection.Images.SetKeyName(35, "35.png")
        Me.ribbonImageCollection.Images.SetKeyName(36, "36.png")
        Me.ribbonImageCollection.Images.SetKeyName(37, "37.png")
        Me.ribbonImageCollection.Images.SetKeyName(38, "38.png")
        Me.ribbonImageCollection.Images.SetKeyName(39, "39.png")
        Me.ribbonImageCollection.Images.SetKeyName(40, "40.png")
        Me.ribbonImageCollection.Images.SetKeyName(41, "41.png")
        Me.ribbonImageCollection.Images.SetKeyName(42, "42.png")
        Me.ribbonImageCollection.Images.SetKeyName(43, "43.png")
        Me.ribbonImageCollection.Images.SetKeyName(44, "44.png")
        Me.ribbonImageCollection.Images.SetKeyName(45, "45.png")
        Me.ribbonImageCollection.Images.SetKeyName(46, "46.png")
        Me.ribbonImageCollection.Images.SetKeyName(47, "47.png")
        Me.ribbonImageCollection.Images.SetKeyName(48, "48.png")
        Me.ribbonImageCollection.Images.SetKeyName(49, "49.png")
        Me.ribbonImageCollection.Images.SetKeyName(50, "50.png")
        Me.ribbonImageCollection.Images.SetKeyName(51, "51.png")
        Me.ribbonImageCollection.Images.SetKeyName(52, "52.png")
        Me.ribbonImageCollection.Images.SetKeyName(53, "53.png")
        Me.ribbonImageCollection.Images.SetKeyName(54, "54.png")
        Me.ribbonImageCollection.Images.SetKeyName(55, "55.png")
        Me.ribbonImageCollection.Images.SetKeyName(56, "56.png")
        Me.ribbonImageCollection.Images.SetKeyName(57, "57.png")
        Me.ribbonImageCollection.Images.SetKeyName(58, "58.png")
        Me.ribbonImageCollection.Images.SetKeyName(59, "Mute16.png")
        Me.ribbonImageCollection.Images.SetKeyName(60, "Screenshot16.png")
        Me.ribbonImageCollection.Images.SetKeyName(61, "Lock16.png")
        Me.ribbonImageCollection.Images.SetKeyName(62, "aeroplane2.png")
        Me.ribbonImageCollection.Images.SetKeyName(63, "lan2.png")
        Me.ribbonImageCollection.Images.SetKeyName(64, "lanongateway2.png")
        Me.ribbonImageCollection.Images.SetKeyName(65, "SRW.png")
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 3
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'tiPopDown
        '
        Me.tiPopDown.Interval = 10000
        '
        'frmPopDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 25)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Shadow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPopDown"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmPopDown"
        Me.TopMost = True
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Public WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents bbiClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ribbonImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents bbiLock As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiWiFi As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiConnection As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiBattery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiTime As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tiPopDown As System.Windows.Forms.Timer
End Class
