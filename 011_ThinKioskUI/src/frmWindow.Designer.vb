Imports DevExpress
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Partial Class frmWindow
    Inherits Ribbon.RibbonForm

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWindow))
        Me.ribbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BackstageViewControl1 = New DevExpress.XtraBars.Ribbon.BackstageViewControl()
        Me.BackstageViewClientControl1 = New DevExpress.XtraBars.Ribbon.BackstageViewClientControl()
        Me.BackstageViewTabItem1 = New DevExpress.XtraBars.Ribbon.BackstageViewTabItem()
        Me.ribbonImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.rgbiSkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.bbiKeyboard = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiMouse = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiDisplay = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiShutdown = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRestart = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLogoff = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPrinters = New DevExpress.XtraBars.BarButtonItem()
        Me.beiVolume = New DevExpress.XtraBars.BarEditItem()
        Me.repoTrackBarVolumeRibbon = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.bsiTime = New DevExpress.XtraBars.BarStaticItem()
        Me.bbiBattery = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiBrowserTab = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAppTab = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCMD = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWindowsExplorer = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiinetcpl = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiDebug = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRestartThinKiosk = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExit = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRDP = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiTaskMgr = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiUnlock = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiScreenShot = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiViewProfile = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiViewMachineLog = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiLang = New DevExpress.XtraBars.BarSubItem()
        Me.bbiLangEn = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLangDutch = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLangFrench = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLangDe = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLangIt = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLangEs = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiDateTime = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAppsrib = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiCustomClient = New DevExpress.XtraBars.BarSubItem()
        Me.bbiBrowserrib = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWifi = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiProfileEditor = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiTouchKeyboard = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiwifistatus = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSound = New DevExpress.XtraBars.BarButtonItem()
        Me.BBIExportLogs = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiCustomAdmin = New DevExpress.XtraBars.BarSubItem()
        Me.bbiDisableAutologon = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiConnection = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiMuteVolume = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLock = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiStatusSound = New DevExpress.XtraBars.BarSubItem()
        Me.bbiAudioDeviceStatus = New DevExpress.XtraBars.BarEditItem()
        Me.repoComboAudioDevice = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bbiStatusSound = New DevExpress.XtraBars.BarEditItem()
        Me.repoTrackBarVolumeStatus = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.bbiBluetooth = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiStatusDateTime = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWebsite = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiCustomWebsite = New DevExpress.XtraBars.BarSubItem()
        Me.bsiCustomWebsiteAdmin = New DevExpress.XtraBars.BarSubItem()
        Me.bbiAudioDeviceSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.beiAudioDevice = New DevExpress.XtraBars.BarEditItem()
        Me.ribbonImageCollectionLarge = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonMiniToolbar1 = New DevExpress.XtraBars.Ribbon.RibbonMiniToolbar(Me.components)
        Me.homeRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rpgTabs = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgFavourites = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgaccessibility = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.frpgPreferences = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgVolume = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgPower = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgAdvanced = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpAdmin = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rsb = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.tcMain = New DevExpress.XtraTab.XtraTabControl()
        Me.tpBrowser = New DevExpress.XtraTab.XtraTabPage()
        Me.webBrowserControl = New ThinKiosk.Web.Controls.WebLayout()
        Me.tpApps = New DevExpress.XtraTab.XtraTabPage()
        Me.quickFindControl = New ThinKiosk.Common.QuickFind.QuickFindControl()
        Me.tilecApps = New DevExpress.XtraEditors.TileControl()
        Me.tgResources = New DevExpress.XtraEditors.TileGroup()
        Me.tgRemoteApps = New DevExpress.XtraEditors.TileGroup()
        Me.tgApps = New DevExpress.XtraEditors.TileGroup()
        Me.tgWebsite = New DevExpress.XtraEditors.TileGroup()
        Me.icIcons = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarManagerReceiverToolbar = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarTSConnector = New DevExpress.XtraBars.Bar()
        Me.BSISFUsername = New DevExpress.XtraBars.BarStaticItem()
        Me.bbiReceiverLogin = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiReceiverRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiChgPwd = New DevExpress.XtraBars.BarButtonItem()
        Me.bbireceiverlogoff = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSubscribe = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiUnsubscribe = New DevExpress.XtraBars.BarButtonItem()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.bbireceiverLogon = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemMarqueeProgressBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemMarqueeProgressBar()
        Me.RepositoryItemTrackBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.icTiles = New DevExpress.Utils.ImageCollection(Me.components)
        Me.skinsRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.TileItem4 = New DevExpress.XtraEditors.TileItem()
        Me.tmrTicker = New System.Windows.Forms.Timer(Me.components)
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.tmrWifi = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLogoff = New System.Windows.Forms.Timer(Me.components)
        Me.bwpipecomms = New System.ComponentModel.BackgroundWorker()
        Me.sfdLogs = New System.Windows.Forms.SaveFileDialog()
        Me.tmrConnectorLogoff = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSendToBack = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCheck = New System.Windows.Forms.Timer(Me.components)
        Me.BarManagerContextMenu = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.menuTileRestartVDI = New DevExpress.XtraBars.BarButtonItem()
        Me.menuVolumeSetSystemDefault = New DevExpress.XtraBars.BarButtonItem()
        Me.menuVolumeSetCommDefault = New DevExpress.XtraBars.BarButtonItem()
        Me.menuContextTile = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.menuContextVolume = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackstageViewControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackstageViewControl1.SuspendLayout()
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoTrackBarVolumeRibbon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoComboAudioDevice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoTrackBarVolumeStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.tpBrowser.SuspendLayout()
        Me.tpApps.SuspendLayout()
        CType(Me.icIcons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManagerReceiverToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMarqueeProgressBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icTiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManagerContextMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuContextTile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuContextVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ribbonControl
        '
        Me.ribbonControl.ApplicationButtonDropDownControl = Me.BackstageViewControl1
        resources.ApplyResources(Me.ribbonControl, "ribbonControl")
        Me.ribbonControl.ExpandCollapseItem.Id = 0
        Me.ribbonControl.Images = Me.ribbonImageCollection
        Me.ribbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.ribbonControl.ExpandCollapseItem, Me.ribbonControl.SearchEditItem, Me.rgbiSkins, Me.bbiKeyboard, Me.bbiMouse, Me.bbiDisplay, Me.bbiShutdown, Me.bbiRestart, Me.bbiLogoff, Me.bbiPrinters, Me.beiVolume, Me.bsiTime, Me.bbiBattery, Me.bbiBrowserTab, Me.bbiAppTab, Me.bbiCMD, Me.bbiWindowsExplorer, Me.bbiinetcpl, Me.bbiDebug, Me.bbiRestartThinKiosk, Me.bbiExit, Me.bbiRDP, Me.bbiTaskMgr, Me.bbiUnlock, Me.bbiScreenShot, Me.bbiViewProfile, Me.bbiViewMachineLog, Me.BarButtonItem3, Me.bbiAbout, Me.bsiLang, Me.bbiLangEn, Me.bbiLangDutch, Me.bbiDateTime, Me.bbiAppsrib, Me.bsiCustomClient, Me.bbiBrowserrib, Me.bbiLangFrench, Me.bbiWifi, Me.bbiProfileEditor, Me.bbiTouchKeyboard, Me.bbiwifistatus, Me.bbiSound, Me.bbiLangEs, Me.bbiLangDe, Me.bbiLangIt, Me.BBIExportLogs, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarButtonItem6, Me.bsiCustomAdmin, Me.bbiDisableAutologon, Me.bbiConnection, Me.bbiMuteVolume, Me.bbiLock, Me.bsiStatusSound, Me.bbiStatusSound, Me.bbiStatusDateTime, Me.bbiBluetooth, Me.bbiWebsite, Me.bsiCustomWebsite, Me.bsiCustomWebsiteAdmin, Me.bbiAudioDeviceSettings, Me.beiAudioDevice, Me.bbiAudioDeviceStatus})
        Me.ribbonControl.LargeImages = Me.ribbonImageCollectionLarge
        Me.ribbonControl.MaxItemId = 9
        Me.ribbonControl.MiniToolbars.Add(Me.RibbonMiniToolbar1)
        Me.ribbonControl.Name = "ribbonControl"
        Me.ribbonControl.PageHeaderItemLinks.Add(Me.bbiAbout)
        Me.ribbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.homeRibbonPage, Me.rpAdmin})
        Me.ribbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repoTrackBarVolumeRibbon, Me.repoTrackBarVolumeStatus, Me.repoComboAudioDevice})
        Me.ribbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.MacOffice
        Me.ribbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowDisplayOptionsMenuButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.ribbonControl.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.ribbonControl.ShowPageHeadersInFormCaption = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Hide
        Me.ribbonControl.ShowToolbarCustomizeItem = False
        Me.ribbonControl.StatusBar = Me.rsb
        Me.ribbonControl.Toolbar.ShowCustomizeItem = False
        Me.ribbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'BackstageViewControl1
        '
        Me.BackstageViewControl1.Controls.Add(Me.BackstageViewClientControl1)
        Me.BackstageViewControl1.Items.Add(Me.BackstageViewTabItem1)
        resources.ApplyResources(Me.BackstageViewControl1, "BackstageViewControl1")
        Me.BackstageViewControl1.Name = "BackstageViewControl1"
        Me.BackstageViewControl1.OwnerControl = Me.ribbonControl
        Me.BackstageViewControl1.VisibleInDesignTime = True
        '
        'BackstageViewClientControl1
        '
        resources.ApplyResources(Me.BackstageViewClientControl1, "BackstageViewClientControl1")
        Me.BackstageViewClientControl1.Name = "BackstageViewClientControl1"
        '
        'BackstageViewTabItem1
        '
        resources.ApplyResources(Me.BackstageViewTabItem1, "BackstageViewTabItem1")
        Me.BackstageViewTabItem1.ContentControl = Me.BackstageViewClientControl1
        Me.BackstageViewTabItem1.Name = "BackstageViewTabItem1"
        '
        'ribbonImageCollection
        '
        Me.ribbonImageCollection.ImageStream = CType(resources.GetObject("ribbonImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollection.Images.SetKeyName(0, "back.png")
        Me.ribbonImageCollection.Images.SetKeyName(1, "Apps-Folder-Bookmarks-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(2, "forward.png")
        Me.ribbonImageCollection.Images.SetKeyName(3, "go16.png")
        Me.ribbonImageCollection.Images.SetKeyName(4, "home16.png")
        Me.ribbonImageCollection.Images.SetKeyName(5, "refresh16.png")
        Me.ribbonImageCollection.Images.SetKeyName(6, "connect16.png")
        Me.ribbonImageCollection.Images.SetKeyName(7, "disconnect16.png")
        Me.ribbonImageCollection.Images.SetKeyName(8, "battery0.png")
        Me.ribbonImageCollection.Images.SetKeyName(9, "battery20.png")
        Me.ribbonImageCollection.Images.SetKeyName(10, "battery40.png")
        Me.ribbonImageCollection.Images.SetKeyName(11, "battery60.png")
        Me.ribbonImageCollection.Images.SetKeyName(12, "battery80.png")
        Me.ribbonImageCollection.Images.SetKeyName(13, "battery100.png")
        Me.ribbonImageCollection.Images.SetKeyName(14, "batterycharging.png")
        Me.ribbonImageCollection.Images.SetKeyName(15, "Unlock16.png")
        Me.ribbonImageCollection.Images.SetKeyName(16, "Clock16.png")
        Me.ribbonImageCollection.Images.SetKeyName(17, "Browser-16x.png")
        Me.ribbonImageCollection.Images.SetKeyName(18, "Systems Profile 16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(19, "Apps-16x.png")
        Me.ribbonImageCollection.Images.SetKeyName(20, "Ribbon_Info_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(21, "FranceFlag.png")
        Me.ribbonImageCollection.Images.SetKeyName(22, "green-printer16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(23, "0-Bars-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(24, "1-Bar-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(25, "2-Bars-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(26, "3-Bars-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(27, "4-Bars-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(28, "5-Bars-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(29, "No Signal-RedX-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(30, "testwifi-2-16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(31, "icon.png")
        Me.ribbonImageCollection.Images.SetKeyName(32, "logo50.png")
        Me.ribbonImageCollection.Images.SetKeyName(33, "thinkiosk green icon 16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(34, "receiver167.png")
        Me.ribbonImageCollection.Images.SetKeyName(35, "greensf16.png")
        Me.ribbonImageCollection.Images.SetKeyName(36, "greysf16.png")
        Me.ribbonImageCollection.Images.SetKeyName(37, "About 16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(38, "speaker-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(39, "Time-Date-icon 16x.png")
        Me.ribbonImageCollection.Images.SetKeyName(40, "Display-Front-icon_16.png")
        Me.ribbonImageCollection.Images.SetKeyName(41, "Keyboard-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(42, "Mouse_icon_16x.png")
        Me.ribbonImageCollection.Images.SetKeyName(43, "Printer-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(44, "Restart-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(45, "Apps-Dialog-Logout-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(46, "Apps-Dialog-Shutdown-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(47, "Apps-Dialog-Close-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(48, "photo-16.png")
        Me.ribbonImageCollection.Images.SetKeyName(49, "options.png")
        Me.ribbonImageCollection.Images.SetKeyName(50, "keyboard128.png")
        Me.ribbonImageCollection.Images.SetKeyName(51, "Volume16n.png")
        Me.ribbonImageCollection.Images.SetKeyName(52, "674024-signout_logout_leave_off_outside_escape_sign_log_out-16.png")
        Me.ribbonImageCollection.Images.SetKeyName(53, "1422429148_Personal.png")
        Me.ribbonImageCollection.Images.SetKeyName(54, "1422429181_Administrative_Tools.png")
        Me.ribbonImageCollection.Images.SetKeyName(55, "1422429325_Power_-_Logoff.png")
        Me.ribbonImageCollection.Images.SetKeyName(56, "Power_-_Restart.png")
        Me.ribbonImageCollection.Images.SetKeyName(57, "Login32x32.png")
        Me.ribbonImageCollection.Images.SetKeyName(58, "New Profile 32x32.png")
        Me.ribbonImageCollection.Images.SetKeyName(59, "Mute16.png")
        Me.ribbonImageCollection.Images.SetKeyName(60, "Screenshot16.png")
        Me.ribbonImageCollection.Images.SetKeyName(61, "Apps-Unlock-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(62, "aeroplane2.png")
        Me.ribbonImageCollection.Images.SetKeyName(63, "lan2.png")
        Me.ribbonImageCollection.Images.SetKeyName(64, "lanongateway2.png")
        Me.ribbonImageCollection.Images.SetKeyName(65, "Apps-Preferences-Desktop-C-icon16.png")
        Me.ribbonImageCollection.Images.SetKeyName(66, "Favourite-icon-16x.png")
        Me.ribbonImageCollection.Images.SetKeyName(67, "ButtonAudioSet.png")
        Me.ribbonImageCollection.Images.SetKeyName(68, "TK_ProfileEditor_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(69, "SRW_ProfileEditor_16x16.png")
        '
        'rgbiSkins
        '
        resources.ApplyResources(Me.rgbiSkins, "rgbiSkins")
        Me.rgbiSkins.Gallery.AllowHoverImages = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseFont = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseTextOptions = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.rgbiSkins.Gallery.ColumnCount = 4
        Me.rgbiSkins.Gallery.FixedHoverImageSize = False
        Me.rgbiSkins.Gallery.ImageSize = New System.Drawing.Size(32, 17)
        Me.rgbiSkins.Gallery.ItemImageLocation = DevExpress.Utils.Locations.Top
        Me.rgbiSkins.Gallery.RowCount = 4
        Me.rgbiSkins.Id = 60
        Me.rgbiSkins.Name = "rgbiSkins"
        '
        'bbiKeyboard
        '
        resources.ApplyResources(Me.bbiKeyboard, "bbiKeyboard")
        Me.bbiKeyboard.Id = 62
        Me.bbiKeyboard.ImageOptions.Image = My.Resources.Resources.Keyboard_icon16
        Me.bbiKeyboard.ImageOptions.ImageIndex = CType(resources.GetObject("bbiKeyboard.ImageOptions.ImageIndex"), Integer)
        Me.bbiKeyboard.ImageOptions.LargeImage = My.Resources.Resources.Keyboard_icon32
        Me.bbiKeyboard.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiKeyboard.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiKeyboard.Name = "bbiKeyboard"
        '
        'bbiMouse
        '
        resources.ApplyResources(Me.bbiMouse, "bbiMouse")
        Me.bbiMouse.Id = 63
        Me.bbiMouse.ImageOptions.Image = My.Resources.Resources.Mouse_icon_16x
        Me.bbiMouse.ImageOptions.ImageIndex = CType(resources.GetObject("bbiMouse.ImageOptions.ImageIndex"), Integer)
        Me.bbiMouse.ImageOptions.LargeImage = My.Resources.Resources.Mouse_icon_32x
        Me.bbiMouse.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiMouse.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiMouse.Name = "bbiMouse"
        '
        'bbiDisplay
        '
        resources.ApplyResources(Me.bbiDisplay, "bbiDisplay")
        Me.bbiDisplay.Id = 64
        Me.bbiDisplay.ImageOptions.Image = My.Resources.Resources.Display_Front_icon_16
        Me.bbiDisplay.ImageOptions.ImageIndex = CType(resources.GetObject("bbiDisplay.ImageOptions.ImageIndex"), Integer)
        Me.bbiDisplay.ImageOptions.LargeImage = My.Resources.Resources.Display_Front_icon_32
        Me.bbiDisplay.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiDisplay.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiDisplay.Name = "bbiDisplay"
        '
        'bbiShutdown
        '
        resources.ApplyResources(Me.bbiShutdown, "bbiShutdown")
        Me.bbiShutdown.Id = 65
        Me.bbiShutdown.ImageOptions.Image = My.Resources.Resources.Apps_Dialog_Shutdown_icon16
        Me.bbiShutdown.ImageOptions.ImageIndex = CType(resources.GetObject("bbiShutdown.ImageOptions.ImageIndex"), Integer)
        Me.bbiShutdown.ImageOptions.LargeImage = My.Resources.Resources.Apps_Dialog_Shutdown_icon32
        Me.bbiShutdown.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiShutdown.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiShutdown.Name = "bbiShutdown"
        '
        'bbiRestart
        '
        resources.ApplyResources(Me.bbiRestart, "bbiRestart")
        Me.bbiRestart.Id = 66
        Me.bbiRestart.ImageOptions.Image = My.Resources.Resources.Restart_icon16
        Me.bbiRestart.ImageOptions.ImageIndex = CType(resources.GetObject("bbiRestart.ImageOptions.ImageIndex"), Integer)
        Me.bbiRestart.ImageOptions.LargeImage = My.Resources.Resources.Restart_icon32
        Me.bbiRestart.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiRestart.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiRestart.Name = "bbiRestart"
        '
        'bbiLogoff
        '
        resources.ApplyResources(Me.bbiLogoff, "bbiLogoff")
        Me.bbiLogoff.CausesValidation = True
        Me.bbiLogoff.Id = 67
        Me.bbiLogoff.ImageOptions.Image = My.Resources.Resources.Apps_Dialog_Logout_icon16
        Me.bbiLogoff.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLogoff.ImageOptions.ImageIndex"), Integer)
        Me.bbiLogoff.ImageOptions.LargeImage = My.Resources.Resources.Apps_Dialog_Logout_icon32
        Me.bbiLogoff.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiLogoff.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiLogoff.Name = "bbiLogoff"
        '
        'bbiPrinters
        '
        resources.ApplyResources(Me.bbiPrinters, "bbiPrinters")
        Me.bbiPrinters.Id = 68
        Me.bbiPrinters.ImageOptions.Image = My.Resources.Resources.Printer_icon16
        Me.bbiPrinters.ImageOptions.ImageIndex = CType(resources.GetObject("bbiPrinters.ImageOptions.ImageIndex"), Integer)
        Me.bbiPrinters.ImageOptions.LargeImage = My.Resources.Resources.Printer_icon32
        Me.bbiPrinters.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiPrinters.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiPrinters.Name = "bbiPrinters"
        '
        'beiVolume
        '
        Me.beiVolume.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.beiVolume, "beiVolume")
        Me.beiVolume.CaptionAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.beiVolume.Edit = Me.repoTrackBarVolumeRibbon
        Me.beiVolume.EditValue = "0"
        Me.beiVolume.Id = 70
        Me.beiVolume.Name = "beiVolume"
        '
        'repoTrackBarVolumeRibbon
        '
        Me.repoTrackBarVolumeRibbon.LabelAppearance.Options.UseTextOptions = True
        Me.repoTrackBarVolumeRibbon.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.repoTrackBarVolumeRibbon.LookAndFeel.SkinName = "Seven Classic"
        Me.repoTrackBarVolumeRibbon.LookAndFeel.UseDefaultLookAndFeel = False
        Me.repoTrackBarVolumeRibbon.Maximum = 100
        Me.repoTrackBarVolumeRibbon.Name = "repoTrackBarVolumeRibbon"
        Me.repoTrackBarVolumeRibbon.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'bsiTime
        '
        Me.bsiTime.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bsiTime.Id = 71
        Me.bsiTime.ImageOptions.ImageIndex = CType(resources.GetObject("bsiTime.ImageOptions.ImageIndex"), Integer)
        Me.bsiTime.Name = "bsiTime"
        Me.bsiTime.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiBattery
        '
        Me.bbiBattery.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiBattery, "bbiBattery")
        Me.bbiBattery.Id = 73
        Me.bbiBattery.ImageOptions.ImageIndex = CType(resources.GetObject("bbiBattery.ImageOptions.ImageIndex"), Integer)
        Me.bbiBattery.Name = "bbiBattery"
        Me.bbiBattery.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiBrowserTab
        '
        resources.ApplyResources(Me.bbiBrowserTab, "bbiBrowserTab")
        Me.bbiBrowserTab.Id = 76
        Me.bbiBrowserTab.ImageOptions.Image = CType(resources.GetObject("bbiBrowserTab.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiBrowserTab.ImageOptions.ImageIndex = CType(resources.GetObject("bbiBrowserTab.ImageOptions.ImageIndex"), Integer)
        Me.bbiBrowserTab.ImageOptions.LargeImage = My.Resources.Resources.Browser_32x
        Me.bbiBrowserTab.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiBrowserTab.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiBrowserTab.Name = "bbiBrowserTab"
        '
        'bbiAppTab
        '
        resources.ApplyResources(Me.bbiAppTab, "bbiAppTab")
        Me.bbiAppTab.Id = 77
        Me.bbiAppTab.ImageOptions.ImageIndex = CType(resources.GetObject("bbiAppTab.ImageOptions.ImageIndex"), Integer)
        Me.bbiAppTab.ImageOptions.LargeImage = My.Resources.Resources.Apps_32x
        Me.bbiAppTab.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiAppTab.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiAppTab.Name = "bbiAppTab"
        '
        'bbiCMD
        '
        resources.ApplyResources(Me.bbiCMD, "bbiCMD")
        Me.bbiCMD.Id = 83
        Me.bbiCMD.ItemAppearance.Normal.Options.UseTextOptions = True
        Me.bbiCMD.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.bbiCMD.ItemInMenuAppearance.Normal.Options.UseTextOptions = True
        Me.bbiCMD.ItemInMenuAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.bbiCMD.Name = "bbiCMD"
        Me.bbiCMD.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bbiWindowsExplorer
        '
        resources.ApplyResources(Me.bbiWindowsExplorer, "bbiWindowsExplorer")
        Me.bbiWindowsExplorer.Id = 84
        Me.bbiWindowsExplorer.Name = "bbiWindowsExplorer"
        Me.bbiWindowsExplorer.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bbiinetcpl
        '
        resources.ApplyResources(Me.bbiinetcpl, "bbiinetcpl")
        Me.bbiinetcpl.Id = 85
        Me.bbiinetcpl.Name = "bbiinetcpl"
        Me.bbiinetcpl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bbiDebug
        '
        resources.ApplyResources(Me.bbiDebug, "bbiDebug")
        Me.bbiDebug.Id = 86
        Me.bbiDebug.ImageOptions.ImageIndex = CType(resources.GetObject("bbiDebug.ImageOptions.ImageIndex"), Integer)
        Me.bbiDebug.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiDebug.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiDebug.Name = "bbiDebug"
        Me.bbiDebug.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bbiRestartThinKiosk
        '
        resources.ApplyResources(Me.bbiRestartThinKiosk, "bbiRestartThinKiosk")
        Me.bbiRestartThinKiosk.Id = 87
        Me.bbiRestartThinKiosk.ImageOptions.Image = My.Resources.Resources.Restart_icon16
        Me.bbiRestartThinKiosk.ImageOptions.ImageIndex = CType(resources.GetObject("bbiRestartThinKiosk.ImageOptions.ImageIndex"), Integer)
        Me.bbiRestartThinKiosk.ImageOptions.LargeImage = My.Resources.Resources.Restart_icon32
        Me.bbiRestartThinKiosk.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiRestartThinKiosk.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiRestartThinKiosk.Name = "bbiRestartThinKiosk"
        '
        'bbiExit
        '
        resources.ApplyResources(Me.bbiExit, "bbiExit")
        Me.bbiExit.Id = 88
        Me.bbiExit.ImageOptions.Image = My.Resources.Resources.Apps_Dialog_Close_icon16
        Me.bbiExit.ImageOptions.ImageIndex = CType(resources.GetObject("bbiExit.ImageOptions.ImageIndex"), Integer)
        Me.bbiExit.ImageOptions.LargeImage = My.Resources.Resources.Apps_Dialog_Close_icon32
        Me.bbiExit.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiExit.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiExit.Name = "bbiExit"
        '
        'bbiRDP
        '
        resources.ApplyResources(Me.bbiRDP, "bbiRDP")
        Me.bbiRDP.Id = 89
        Me.bbiRDP.ItemAppearance.Normal.Options.UseTextOptions = True
        Me.bbiRDP.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.bbiRDP.Name = "bbiRDP"
        '
        'bbiTaskMgr
        '
        resources.ApplyResources(Me.bbiTaskMgr, "bbiTaskMgr")
        Me.bbiTaskMgr.Id = 90
        Me.bbiTaskMgr.ItemAppearance.Normal.Options.UseTextOptions = True
        Me.bbiTaskMgr.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.bbiTaskMgr.Name = "bbiTaskMgr"
        Me.bbiTaskMgr.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bbiUnlock
        '
        resources.ApplyResources(Me.bbiUnlock, "bbiUnlock")
        Me.bbiUnlock.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiUnlock.Id = 95
        Me.bbiUnlock.ImageOptions.ImageIndex = CType(resources.GetObject("bbiUnlock.ImageOptions.ImageIndex"), Integer)
        Me.bbiUnlock.Name = "bbiUnlock"
        '
        'bbiScreenShot
        '
        resources.ApplyResources(Me.bbiScreenShot, "bbiScreenShot")
        Me.bbiScreenShot.Id = 97
        Me.bbiScreenShot.ImageOptions.ImageIndex = CType(resources.GetObject("bbiScreenShot.ImageOptions.ImageIndex"), Integer)
        Me.bbiScreenShot.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiScreenShot.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiScreenShot.Name = "bbiScreenShot"
        '
        'bbiViewProfile
        '
        resources.ApplyResources(Me.bbiViewProfile, "bbiViewProfile")
        Me.bbiViewProfile.Id = 98
        Me.bbiViewProfile.ImageOptions.ImageIndex = CType(resources.GetObject("bbiViewProfile.ImageOptions.ImageIndex"), Integer)
        Me.bbiViewProfile.Name = "bbiViewProfile"
        '
        'bbiViewMachineLog
        '
        resources.ApplyResources(Me.bbiViewMachineLog, "bbiViewMachineLog")
        Me.bbiViewMachineLog.Id = 99
        Me.bbiViewMachineLog.Name = "bbiViewMachineLog"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 100
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'bbiAbout
        '
        resources.ApplyResources(Me.bbiAbout, "bbiAbout")
        Me.bbiAbout.Id = 101
        Me.bbiAbout.ImageOptions.ImageIndex = CType(resources.GetObject("bbiAbout.ImageOptions.ImageIndex"), Integer)
        Me.bbiAbout.Name = "bbiAbout"
        '
        'bsiLang
        '
        resources.ApplyResources(Me.bsiLang, "bsiLang")
        Me.bsiLang.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bsiLang.Id = 102
        Me.bsiLang.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangEn), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangDutch), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangFrench), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangDe), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangIt), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLangEs)})
        Me.bsiLang.Name = "bsiLang"
        Me.bsiLang.Tag = ""
        '
        'bbiLangEn
        '
        resources.ApplyResources(Me.bbiLangEn, "bbiLangEn")
        Me.bbiLangEn.Id = 103
        Me.bbiLangEn.ImageOptions.Image = My.Resources.Resources.ENF
        Me.bbiLangEn.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLangEn.ImageOptions.ImageIndex"), Integer)
        Me.bbiLangEn.Name = "bbiLangEn"
        Me.bbiLangEn.Tag = "en"
        '
        'bbiLangDutch
        '
        resources.ApplyResources(Me.bbiLangDutch, "bbiLangDutch")
        Me.bbiLangDutch.Id = 104
        Me.bbiLangDutch.ImageOptions.Image = My.Resources.Resources.NLf
        Me.bbiLangDutch.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLangDutch.ImageOptions.ImageIndex"), Integer)
        Me.bbiLangDutch.Name = "bbiLangDutch"
        Me.bbiLangDutch.Tag = "nl"
        '
        'bbiLangFrench
        '
        resources.ApplyResources(Me.bbiLangFrench, "bbiLangFrench")
        Me.bbiLangFrench.Id = 108
        Me.bbiLangFrench.ImageOptions.Image = My.Resources.Resources.FranceFlag
        Me.bbiLangFrench.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLangFrench.ImageOptions.ImageIndex"), Integer)
        Me.bbiLangFrench.Name = "bbiLangFrench"
        Me.bbiLangFrench.Tag = "fr"
        '
        'bbiLangDe
        '
        resources.ApplyResources(Me.bbiLangDe, "bbiLangDe")
        Me.bbiLangDe.Id = 120
        Me.bbiLangDe.ImageOptions.Image = My.Resources.Resources.deF
        Me.bbiLangDe.Name = "bbiLangDe"
        Me.bbiLangDe.Tag = "de"
        '
        'bbiLangIt
        '
        resources.ApplyResources(Me.bbiLangIt, "bbiLangIt")
        Me.bbiLangIt.Id = 121
        Me.bbiLangIt.ImageOptions.Image = My.Resources.Resources.itF
        Me.bbiLangIt.Name = "bbiLangIt"
        Me.bbiLangIt.Tag = "it"
        '
        'bbiLangEs
        '
        resources.ApplyResources(Me.bbiLangEs, "bbiLangEs")
        Me.bbiLangEs.Id = 119
        Me.bbiLangEs.ImageOptions.Image = My.Resources.Resources.esF
        Me.bbiLangEs.Name = "bbiLangEs"
        Me.bbiLangEs.Tag = "es"
        '
        'bbiDateTime
        '
        resources.ApplyResources(Me.bbiDateTime, "bbiDateTime")
        Me.bbiDateTime.Id = 105
        Me.bbiDateTime.ImageOptions.Image = My.Resources.Resources.Time_Date_icon_16x
        Me.bbiDateTime.ImageOptions.ImageIndex = CType(resources.GetObject("bbiDateTime.ImageOptions.ImageIndex"), Integer)
        Me.bbiDateTime.ImageOptions.LargeImage = My.Resources.Resources.Time_Date_icon_32x
        Me.bbiDateTime.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiDateTime.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiDateTime.Name = "bbiDateTime"
        '
        'bbiAppsrib
        '
        resources.ApplyResources(Me.bbiAppsrib, "bbiAppsrib")
        Me.bbiAppsrib.Id = 106
        Me.bbiAppsrib.ImageOptions.ImageIndex = CType(resources.GetObject("bbiAppsrib.ImageOptions.ImageIndex"), Integer)
        Me.bbiAppsrib.ImageOptions.LargeImage = My.Resources.Resources.Apps_32x
        Me.bbiAppsrib.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiAppsrib.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiAppsrib.Name = "bbiAppsrib"
        '
        'bsiCustomClient
        '
        resources.ApplyResources(Me.bsiCustomClient, "bsiCustomClient")
        Me.bsiCustomClient.Id = 133
        Me.bsiCustomClient.ImageOptions.Image = My.Resources.Resources.Favourite_icon_16x
        Me.bsiCustomClient.ImageOptions.ImageIndex = CType(resources.GetObject("bsiCustomClient.ImageOptions.ImageIndex"), Integer)
        Me.bsiCustomClient.ImageOptions.LargeImage = My.Resources.Resources.Favourite_icon_32x
        Me.bsiCustomClient.ImageOptions.LargeImageIndex = CType(resources.GetObject("bsiCustomClient.ImageOptions.LargeImageIndex"), Integer)
        Me.bsiCustomClient.Name = "bsiCustomClient"
        Me.bsiCustomClient.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiBrowserrib
        '
        resources.ApplyResources(Me.bbiBrowserrib, "bbiBrowserrib")
        Me.bbiBrowserrib.Id = 107
        Me.bbiBrowserrib.ImageOptions.ImageIndex = CType(resources.GetObject("bbiBrowserrib.ImageOptions.ImageIndex"), Integer)
        Me.bbiBrowserrib.ImageOptions.LargeImage = CType(resources.GetObject("bbiBrowserrib.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiBrowserrib.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiBrowserrib.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiBrowserrib.Name = "bbiBrowserrib"
        '
        'bbiWifi
        '
        resources.ApplyResources(Me.bbiWifi, "bbiWifi")
        Me.bbiWifi.Id = 109
        Me.bbiWifi.ImageOptions.ImageIndex = CType(resources.GetObject("bbiWifi.ImageOptions.ImageIndex"), Integer)
        Me.bbiWifi.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiWifi.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiWifi.Name = "bbiWifi"
        Me.bbiWifi.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiProfileEditor
        '
        resources.ApplyResources(Me.bbiProfileEditor, "bbiProfileEditor")
        Me.bbiProfileEditor.Id = 110
        Me.bbiProfileEditor.ImageOptions.ImageIndex = CType(resources.GetObject("bbiProfileEditor.ImageOptions.ImageIndex"), Integer)
        Me.bbiProfileEditor.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiProfileEditor.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiProfileEditor.Name = "bbiProfileEditor"
        '
        'bbiTouchKeyboard
        '
        resources.ApplyResources(Me.bbiTouchKeyboard, "bbiTouchKeyboard")
        Me.bbiTouchKeyboard.Id = 114
        Me.bbiTouchKeyboard.ImageOptions.ImageIndex = CType(resources.GetObject("bbiTouchKeyboard.ImageOptions.ImageIndex"), Integer)
        Me.bbiTouchKeyboard.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiTouchKeyboard.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiTouchKeyboard.Name = "bbiTouchKeyboard"
        '
        'bbiwifistatus
        '
        resources.ApplyResources(Me.bbiwifistatus, "bbiwifistatus")
        Me.bbiwifistatus.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiwifistatus.Id = 115
        Me.bbiwifistatus.ImageOptions.ImageIndex = CType(resources.GetObject("bbiwifistatus.ImageOptions.ImageIndex"), Integer)
        Me.bbiwifistatus.Name = "bbiwifistatus"
        '
        'bbiSound
        '
        resources.ApplyResources(Me.bbiSound, "bbiSound")
        Me.bbiSound.Id = 118
        Me.bbiSound.ImageOptions.Image = My.Resources.Resources.speaker_icon16
        Me.bbiSound.ImageOptions.ImageIndex = CType(resources.GetObject("bbiSound.ImageOptions.ImageIndex"), Integer)
        Me.bbiSound.ImageOptions.LargeImage = My.Resources.Resources.speaker_icon32
        Me.bbiSound.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiSound.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiSound.Name = "bbiSound"
        '
        'BBIExportLogs
        '
        resources.ApplyResources(Me.BBIExportLogs, "BBIExportLogs")
        Me.BBIExportLogs.Id = 124
        Me.BBIExportLogs.ImageOptions.ImageIndex = CType(resources.GetObject("BBIExportLogs.ImageOptions.ImageIndex"), Integer)
        Me.BBIExportLogs.Name = "BBIExportLogs"
        '
        'BarButtonItem4
        '
        resources.ApplyResources(Me.BarButtonItem4, "BarButtonItem4")
        Me.BarButtonItem4.Id = 127
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarButtonItem5
        '
        resources.ApplyResources(Me.BarButtonItem5, "BarButtonItem5")
        Me.BarButtonItem5.Id = 130
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        resources.ApplyResources(Me.BarButtonItem6, "BarButtonItem6")
        Me.BarButtonItem6.Id = 131
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'bsiCustomAdmin
        '
        resources.ApplyResources(Me.bsiCustomAdmin, "bsiCustomAdmin")
        Me.bsiCustomAdmin.Id = 132
        Me.bsiCustomAdmin.ImageOptions.Image = My.Resources.Resources.Apps_Preferences_Desktop_C_icon16
        Me.bsiCustomAdmin.ImageOptions.ImageIndex = CType(resources.GetObject("bsiCustomAdmin.ImageOptions.ImageIndex"), Integer)
        Me.bsiCustomAdmin.ImageOptions.LargeImage = My.Resources.Resources.Apps_Preferences_Desktop_C_icon32
        Me.bsiCustomAdmin.ImageOptions.LargeImageIndex = CType(resources.GetObject("bsiCustomAdmin.ImageOptions.LargeImageIndex"), Integer)
        Me.bsiCustomAdmin.Name = "bsiCustomAdmin"
        '
        'bbiDisableAutologon
        '
        resources.ApplyResources(Me.bbiDisableAutologon, "bbiDisableAutologon")
        Me.bbiDisableAutologon.Id = 1
        Me.bbiDisableAutologon.ImageOptions.ImageIndex = CType(resources.GetObject("bbiDisableAutologon.ImageOptions.ImageIndex"), Integer)
        Me.bbiDisableAutologon.Name = "bbiDisableAutologon"
        '
        'bbiConnection
        '
        resources.ApplyResources(Me.bbiConnection, "bbiConnection")
        Me.bbiConnection.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiConnection.Id = 2
        Me.bbiConnection.ImageOptions.ImageIndex = CType(resources.GetObject("bbiConnection.ImageOptions.ImageIndex"), Integer)
        Me.bbiConnection.Name = "bbiConnection"
        '
        'bbiMuteVolume
        '
        resources.ApplyResources(Me.bbiMuteVolume, "bbiMuteVolume")
        Me.bbiMuteVolume.Id = 7
        Me.bbiMuteVolume.ImageOptions.ImageIndex = CType(resources.GetObject("bbiMuteVolume.ImageOptions.ImageIndex"), Integer)
        Me.bbiMuteVolume.Name = "bbiMuteVolume"
        '
        'bbiLock
        '
        resources.ApplyResources(Me.bbiLock, "bbiLock")
        Me.bbiLock.Id = 8
        Me.bbiLock.ImageOptions.Image = My.Resources.Resources.Apps_Unlock_icon16
        Me.bbiLock.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLock.ImageOptions.ImageIndex"), Integer)
        Me.bbiLock.ImageOptions.LargeImage = My.Resources.Resources.Apps_Unlock_icon32
        Me.bbiLock.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiLock.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiLock.Name = "bbiLock"
        '
        'bsiStatusSound
        '
        Me.bsiStatusSound.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bsiStatusSound, "bsiStatusSound")
        Me.bsiStatusSound.Id = 107
        Me.bsiStatusSound.ImageOptions.Image = My.Resources.Resources.speaker_icon16
        Me.bsiStatusSound.ImageOptions.ImageIndex = CType(resources.GetObject("bsiStatusSound.ImageOptions.ImageIndex"), Integer)
        Me.bsiStatusSound.ImageOptions.LargeImage = My.Resources.Resources.speaker_icon32
        Me.bsiStatusSound.ImageOptions.LargeImageIndex = CType(resources.GetObject("bsiStatusSound.ImageOptions.LargeImageIndex"), Integer)
        Me.bsiStatusSound.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAudioDeviceStatus, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiStatusSound, "", False, False, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiBluetooth)})
        Me.bsiStatusSound.Name = "bsiStatusSound"
        Me.bsiStatusSound.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiAudioDeviceStatus
        '
        Me.bbiAudioDeviceStatus.Edit = Me.repoComboAudioDevice
        resources.ApplyResources(Me.bbiAudioDeviceStatus, "bbiAudioDeviceStatus")
        Me.bbiAudioDeviceStatus.Id = 8
        Me.bbiAudioDeviceStatus.ImageOptions.Image = My.Resources.Resources.Apps_Preferences_Desktop_C_icon32
        Me.bbiAudioDeviceStatus.Name = "bbiAudioDeviceStatus"
        '
        'repoComboAudioDevice
        '
        resources.ApplyResources(Me.repoComboAudioDevice, "repoComboAudioDevice")
        Me.repoComboAudioDevice.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("repoComboAudioDevice.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.repoComboAudioDevice.Name = "repoComboAudioDevice"
        Me.repoComboAudioDevice.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'bbiStatusSound
        '
        Me.bbiStatusSound.AllowRightClickInMenu = False
        Me.bbiStatusSound.Edit = Me.repoTrackBarVolumeStatus
        resources.ApplyResources(Me.bbiStatusSound, "bbiStatusSound")
        Me.bbiStatusSound.Id = 108
        Me.bbiStatusSound.ImageOptions.Image = My.Resources.Resources.speaker_icon32
        Me.bbiStatusSound.Name = "bbiStatusSound"
        '
        'repoTrackBarVolumeStatus
        '
        Me.repoTrackBarVolumeStatus.LabelAppearance.Options.UseTextOptions = True
        Me.repoTrackBarVolumeStatus.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.repoTrackBarVolumeStatus.Maximum = 100
        Me.repoTrackBarVolumeStatus.Name = "repoTrackBarVolumeStatus"
        Me.repoTrackBarVolumeStatus.TickFrequency = 10
        '
        'bbiBluetooth
        '
        Me.bbiBluetooth.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiBluetooth, "bbiBluetooth")
        Me.bbiBluetooth.Id = 1
        Me.bbiBluetooth.ImageOptions.Image = My.Resources.Resources.Bluetooth_icon16px
        Me.bbiBluetooth.Name = "bbiBluetooth"
        '
        'bbiStatusDateTime
        '
        Me.bbiStatusDateTime.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiStatusDateTime, "bbiStatusDateTime")
        Me.bbiStatusDateTime.Id = 109
        Me.bbiStatusDateTime.ImageOptions.Image = My.Resources.Resources.Time_Date_icon_16x
        Me.bbiStatusDateTime.ImageOptions.ImageIndex = CType(resources.GetObject("bbiStatusDateTime.ImageOptions.ImageIndex"), Integer)
        Me.bbiStatusDateTime.ImageOptions.LargeImage = My.Resources.Resources.Time_Date_icon_32x
        Me.bbiStatusDateTime.ImageOptions.LargeImageIndex = CType(resources.GetObject("bbiStatusDateTime.ImageOptions.LargeImageIndex"), Integer)
        Me.bbiStatusDateTime.Name = "bbiStatusDateTime"
        Me.bbiStatusDateTime.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiWebsite
        '
        resources.ApplyResources(Me.bbiWebsite, "bbiWebsite")
        Me.bbiWebsite.Id = 2
        Me.bbiWebsite.ImageOptions.Image = My.Resources.Resources.Browser_16x
        Me.bbiWebsite.ImageOptions.LargeImage = My.Resources.Resources.Browser_32x
        Me.bbiWebsite.Name = "bbiWebsite"
        '
        'bsiCustomWebsite
        '
        resources.ApplyResources(Me.bsiCustomWebsite, "bsiCustomWebsite")
        Me.bsiCustomWebsite.Id = 3
        Me.bsiCustomWebsite.ImageOptions.Image = My.Resources.Resources.Browser_16x
        Me.bsiCustomWebsite.ImageOptions.LargeImage = My.Resources.Resources.Browser_32x
        Me.bsiCustomWebsite.Name = "bsiCustomWebsite"
        Me.bsiCustomWebsite.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bsiCustomWebsiteAdmin
        '
        resources.ApplyResources(Me.bsiCustomWebsiteAdmin, "bsiCustomWebsiteAdmin")
        Me.bsiCustomWebsiteAdmin.Id = 5
        Me.bsiCustomWebsiteAdmin.ImageOptions.Image = My.Resources.Resources.Browser_16x
        Me.bsiCustomWebsiteAdmin.ImageOptions.LargeImage = My.Resources.Resources.Browser_32x
        Me.bsiCustomWebsiteAdmin.Name = "bsiCustomWebsiteAdmin"
        '
        'bbiAudioDeviceSettings
        '
        resources.ApplyResources(Me.bbiAudioDeviceSettings, "bbiAudioDeviceSettings")
        Me.bbiAudioDeviceSettings.Id = 6
        Me.bbiAudioDeviceSettings.ImageOptions.Image = My.Resources.Resources.ButtonAudioSet
        Me.bbiAudioDeviceSettings.Name = "bbiAudioDeviceSettings"
        '
        'beiAudioDevice
        '
        resources.ApplyResources(Me.beiAudioDevice, "beiAudioDevice")
        Me.beiAudioDevice.Edit = Me.repoComboAudioDevice
        Me.beiAudioDevice.Id = 7
        Me.beiAudioDevice.Name = "beiAudioDevice"
        '
        'ribbonImageCollectionLarge
        '
        resources.ApplyResources(Me.ribbonImageCollectionLarge, "ribbonImageCollectionLarge")
        Me.ribbonImageCollectionLarge.ImageStream = CType(resources.GetObject("ribbonImageCollectionLarge.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollectionLarge.Images.SetKeyName(0, "Display-Front-icon_32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(1, "Keyboard-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(2, "Apps-Dialog-Logout-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(3, "Printer-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(4, "Restart-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(5, "Apps-Dialog-Shutdown-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(6, "Unlock.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(7, "Mouse_icon_32x.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(8, "Apps-Dialog-Close-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(9, "Debug32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(10, "Time-Date-icon_32x.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(11, "screenshot32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(12, "Apps-32x.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(13, "Browser-32x.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(14, "wifi32x32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(15, "New Profile 32x32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(16, "keyboard 32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(17, "speaker-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(18, "receiver32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(19, "greensf32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(20, "greysf32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(21, "Apps-Unlock-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(22, "Apps-Preferences-Desktop-C-icon32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(23, "Favourite-icon-32x.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(24, "TK_ProfileEditor_32x32.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(25, "SRW_ProfileEditor_32x32.png")
        '
        'homeRibbonPage
        '
        Me.homeRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.rpgTabs, Me.rpgFavourites, Me.rpgaccessibility, Me.frpgPreferences, Me.rpgVolume, Me.rpgPower, Me.rpgAdvanced})
        Me.homeRibbonPage.Name = "homeRibbonPage"
        resources.ApplyResources(Me.homeRibbonPage, "homeRibbonPage")
        '
        'rpgTabs
        '
        Me.rpgTabs.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgTabs.ItemLinks.Add(Me.bbiBrowserrib, True)
        Me.rpgTabs.ItemLinks.Add(Me.bbiAppsrib, True)
        Me.rpgTabs.ItemLinks.Add(Me.bsiCustomClient, True)
        Me.rpgTabs.ItemLinks.Add(Me.bsiCustomWebsite)
        Me.rpgTabs.Name = "rpgTabs"
        resources.ApplyResources(Me.rpgTabs, "rpgTabs")
        Me.rpgTabs.Visible = False
        '
        'rpgFavourites
        '
        Me.rpgFavourites.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgFavourites.ItemLinks.Add(Me.bsiCustomClient, True)
        Me.rpgFavourites.ItemLinks.Add(Me.bsiCustomWebsite, True)
        Me.rpgFavourites.Name = "rpgFavourites"
        resources.ApplyResources(Me.rpgFavourites, "rpgFavourites")
        Me.rpgFavourites.Visible = False
        '
        'rpgaccessibility
        '
        Me.rpgaccessibility.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgaccessibility.ItemLinks.Add(Me.bbiTouchKeyboard)
        Me.rpgaccessibility.Name = "rpgaccessibility"
        resources.ApplyResources(Me.rpgaccessibility, "rpgaccessibility")
        Me.rpgaccessibility.Visible = False
        '
        'frpgPreferences
        '
        Me.frpgPreferences.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.frpgPreferences.ItemLinks.Add(Me.bbiSound)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiDateTime)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiDisplay)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiKeyboard)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiMouse)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiPrinters)
        Me.frpgPreferences.ItemLinks.Add(Me.bbiWifi)
        Me.frpgPreferences.Name = "frpgPreferences"
        resources.ApplyResources(Me.frpgPreferences, "frpgPreferences")
        '
        'rpgVolume
        '
        Me.rpgVolume.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgVolume.ItemLinks.Add(Me.bbiAudioDeviceSettings)
        Me.rpgVolume.ItemLinks.Add(Me.bbiMuteVolume)
        Me.rpgVolume.ItemLinks.Add(Me.beiAudioDevice, True)
        Me.rpgVolume.ItemLinks.Add(Me.beiVolume)
        Me.rpgVolume.Name = "rpgVolume"
        resources.ApplyResources(Me.rpgVolume, "rpgVolume")
        '
        'rpgPower
        '
        Me.rpgPower.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgPower.ItemLinks.Add(Me.bbiShutdown)
        Me.rpgPower.ItemLinks.Add(Me.bbiRestart)
        Me.rpgPower.ItemLinks.Add(Me.bbiLogoff)
        Me.rpgPower.ItemLinks.Add(Me.bbiLock)
        Me.rpgPower.Name = "rpgPower"
        resources.ApplyResources(Me.rpgPower, "rpgPower")
        '
        'rpgAdvanced
        '
        Me.rpgAdvanced.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgAdvanced.ItemLinks.Add(Me.bbiScreenShot)
        Me.rpgAdvanced.Name = "rpgAdvanced"
        resources.ApplyResources(Me.rpgAdvanced, "rpgAdvanced")
        '
        'rpAdmin
        '
        Me.rpAdmin.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2, Me.RibbonPageGroup3})
        Me.rpAdmin.Name = "rpAdmin"
        resources.ApplyResources(Me.rpAdmin, "rpAdmin")
        Me.rpAdmin.Visible = False
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.AllowTextClipping = False
        Me.RibbonPageGroup1.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiCMD)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiWindowsExplorer)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiinetcpl)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiRDP)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiTaskMgr)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BBIExportLogs)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bbiProfileEditor, True)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bsiCustomAdmin)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bsiCustomWebsiteAdmin)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.State = DevExpress.XtraBars.Ribbon.RibbonPageGroupState.Collapsed
        resources.ApplyResources(Me.RibbonPageGroup1, "RibbonPageGroup1")
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bbiDebug)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bbiDisableAutologon)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bbiViewProfile)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bbiViewMachineLog)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.State = DevExpress.XtraBars.Ribbon.RibbonPageGroupState.Collapsed
        resources.ApplyResources(Me.RibbonPageGroup2, "RibbonPageGroup2")
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonPageGroup3.ItemLinks.Add(Me.bbiRestartThinKiosk)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.bbiExit)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        resources.ApplyResources(Me.RibbonPageGroup3, "RibbonPageGroup3")
        '
        'rsb
        '
        Me.rsb.ItemLinks.Add(Me.bbiBluetooth)
        Me.rsb.ItemLinks.Add(Me.bsiStatusSound, True)
        Me.rsb.ItemLinks.Add(Me.bbiStatusDateTime)
        Me.rsb.ItemLinks.Add(Me.bbiBattery)
        Me.rsb.ItemLinks.Add(Me.bbiConnection, True)
        Me.rsb.ItemLinks.Add(Me.bbiwifistatus)
        Me.rsb.ItemLinks.Add(Me.bbiUnlock, True)
        Me.rsb.ItemLinks.Add(Me.bsiLang, True)
        Me.rsb.ItemLinks.Add(Me.bsiTime, True)
        Me.rsb.ItemLinks.Add(Me.bbiBrowserTab)
        Me.rsb.ItemLinks.Add(Me.bbiAppTab)
        resources.ApplyResources(Me.rsb, "rsb")
        Me.rsb.Name = "rsb"
        Me.rsb.Ribbon = Me.ribbonControl
        Me.rsb.ShowSizeGrip = False
        '
        'tcMain
        '
        resources.ApplyResources(Me.tcMain, "tcMain")
        Me.tcMain.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.tcMain.LookAndFeel.UseDefaultLookAndFeel = False
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedTabPage = Me.tpBrowser
        Me.tcMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpBrowser, Me.tpApps})
        '
        'webBrowserControl
        '
        resources.ApplyResources(Me.webBrowserControl, "webBrowserControl")
        Me.webBrowserControl.Name = "webBrowserControl"
        '
        'tpBrowser
        '
        Me.tpBrowser.Appearance.Header.Options.UseImage = True
        Me.tpBrowser.Controls.Add(Me.webBrowserControl)
        Me.tpBrowser.Name = "tpBrowser"
        resources.ApplyResources(Me.tpBrowser, "tpBrowser")
        '
        'tpApps
        '
        Me.tpApps.Controls.Add(Me.quickFindControl)
        Me.tpApps.Controls.Add(Me.tilecApps)
        Me.tpApps.Controls.Add(Me.BarDockControl3)
        Me.tpApps.Controls.Add(Me.BarDockControl4)
        Me.tpApps.Controls.Add(Me.BarDockControl2)
        Me.tpApps.Controls.Add(Me.BarDockControl1)
        Me.tpApps.Name = "tpApps"
        resources.ApplyResources(Me.tpApps, "tpApps")
        '
        'quickFindControl
        '
        resources.ApplyResources(Me.quickFindControl, "quickFindControl")
        Me.quickFindControl.ExtendedSize = New System.Drawing.Size(437, 185)
        Me.quickFindControl.Name = "quickFindControl"
        '
        'tilecApps
        '
        Me.tilecApps.AllowDrag = False
        Me.tilecApps.AllowDragTilesBetweenGroups = False
        Me.tilecApps.AppearanceGroupText.Font = CType(resources.GetObject("tilecApps.AppearanceGroupText.Font"), System.Drawing.Font)
        Me.tilecApps.AppearanceGroupText.Options.UseFont = True
        Me.tilecApps.AppearanceGroupText.Options.UseTextOptions = True
        Me.tilecApps.AppearanceGroupText.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.tilecApps.AppearanceItem.Selected.BackColor = System.Drawing.Color.Transparent
        Me.tilecApps.AppearanceItem.Selected.BackColor2 = CType(resources.GetObject("tilecApps.AppearanceItem.Selected.BackColor2"), System.Drawing.Color)
        Me.tilecApps.AppearanceItem.Selected.Options.UseBackColor = True
        Me.tilecApps.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.tilecApps, "tilecApps")
        Me.tilecApps.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tilecApps.Groups.Add(Me.tgResources)
        Me.tilecApps.Groups.Add(Me.tgRemoteApps)
        Me.tilecApps.Groups.Add(Me.tgApps)
        Me.tilecApps.Groups.Add(Me.tgWebsite)
        Me.tilecApps.Images = Me.icIcons
        Me.tilecApps.IndentBetweenItems = 4
        Me.tilecApps.ItemSize = 115
        Me.tilecApps.MaxId = 10
        Me.tilecApps.Name = "tilecApps"
        Me.tilecApps.RowCount = 1
        Me.tilecApps.ScrollMode = DevExpress.XtraEditors.TileControlScrollMode.ScrollButtons
        Me.tilecApps.ShowGroupText = True
        Me.tilecApps.VerticalContentAlignment = DevExpress.Utils.VertAlignment.Center
        '
        'tgResources
        '
        Me.tgResources.Name = "tgResources"
        resources.ApplyResources(Me.tgResources, "tgResources")
        '
        'tgRemoteApps
        '
        Me.tgRemoteApps.Name = "tgRemoteApps"
        resources.ApplyResources(Me.tgRemoteApps, "tgRemoteApps")
        '
        'tgApps
        '
        Me.tgApps.Name = "tgApps"
        resources.ApplyResources(Me.tgApps, "tgApps")
        '
        'tgWebsite
        '
        Me.tgWebsite.Name = "tgWebsite"
        resources.ApplyResources(Me.tgWebsite, "tgWebsite")
        '
        'icIcons
        '
        resources.ApplyResources(Me.icIcons, "icIcons")
        Me.icIcons.ImageStream = CType(resources.GetObject("icIcons.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.icIcons.Images.SetKeyName(0, "mstsc48")
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManagerReceiverToolbar
        '
        'BarManagerReceiverToolbar
        '
        Me.BarManagerReceiverToolbar.AllowCustomization = False
        Me.BarManagerReceiverToolbar.AllowQuickCustomization = False
        Me.BarManagerReceiverToolbar.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.BarTSConnector})
        Me.BarManagerReceiverToolbar.DockControls.Add(Me.BarDockControl1)
        Me.BarManagerReceiverToolbar.DockControls.Add(Me.BarDockControl2)
        Me.BarManagerReceiverToolbar.DockControls.Add(Me.BarDockControl3)
        Me.BarManagerReceiverToolbar.DockControls.Add(Me.BarDockControl4)
        Me.BarManagerReceiverToolbar.Form = Me.tpApps
        Me.BarManagerReceiverToolbar.Images = Me.ribbonImageCollection
        Me.BarManagerReceiverToolbar.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbireceiverLogon, Me.bbireceiverlogoff, Me.BSISFUsername, Me.bbiReceiverRefresh, Me.bbiReceiverLogin, Me.bbiChgPwd, Me.bbiSubscribe, Me.bbiUnsubscribe})
        Me.BarManagerReceiverToolbar.MaxItemId = 9
        Me.BarManagerReceiverToolbar.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMarqueeProgressBar3, Me.RepositoryItemTrackBar3})
        '
        'BarTSConnector
        '
        Me.BarTSConnector.BarName = "Tools"
        Me.BarTSConnector.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.BarTSConnector.DockCol = 0
        Me.BarTSConnector.DockRow = 0
        Me.BarTSConnector.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarTSConnector.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BSISFUsername, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiReceiverLogin, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiReceiverRefresh, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiChgPwd, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbireceiverlogoff, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiSubscribe, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiUnsubscribe, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.BarTSConnector.OptionsBar.AllowQuickCustomization = False
        Me.BarTSConnector.OptionsBar.AutoPopupMode = DevExpress.XtraBars.BarAutoPopupMode.OnlyMenu
        Me.BarTSConnector.OptionsBar.DisableClose = True
        Me.BarTSConnector.OptionsBar.DisableCustomization = True
        Me.BarTSConnector.OptionsBar.DrawDragBorder = False
        Me.BarTSConnector.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.BarTSConnector, "BarTSConnector")
        '
        'BSISFUsername
        '
        Me.BSISFUsername.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.BSISFUsername.Id = 2
        Me.BSISFUsername.ImageOptions.ImageIndex = CType(resources.GetObject("BSISFUsername.ImageOptions.ImageIndex"), Integer)
        Me.BSISFUsername.Name = "BSISFUsername"
        Me.BSISFUsername.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiReceiverLogin
        '
        Me.bbiReceiverLogin.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiReceiverLogin, "bbiReceiverLogin")
        Me.bbiReceiverLogin.Id = 4
        Me.bbiReceiverLogin.ImageOptions.ImageIndex = CType(resources.GetObject("bbiReceiverLogin.ImageOptions.ImageIndex"), Integer)
        Me.bbiReceiverLogin.Name = "bbiReceiverLogin"
        '
        'bbiReceiverRefresh
        '
        Me.bbiReceiverRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiReceiverRefresh, "bbiReceiverRefresh")
        Me.bbiReceiverRefresh.Id = 3
        Me.bbiReceiverRefresh.ImageOptions.ImageIndex = CType(resources.GetObject("bbiReceiverRefresh.ImageOptions.ImageIndex"), Integer)
        Me.bbiReceiverRefresh.Name = "bbiReceiverRefresh"
        Me.bbiReceiverRefresh.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiChgPwd
        '
        Me.bbiChgPwd.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiChgPwd, "bbiChgPwd")
        Me.bbiChgPwd.Id = 6
        Me.bbiChgPwd.ImageOptions.ImageIndex = CType(resources.GetObject("bbiChgPwd.ImageOptions.ImageIndex"), Integer)
        Me.bbiChgPwd.Name = "bbiChgPwd"
        Me.bbiChgPwd.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbireceiverlogoff
        '
        Me.bbireceiverlogoff.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbireceiverlogoff, "bbireceiverlogoff")
        Me.bbireceiverlogoff.Id = 1
        Me.bbireceiverlogoff.ImageOptions.ImageIndex = CType(resources.GetObject("bbireceiverlogoff.ImageOptions.ImageIndex"), Integer)
        Me.bbireceiverlogoff.Name = "bbireceiverlogoff"
        Me.bbireceiverlogoff.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiSubscribe
        '
        Me.bbiSubscribe.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiSubscribe, "bbiSubscribe")
        Me.bbiSubscribe.Id = 7
        Me.bbiSubscribe.ImageOptions.ImageIndex = CType(resources.GetObject("bbiSubscribe.ImageOptions.ImageIndex"), Integer)
        Me.bbiSubscribe.Name = "bbiSubscribe"
        Me.bbiSubscribe.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiUnsubscribe
        '
        Me.bbiUnsubscribe.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbiUnsubscribe, "bbiUnsubscribe")
        Me.bbiUnsubscribe.Id = 8
        Me.bbiUnsubscribe.ImageOptions.ImageIndex = CType(resources.GetObject("bbiUnsubscribe.ImageOptions.ImageIndex"), Integer)
        Me.bbiUnsubscribe.Name = "bbiUnsubscribe"
        Me.bbiUnsubscribe.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManagerReceiverToolbar
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManagerReceiverToolbar
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManagerReceiverToolbar
        '
        'bbireceiverLogon
        '
        Me.bbireceiverLogon.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.bbireceiverLogon, "bbireceiverLogon")
        Me.bbireceiverLogon.Id = 0
        Me.bbireceiverLogon.Name = "bbireceiverLogon"
        '
        'RepositoryItemMarqueeProgressBar3
        '
        Me.RepositoryItemMarqueeProgressBar3.Name = "RepositoryItemMarqueeProgressBar3"
        '
        'RepositoryItemTrackBar3
        '
        Me.RepositoryItemTrackBar3.LabelAppearance.Options.UseTextOptions = True
        Me.RepositoryItemTrackBar3.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemTrackBar3.Name = "RepositoryItemTrackBar3"
        '
        'icTiles
        '
        resources.ApplyResources(Me.icTiles, "icTiles")
        Me.icTiles.ImageStream = CType(resources.GetObject("icTiles.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'skinsRibbonPageGroup
        '
        Me.skinsRibbonPageGroup.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.skinsRibbonPageGroup.ItemLinks.Add(Me.rgbiSkins)
        Me.skinsRibbonPageGroup.Name = "skinsRibbonPageGroup"
        resources.ApplyResources(Me.skinsRibbonPageGroup, "skinsRibbonPageGroup")
        '
        'TileItem4
        '
        Me.TileItem4.AppearanceItem.Normal.BackColor = System.Drawing.Color.Transparent
        Me.TileItem4.AppearanceItem.Normal.BorderColor = System.Drawing.Color.Transparent
        Me.TileItem4.AppearanceItem.Normal.ForeColor = System.Drawing.Color.Black
        Me.TileItem4.AppearanceItem.Normal.Options.UseBackColor = True
        Me.TileItem4.AppearanceItem.Normal.Options.UseBorderColor = True
        Me.TileItem4.AppearanceItem.Normal.Options.UseForeColor = True
        Me.TileItem4.Id = 6
        Me.TileItem4.ItemSize = DevExpress.XtraEditors.TileItemSize.Large
        Me.TileItem4.Name = "TileItem4"
        '
        'tmrTicker
        '
        Me.tmrTicker.Interval = 1500
        '
        'tmrWifi
        '
        Me.tmrWifi.Interval = 10000
        '
        'tmrLogoff
        '
        Me.tmrLogoff.Interval = 1000
        '
        'sfdLogs
        '
        Me.sfdLogs.FileName = "export.zip"
        resources.ApplyResources(Me.sfdLogs, "sfdLogs")
        '
        'tmrConnectorLogoff
        '
        Me.tmrConnectorLogoff.Interval = 10000
        '
        'tmrSendToBack
        '
        Me.tmrSendToBack.Interval = 1500
        '
        'tmrCheck
        '
        Me.tmrCheck.Enabled = True
        Me.tmrCheck.Interval = 60000
        '
        'BarManagerContextMenu
        '
        Me.BarManagerContextMenu.AllowCustomization = False
        Me.BarManagerContextMenu.AllowQuickCustomization = False
        Me.BarManagerContextMenu.DockControls.Add(Me.barDockControlTop)
        Me.BarManagerContextMenu.DockControls.Add(Me.barDockControlBottom)
        Me.BarManagerContextMenu.DockControls.Add(Me.barDockControlLeft)
        Me.BarManagerContextMenu.DockControls.Add(Me.barDockControlRight)
        Me.BarManagerContextMenu.Form = Me
        Me.BarManagerContextMenu.Images = Me.ribbonImageCollection
        Me.BarManagerContextMenu.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.menuTileRestartVDI, Me.menuVolumeSetSystemDefault, Me.menuVolumeSetCommDefault})
        Me.BarManagerContextMenu.MaxItemId = 3
        Me.BarManagerContextMenu.UseAltKeyForMenu = False
        Me.BarManagerContextMenu.UseF10KeyForMenu = False
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.BarManagerContextMenu
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.BarManagerContextMenu
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.BarManagerContextMenu
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.BarManagerContextMenu
        '
        'menuTileRestartVDI
        '
        resources.ApplyResources(Me.menuTileRestartVDI, "menuTileRestartVDI")
        Me.menuTileRestartVDI.Id = 0
        Me.menuTileRestartVDI.ImageOptions.ImageIndex = CType(resources.GetObject("menuTileRestartVDI.ImageOptions.ImageIndex"), Integer)
        Me.menuTileRestartVDI.Name = "menuTileRestartVDI"
        '
        'menuVolumeSetSystemDefault
        '
        Me.menuVolumeSetSystemDefault.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        resources.ApplyResources(Me.menuVolumeSetSystemDefault, "menuVolumeSetSystemDefault")
        Me.menuVolumeSetSystemDefault.Id = 1
        Me.menuVolumeSetSystemDefault.Name = "menuVolumeSetSystemDefault"
        '
        'menuVolumeSetCommDefault
        '
        Me.menuVolumeSetCommDefault.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        resources.ApplyResources(Me.menuVolumeSetCommDefault, "menuVolumeSetCommDefault")
        Me.menuVolumeSetCommDefault.Id = 2
        Me.menuVolumeSetCommDefault.Name = "menuVolumeSetCommDefault"
        '
        'menuContextTile
        '
        Me.menuContextTile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menuTileRestartVDI)})
        Me.menuContextTile.Manager = Me.BarManagerContextMenu
        Me.menuContextTile.Name = "menuContextTile"
        '
        'menuContextVolume
        '
        Me.menuContextVolume.AllowRibbonQATMenu = False
        Me.menuContextVolume.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menuVolumeSetSystemDefault), New DevExpress.XtraBars.LinkPersistInfo(Me.menuVolumeSetCommDefault)})
        Me.menuContextVolume.Manager = Me.BarManagerContextMenu
        Me.menuContextVolume.Name = "menuContextVolume"
        '
        'frmWindow
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[False]
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.rsb)
        Me.Controls.Add(Me.BackstageViewControl1)
        Me.Controls.Add(Me.ribbonControl)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IconOptions.Icon = CType(resources.GetObject("frmWindow.IconOptions.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWindow"
        Me.Opacity = 0R
        Me.Ribbon = Me.ribbonControl
        Me.StatusBar = Me.rsb
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackstageViewControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackstageViewControl1.ResumeLayout(False)
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoTrackBarVolumeRibbon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoComboAudioDevice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoTrackBarVolumeStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.tpBrowser.ResumeLayout(False)
        Me.tpApps.ResumeLayout(False)
        Me.tpApps.PerformLayout()
        CType(Me.icIcons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManagerReceiverToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMarqueeProgressBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icTiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManagerContextMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuContextTile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuContextVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ribbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents BackstageViewControl1 As DevExpress.XtraBars.Ribbon.BackstageViewControl
    Friend WithEvents BackstageViewClientControl1 As DevExpress.XtraBars.Ribbon.BackstageViewClientControl
    Friend WithEvents BackstageViewTabItem1 As DevExpress.XtraBars.Ribbon.BackstageViewTabItem
    Friend WithEvents ribbonImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents rgbiSkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents bbiKeyboard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiMouse As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiDisplay As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiShutdown As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiRestart As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLogoff As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiPrinters As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents beiVolume As DevExpress.XtraBars.BarEditItem
    Friend WithEvents repoTrackBarVolumeRibbon As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents bsiTime As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents bbiBattery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiBrowserTab As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAppTab As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCMD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiWindowsExplorer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiinetcpl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiDebug As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiRestartThinKiosk As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiRDP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiTaskMgr As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiUnlock As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiScreenShot As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiViewProfile As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiViewMachineLog As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiLang As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiLangEn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLangDutch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLangFrench As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLangDe As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLangIt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLangEs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiDateTime As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAppsrib As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiCustomClient As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiBrowserrib As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiWifi As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiProfileEditor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiTouchKeyboard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiwifistatus As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSound As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BBIExportLogs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiCustomAdmin As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiDisableAutologon As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiConnection As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiMuteVolume As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLock As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiStatusSound As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiAudioDeviceStatus As DevExpress.XtraBars.BarEditItem
    Friend WithEvents bbiStatusSound As DevExpress.XtraBars.BarEditItem
    Friend WithEvents repoTrackBarVolumeStatus As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents bbiBluetooth As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiStatusDateTime As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiWebsite As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiCustomWebsite As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bsiCustomWebsiteAdmin As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiAudioDeviceSettings As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents beiAudioDevice As DevExpress.XtraBars.BarEditItem
    Friend WithEvents repoComboAudioDevice As RepositoryItemComboBox
    Friend WithEvents RibbonMiniToolbar1 As RibbonMiniToolbar
    Friend WithEvents homeRibbonPage As XtraBars.Ribbon.RibbonPage
    Friend WithEvents rpgTabs As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgFavourites As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgaccessibility As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents frpgPreferences As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgVolume As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgPower As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgAdvanced As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpAdmin As XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup3 As XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rsb As XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents tcMain As XtraTab.XtraTabControl
    Friend WithEvents tpBrowser As XtraTab.XtraTabPage
    Friend WithEvents tpApps As XtraTab.XtraTabPage
    Friend WithEvents quickFindControl As Common.QuickFind.QuickFindControl
    Friend WithEvents tilecApps As DevExpress.XtraEditors.TileControl
    Friend WithEvents tgResources As DevExpress.XtraEditors.TileGroup
    Friend WithEvents tgRemoteApps As DevExpress.XtraEditors.TileGroup
    Friend WithEvents tgApps As DevExpress.XtraEditors.TileGroup
    Friend WithEvents tgWebsite As DevExpress.XtraEditors.TileGroup
    Friend WithEvents icIcons As DevExpress.Utils.ImageCollection
    Friend WithEvents BarDockControl3 As XtraBars.BarDockControl
    Friend WithEvents BarManagerReceiverToolbar As XtraBars.BarManager
    Friend WithEvents BarTSConnector As XtraBars.Bar
    Friend WithEvents BSISFUsername As XtraBars.BarStaticItem
    Friend WithEvents bbiReceiverLogin As XtraBars.BarButtonItem
    Friend WithEvents bbiReceiverRefresh As XtraBars.BarButtonItem
    Friend WithEvents bbiChgPwd As XtraBars.BarButtonItem
    Friend WithEvents bbireceiverlogoff As BarButtonItem
    Friend WithEvents BarDockControl1 As XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As XtraBars.BarDockControl
    Friend WithEvents bbireceiverLogon As BarButtonItem
    Friend WithEvents RepositoryItemMarqueeProgressBar3 As RepositoryItemMarqueeProgressBar
    Friend WithEvents RepositoryItemTrackBar3 As RepositoryItemTrackBar
    Friend WithEvents bbiSubscribe As BarButtonItem
    Friend WithEvents bbiUnsubscribe As BarButtonItem
    Friend WithEvents icTiles As DevExpress.Utils.ImageCollection
    Friend WithEvents skinsRibbonPageGroup As RibbonPageGroup
    Friend WithEvents TileItem4 As TileItem
    Friend WithEvents tmrTicker As Timer
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents tmrWifi As Timer
    Friend WithEvents bwpipecomms As System.ComponentModel.BackgroundWorker
    Friend WithEvents sfdLogs As SaveFileDialog
    Friend WithEvents tmrConnectorLogoff As Timer
    Friend WithEvents tmrSendToBack As Timer
    Friend WithEvents tmrCheck As Timer
    Friend WithEvents BarManagerContextMenu As BarManager
    Friend WithEvents barDockControlTop As BarDockControl
    Friend WithEvents barDockControlBottom As BarDockControl
    Friend WithEvents barDockControlLeft As BarDockControl
    Friend WithEvents barDockControlRight As BarDockControl
    Friend WithEvents menuTileRestartVDI As BarButtonItem
    Friend WithEvents menuVolumeSetSystemDefault As BarButtonItem
    Friend WithEvents menuVolumeSetCommDefault As BarButtonItem
    Friend WithEvents menuContextTile As PopupMenu
    Friend WithEvents menuContextVolume As PopupMenu
End Class
