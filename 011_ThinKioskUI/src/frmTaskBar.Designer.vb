<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTaskBar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaskBar))
        Me.RepositoryItemTrackBar2 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.bm = New DevExpress.XtraBars.BarManager(Me.components)
        Me.MainBar = New DevExpress.XtraBars.Bar()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem9 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem7 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        Me.beiVolume = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTrackBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.bbiBattery = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWifi = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiPower = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem17 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem16 = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiUnlock = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.SmallImages = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem5 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.SkinBarSubItem1 = New DevExpress.XtraBars.SkinBarSubItem()
        Me.BarSubItem8 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem21 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem22 = New DevExpress.XtraBars.BarButtonItem()
        Me.z = New DevExpress.XtraBars.SkinBarSubItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.tmrHide = New System.Windows.Forms.Timer(Me.components)
        CType(Me.RepositoryItemTrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmallImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemTrackBar2
        '
        Me.RepositoryItemTrackBar2.LabelAppearance.Options.UseTextOptions = True
        Me.RepositoryItemTrackBar2.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemTrackBar2.Name = "RepositoryItemTrackBar2"
        '
        'bm
        '
        Me.bm.AllowMoveBarOnToolbar = False
        Me.bm.AllowQuickCustomization = False
        Me.bm.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.MainBar})
        Me.bm.CloseButtonAffectAllTabs = False
        Me.bm.DockControls.Add(Me.barDockControlTop)
        Me.bm.DockControls.Add(Me.barDockControlBottom)
        Me.bm.DockControls.Add(Me.barDockControlLeft)
        Me.bm.DockControls.Add(Me.barDockControlRight)
        Me.bm.Form = Me
        Me.bm.Images = Me.SmallImages
        Me.bm.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEditItem1, Me.BarEditItem4, Me.BarSubItem1, Me.BarSubItem2, Me.BarSubItem3, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarSubItem5, Me.BarButtonItem5, Me.BarButtonItem6, Me.BarButtonItem7, Me.BarButtonItem8, Me.BarButtonItem9, Me.BarCheckItem1, Me.BarButtonItem10, Me.BarButtonItem11, Me.bbiWifi, Me.bbiUnlock, Me.bbiBattery, Me.bsiPower, Me.BarButtonItem16, Me.BarButtonItem17, Me.BarButtonItem18, Me.SkinBarSubItem1, Me.BarSubItem7, Me.BarSubItem8, Me.BarButtonItem19, Me.BarButtonItem20, Me.BarButtonItem21, Me.BarButtonItem22, Me.BarSubItem9, Me.z, Me.beiVolume})
        Me.bm.MaxItemId = 45
        Me.bm.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTrackBar1, Me.RepositoryItemTrackBar3})
        '
        'MainBar
        '
        Me.MainBar.BarName = "Tools"
        Me.MainBar.DockCol = 0
        Me.MainBar.DockRow = 0
        Me.MainBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.MainBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarSubItem2, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.beiVolume, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiBattery, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiWifi, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bsiPower, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiUnlock)})
        Me.MainBar.OptionsBar.AllowQuickCustomization = False
        Me.MainBar.OptionsBar.DisableClose = True
        Me.MainBar.OptionsBar.DisableCustomization = True
        Me.MainBar.OptionsBar.DrawDragBorder = False
        Me.MainBar.OptionsBar.UseWholeRow = True
        Me.MainBar.Text = "Tools"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.AllowRightClickInMenu = False
        Me.BarSubItem2.Caption = "Menu:"
        Me.BarSubItem2.CausesValidation = True
        Me.BarSubItem2.Id = 9
        Me.BarSubItem2.ImageOptions.ImageIndex = 12
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarSubItem9, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Caption), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarSubItem7, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Caption), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarSubItem3, DevExpress.XtraBars.BarItemPaintStyle.Caption)})
        Me.BarSubItem2.Name = "BarSubItem2"
        Me.BarSubItem2.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'BarSubItem9
        '
        Me.BarSubItem9.Caption = "Administration:"
        Me.BarSubItem9.Id = 42
        Me.BarSubItem9.Name = "BarSubItem9"
        '
        'BarSubItem7
        '
        Me.BarSubItem7.Caption = "Applications"
        Me.BarSubItem7.Id = 35
        Me.BarSubItem7.Name = "BarSubItem7"
        '
        'BarSubItem3
        '
        Me.BarSubItem3.Caption = "Preferences:"
        Me.BarSubItem3.Id = 10
        Me.BarSubItem3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem10), New DevExpress.XtraBars.LinkPersistInfo(Me.BarCheckItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem9), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem8), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem11)})
        Me.BarSubItem3.Name = "BarSubItem3"
        '
        'BarButtonItem10
        '
        Me.BarButtonItem10.Caption = "Date / Time"
        Me.BarButtonItem10.Id = 23
        Me.BarButtonItem10.Name = "BarButtonItem10"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Caption = "Display"
        Me.BarCheckItem1.Id = 22
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'BarButtonItem9
        '
        Me.BarButtonItem9.Caption = "Keyboard"
        Me.BarButtonItem9.Id = 21
        Me.BarButtonItem9.Name = "BarButtonItem9"
        '
        'BarButtonItem8
        '
        Me.BarButtonItem8.Caption = "Mouse"
        Me.BarButtonItem8.Id = 20
        Me.BarButtonItem8.Name = "BarButtonItem8"
        '
        'BarButtonItem11
        '
        Me.BarButtonItem11.Caption = "Printers"
        Me.BarButtonItem11.Id = 24
        Me.BarButtonItem11.Name = "BarButtonItem11"
        '
        'beiVolume
        '
        Me.beiVolume.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.beiVolume.Caption = "BarEditItem2"
        Me.beiVolume.Edit = Me.RepositoryItemTrackBar3
        Me.beiVolume.Id = 44
        Me.beiVolume.Name = "beiVolume"
        '
        'RepositoryItemTrackBar3
        '
        Me.RepositoryItemTrackBar3.LabelAppearance.Options.UseTextOptions = True
        Me.RepositoryItemTrackBar3.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemTrackBar3.Name = "RepositoryItemTrackBar3"
        '
        'bbiBattery
        '
        Me.bbiBattery.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiBattery.Caption = "Battery"
        Me.bbiBattery.Id = 28
        Me.bbiBattery.ImageOptions.ImageIndex = 7
        Me.bbiBattery.Name = "bbiBattery"
        '
        'bbiWifi
        '
        Me.bbiWifi.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiWifi.Caption = "Wifi"
        Me.bbiWifi.Id = 26
        Me.bbiWifi.ImageOptions.ImageIndex = 8
        Me.bbiWifi.Name = "bbiWifi"
        '
        'bsiPower
        '
        Me.bsiPower.Border = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.bsiPower.Id = 29
        Me.bsiPower.ImageOptions.ImageIndex = 6
        Me.bsiPower.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem18), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem17), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem16)})
        Me.bsiPower.Name = "bsiPower"
        '
        'BarButtonItem18
        '
        Me.BarButtonItem18.Caption = "Log off"
        Me.BarButtonItem18.Id = 32
        Me.BarButtonItem18.ImageOptions.ImageIndex = 4
        Me.BarButtonItem18.Name = "BarButtonItem18"
        '
        'BarButtonItem17
        '
        Me.BarButtonItem17.Caption = "Restart"
        Me.BarButtonItem17.Id = 31
        Me.BarButtonItem17.ImageOptions.ImageIndex = 5
        Me.BarButtonItem17.Name = "BarButtonItem17"
        '
        'BarButtonItem16
        '
        Me.BarButtonItem16.Caption = "Shutdown"
        Me.BarButtonItem16.Id = 30
        Me.BarButtonItem16.ImageOptions.ImageIndex = 6
        Me.BarButtonItem16.Name = "BarButtonItem16"
        '
        'bbiUnlock
        '
        Me.bbiUnlock.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiUnlock.Caption = "Unlock"
        Me.bbiUnlock.Id = 27
        Me.bbiUnlock.ImageOptions.ImageIndex = 9
        Me.bbiUnlock.Name = "bbiUnlock"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bm
        Me.barDockControlTop.Size = New System.Drawing.Size(735, 40)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 30)
        Me.barDockControlBottom.Manager = Me.bm
        Me.barDockControlBottom.Size = New System.Drawing.Size(735, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 40)
        Me.barDockControlLeft.Manager = Me.bm
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 0)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(735, 40)
        Me.barDockControlRight.Manager = Me.bm
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 0)
        '
        'SmallImages
        '
        Me.SmallImages.ImageStream = CType(resources.GetObject("SmallImages.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.SmallImages.Images.SetKeyName(0, "deF.png")
        Me.SmallImages.Images.SetKeyName(1, "deS.png")
        Me.SmallImages.Images.SetKeyName(2, "esF.png")
        Me.SmallImages.Images.SetKeyName(3, "itF.png")
        Me.SmallImages.Images.SetKeyName(4, "Log off.png")
        Me.SmallImages.Images.SetKeyName(5, "Restart.png")
        Me.SmallImages.Images.SetKeyName(6, "Shut down.png")
        Me.SmallImages.Images.SetKeyName(7, "battery80.png")
        Me.SmallImages.Images.SetKeyName(8, "5-Bars-16x16.png")
        Me.SmallImages.Images.SetKeyName(9, "Unlock16.png")
        Me.SmallImages.Images.SetKeyName(10, "connect16.png")
        Me.SmallImages.Images.SetKeyName(11, "Clock16.png")
        Me.SmallImages.Images.SetKeyName(12, "33.png")
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "BarEditItem1"
        Me.BarEditItem1.Edit = Me.RepositoryItemTrackBar2
        Me.BarEditItem1.Id = 0
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'BarEditItem4
        '
        Me.BarEditItem4.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.BarEditItem4.Caption = "BarEditItem4"
        Me.BarEditItem4.Edit = Me.RepositoryItemTrackBar1
        Me.BarEditItem4.Id = 4
        Me.BarEditItem4.Name = "BarEditItem4"
        '
        'RepositoryItemTrackBar1
        '
        Me.RepositoryItemTrackBar1.LabelAppearance.Options.UseTextOptions = True
        Me.RepositoryItemTrackBar1.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemTrackBar1.Name = "RepositoryItemTrackBar1"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 8
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Id = 12
        Me.BarButtonItem1.ImageOptions.ImageIndex = 1
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Id = 13
        Me.BarButtonItem2.ImageOptions.ImageIndex = 2
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Id = 14
        Me.BarButtonItem3.ImageOptions.ImageIndex = 3
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "Power"
        Me.BarButtonItem4.Id = 15
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarSubItem5
        '
        Me.BarSubItem5.Caption = "Power:"
        Me.BarSubItem5.Id = 16
        Me.BarSubItem5.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem6), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem7)})
        Me.BarSubItem5.Name = "BarSubItem5"
        '
        'BarButtonItem5
        '
        Me.BarButtonItem5.Caption = "Shutdown"
        Me.BarButtonItem5.Id = 17
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        Me.BarButtonItem6.Caption = "Restart"
        Me.BarButtonItem6.Id = 18
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'BarButtonItem7
        '
        Me.BarButtonItem7.Caption = "Log Off"
        Me.BarButtonItem7.Id = 19
        Me.BarButtonItem7.Name = "BarButtonItem7"
        '
        'SkinBarSubItem1
        '
        Me.SkinBarSubItem1.Caption = "SkinBarSubItem1"
        Me.SkinBarSubItem1.Id = 33
        Me.SkinBarSubItem1.Name = "SkinBarSubItem1"
        '
        'BarSubItem8
        '
        Me.BarSubItem8.Caption = "Power:"
        Me.BarSubItem8.Id = 37
        Me.BarSubItem8.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem21), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem20), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem19)})
        Me.BarSubItem8.Name = "BarSubItem8"
        '
        'BarButtonItem21
        '
        Me.BarButtonItem21.Caption = "Log Off"
        Me.BarButtonItem21.Id = 40
        Me.BarButtonItem21.Name = "BarButtonItem21"
        '
        'BarButtonItem20
        '
        Me.BarButtonItem20.Caption = "Restart"
        Me.BarButtonItem20.Id = 39
        Me.BarButtonItem20.Name = "BarButtonItem20"
        '
        'BarButtonItem19
        '
        Me.BarButtonItem19.Caption = "Shutdown"
        Me.BarButtonItem19.Id = 38
        Me.BarButtonItem19.Name = "BarButtonItem19"
        '
        'BarButtonItem22
        '
        Me.BarButtonItem22.Caption = "Administration:"
        Me.BarButtonItem22.Id = 41
        Me.BarButtonItem22.Name = "BarButtonItem22"
        '
        'z
        '
        Me.z.Caption = "SkinBarSubItem2"
        Me.z.Id = 43
        Me.z.Name = "z"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'tmrHide
        '
        Me.tmrHide.Interval = 2000
        '
        'frmTaskBar
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(735, 30)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.LookAndFeel.SkinName = "DevExpress Dark Style"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmTaskBar"
        Me.Text = "frmTaskBar"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        CType(Me.RepositoryItemTrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmallImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents bm As DevExpress.XtraBars.BarManager
    Friend WithEvents MainBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem9 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarCheckItem1 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarSubItem5 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SmallImages As DevExpress.Utils.ImageCollection
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTrackBar2 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiWifi As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiUnlock As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiBattery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiPower As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem16 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem17 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem18 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SkinBarSubItem1 As DevExpress.XtraBars.SkinBarSubItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem9 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem7 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem8 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem20 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem19 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem22 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents z As DevExpress.XtraBars.SkinBarSubItem
    Friend WithEvents beiVolume As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTrackBar3 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents tmrHide As Timer
End Class
