<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.xtpCredits = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.TextEdit4 = New DevExpress.XtraEditors.TextEdit()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextEdit5 = New DevExpress.XtraEditors.TextEdit()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextEdit3 = New DevExpress.XtraEditors.TextEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.teLinkEdit5 = New DevExpress.XtraEditors.TextEdit()
        Me.teLinkEdit6 = New DevExpress.XtraEditors.TextEdit()
        Me.teLinkEdit7 = New DevExpress.XtraEditors.TextEdit()
        Me.teLinkEdit8 = New DevExpress.XtraEditors.TextEdit()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextEdit2 = New DevExpress.XtraEditors.TextEdit()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextEdit7 = New DevExpress.XtraEditors.TextEdit()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextEdit8 = New DevExpress.XtraEditors.TextEdit()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextEdit10 = New DevExpress.XtraEditors.TextEdit()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextEdit12 = New DevExpress.XtraEditors.TextEdit()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextEdit13 = New DevExpress.XtraEditors.TextEdit()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextEdit14 = New DevExpress.XtraEditors.TextEdit()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.xtpGeneral = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.lcProfileName = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.lcProfileRevision = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.lcHorizon = New DevExpress.XtraEditors.LabelControl()
        Me.lcFlash = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.lcmp = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.lcreceiver = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl31 = New DevExpress.XtraEditors.GroupControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.deSubscription = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl32 = New DevExpress.XtraEditors.LabelControl()
        Me.deExpiry = New DevExpress.XtraEditors.DateEdit()
        Me.teSeats = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl33 = New DevExpress.XtraEditors.LabelControl()
        Me.cbeType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl34 = New DevExpress.XtraEditors.LabelControl()
        Me.teCompany = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl35 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.lcBrowser = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.lcIP = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.lcUser = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.lcComputerName = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.xtpVersion = New DevExpress.XtraTab.XtraTabPage()
        Me.lblThinKioskVersion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lv = New System.Windows.Forms.ListView()
        Me.chFile = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.xtcAbout = New DevExpress.XtraTab.XtraTabControl()
        Me.TextEdit6 = New DevExpress.XtraEditors.TextEdit()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextEdit9 = New DevExpress.XtraEditors.TextEdit()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.xtpCredits.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.TextEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teLinkEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teLinkEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teLinkEdit7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teLinkEdit8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit12.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit13.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit14.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtpGeneral.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl31, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl31.SuspendLayout()
        CType(Me.deSubscription.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deSubscription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deExpiry.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deExpiry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teSeats.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbeType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teCompany.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.xtpVersion.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xtcAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtcAbout.SuspendLayout()
        CType(Me.TextEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        '
        'xtpCredits
        '
        Me.xtpCredits.Controls.Add(Me.PanelControl1)
        resources.ApplyResources(Me.xtpCredits, "xtpCredits")
        Me.xtpCredits.Name = "xtpCredits"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.GroupControl4)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'GroupControl4
        '
        resources.ApplyResources(Me.GroupControl4, "GroupControl4")
        Me.GroupControl4.Controls.Add(Me.TextEdit6)
        Me.GroupControl4.Controls.Add(Me.Label7)
        Me.GroupControl4.Controls.Add(Me.TextEdit9)
        Me.GroupControl4.Controls.Add(Me.Label8)
        Me.GroupControl4.Controls.Add(Me.TextEdit4)
        Me.GroupControl4.Controls.Add(Me.Label5)
        Me.GroupControl4.Controls.Add(Me.TextEdit5)
        Me.GroupControl4.Controls.Add(Me.Label6)
        Me.GroupControl4.Controls.Add(Me.TextEdit3)
        Me.GroupControl4.Controls.Add(Me.Label4)
        Me.GroupControl4.Controls.Add(Me.TextEdit1)
        Me.GroupControl4.Controls.Add(Me.Label3)
        Me.GroupControl4.Controls.Add(Me.Label14)
        Me.GroupControl4.Controls.Add(Me.teLinkEdit5)
        Me.GroupControl4.Controls.Add(Me.teLinkEdit6)
        Me.GroupControl4.Controls.Add(Me.teLinkEdit7)
        Me.GroupControl4.Controls.Add(Me.teLinkEdit8)
        Me.GroupControl4.Controls.Add(Me.Label15)
        Me.GroupControl4.Controls.Add(Me.TextEdit2)
        Me.GroupControl4.Controls.Add(Me.Label16)
        Me.GroupControl4.Controls.Add(Me.Label17)
        Me.GroupControl4.Controls.Add(Me.TextEdit7)
        Me.GroupControl4.Controls.Add(Me.Label18)
        Me.GroupControl4.Controls.Add(Me.Label19)
        Me.GroupControl4.Controls.Add(Me.TextEdit8)
        Me.GroupControl4.Controls.Add(Me.Label20)
        Me.GroupControl4.Controls.Add(Me.TextEdit10)
        Me.GroupControl4.Controls.Add(Me.Label21)
        Me.GroupControl4.Controls.Add(Me.TextEdit12)
        Me.GroupControl4.Controls.Add(Me.Label22)
        Me.GroupControl4.Controls.Add(Me.TextEdit13)
        Me.GroupControl4.Controls.Add(Me.Label23)
        Me.GroupControl4.Controls.Add(Me.Label24)
        Me.GroupControl4.Controls.Add(Me.TextEdit14)
        Me.GroupControl4.Controls.Add(Me.Label25)
        Me.GroupControl4.Controls.Add(Me.LabelControl7)
        Me.GroupControl4.Name = "GroupControl4"
        '
        'TextEdit4
        '
        resources.ApplyResources(Me.TextEdit4, "TextEdit4")
        Me.TextEdit4.Name = "TextEdit4"
        Me.TextEdit4.Properties.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TextEdit5
        '
        resources.ApplyResources(Me.TextEdit5, "TextEdit5")
        Me.TextEdit5.Name = "TextEdit5"
        Me.TextEdit5.Properties.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TextEdit3
        '
        resources.ApplyResources(Me.TextEdit3, "TextEdit3")
        Me.TextEdit3.Name = "TextEdit3"
        Me.TextEdit3.Properties.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextEdit1
        '
        resources.ApplyResources(Me.TextEdit1, "TextEdit1")
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Properties.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'teLinkEdit5
        '
        resources.ApplyResources(Me.teLinkEdit5, "teLinkEdit5")
        Me.teLinkEdit5.Name = "teLinkEdit5"
        Me.teLinkEdit5.Properties.ReadOnly = True
        '
        'teLinkEdit6
        '
        resources.ApplyResources(Me.teLinkEdit6, "teLinkEdit6")
        Me.teLinkEdit6.Name = "teLinkEdit6"
        Me.teLinkEdit6.Properties.ReadOnly = True
        '
        'teLinkEdit7
        '
        resources.ApplyResources(Me.teLinkEdit7, "teLinkEdit7")
        Me.teLinkEdit7.Name = "teLinkEdit7"
        Me.teLinkEdit7.Properties.ReadOnly = True
        '
        'teLinkEdit8
        '
        resources.ApplyResources(Me.teLinkEdit8, "teLinkEdit8")
        Me.teLinkEdit8.Name = "teLinkEdit8"
        Me.teLinkEdit8.Properties.ReadOnly = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'TextEdit2
        '
        resources.ApplyResources(Me.TextEdit2, "TextEdit2")
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Properties.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'TextEdit7
        '
        resources.ApplyResources(Me.TextEdit7, "TextEdit7")
        Me.TextEdit7.Name = "TextEdit7"
        Me.TextEdit7.Properties.ReadOnly = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'TextEdit8
        '
        resources.ApplyResources(Me.TextEdit8, "TextEdit8")
        Me.TextEdit8.Name = "TextEdit8"
        Me.TextEdit8.Properties.ReadOnly = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'TextEdit10
        '
        resources.ApplyResources(Me.TextEdit10, "TextEdit10")
        Me.TextEdit10.Name = "TextEdit10"
        Me.TextEdit10.Properties.ReadOnly = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'TextEdit12
        '
        resources.ApplyResources(Me.TextEdit12, "TextEdit12")
        Me.TextEdit12.Name = "TextEdit12"
        Me.TextEdit12.Properties.ReadOnly = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'TextEdit13
        '
        resources.ApplyResources(Me.TextEdit13, "TextEdit13")
        Me.TextEdit13.Name = "TextEdit13"
        Me.TextEdit13.Properties.ReadOnly = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'TextEdit14
        '
        resources.ApplyResources(Me.TextEdit14, "TextEdit14")
        Me.TextEdit14.Name = "TextEdit14"
        Me.TextEdit14.Properties.ReadOnly = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'xtpGeneral
        '
        Me.xtpGeneral.Appearance.PageClient.BackColor = System.Drawing.Color.Silver
        Me.xtpGeneral.Appearance.PageClient.Options.UseBackColor = True
        Me.xtpGeneral.Controls.Add(Me.GroupControl2)
        Me.xtpGeneral.Controls.Add(Me.GroupControl31)
        Me.xtpGeneral.Controls.Add(Me.GroupControl1)
        resources.ApplyResources(Me.xtpGeneral, "xtpGeneral")
        Me.xtpGeneral.Name = "xtpGeneral"
        '
        'GroupControl2
        '
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Controls.Add(Me.lcProfileName)
        Me.GroupControl2.Controls.Add(Me.LabelControl9)
        Me.GroupControl2.Controls.Add(Me.lcProfileRevision)
        Me.GroupControl2.Controls.Add(Me.LabelControl)
        Me.GroupControl2.Controls.Add(Me.LabelControl6)
        Me.GroupControl2.Controls.Add(Me.lcHorizon)
        Me.GroupControl2.Controls.Add(Me.lcFlash)
        Me.GroupControl2.Controls.Add(Me.LabelControl8)
        Me.GroupControl2.Controls.Add(Me.lcmp)
        Me.GroupControl2.Controls.Add(Me.LabelControl10)
        Me.GroupControl2.Controls.Add(Me.lcreceiver)
        Me.GroupControl2.Controls.Add(Me.LabelControl12)
        Me.GroupControl2.Name = "GroupControl2"
        '
        'lcProfileName
        '
        resources.ApplyResources(Me.lcProfileName, "lcProfileName")
        Me.lcProfileName.Name = "lcProfileName"
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'lcProfileRevision
        '
        resources.ApplyResources(Me.lcProfileRevision, "lcProfileRevision")
        Me.lcProfileRevision.Name = "lcProfileRevision"
        '
        'LabelControl
        '
        resources.ApplyResources(Me.LabelControl, "LabelControl")
        Me.LabelControl.Name = "LabelControl"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'lcHorizon
        '
        resources.ApplyResources(Me.lcHorizon, "lcHorizon")
        Me.lcHorizon.Name = "lcHorizon"
        '
        'lcFlash
        '
        resources.ApplyResources(Me.lcFlash, "lcFlash")
        Me.lcFlash.Name = "lcFlash"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'lcmp
        '
        resources.ApplyResources(Me.lcmp, "lcmp")
        Me.lcmp.Name = "lcmp"
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'lcreceiver
        '
        resources.ApplyResources(Me.lcreceiver, "lcreceiver")
        Me.lcreceiver.Name = "lcreceiver"
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'GroupControl31
        '
        resources.ApplyResources(Me.GroupControl31, "GroupControl31")
        Me.GroupControl31.Controls.Add(Me.Label2)
        Me.GroupControl31.Controls.Add(Me.LabelControl4)
        Me.GroupControl31.Controls.Add(Me.deSubscription)
        Me.GroupControl31.Controls.Add(Me.LabelControl32)
        Me.GroupControl31.Controls.Add(Me.deExpiry)
        Me.GroupControl31.Controls.Add(Me.teSeats)
        Me.GroupControl31.Controls.Add(Me.LabelControl33)
        Me.GroupControl31.Controls.Add(Me.cbeType)
        Me.GroupControl31.Controls.Add(Me.LabelControl34)
        Me.GroupControl31.Controls.Add(Me.teCompany)
        Me.GroupControl31.Controls.Add(Me.LabelControl35)
        Me.GroupControl31.Name = "GroupControl31"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'deSubscription
        '
        resources.ApplyResources(Me.deSubscription, "deSubscription")
        Me.deSubscription.Name = "deSubscription"
        Me.deSubscription.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("deSubscription.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.deSubscription.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'LabelControl32
        '
        resources.ApplyResources(Me.LabelControl32, "LabelControl32")
        Me.LabelControl32.Name = "LabelControl32"
        '
        'deExpiry
        '
        resources.ApplyResources(Me.deExpiry, "deExpiry")
        Me.deExpiry.Name = "deExpiry"
        Me.deExpiry.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("deExpiry.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.deExpiry.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'teSeats
        '
        resources.ApplyResources(Me.teSeats, "teSeats")
        Me.teSeats.Name = "teSeats"
        '
        'LabelControl33
        '
        resources.ApplyResources(Me.LabelControl33, "LabelControl33")
        Me.LabelControl33.Name = "LabelControl33"
        '
        'cbeType
        '
        resources.ApplyResources(Me.cbeType, "cbeType")
        Me.cbeType.Name = "cbeType"
        Me.cbeType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cbeType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbeType.Properties.Items.AddRange(New Object() {resources.GetString("cbeType.Properties.Items"), resources.GetString("cbeType.Properties.Items1"), resources.GetString("cbeType.Properties.Items2"), resources.GetString("cbeType.Properties.Items3"), resources.GetString("cbeType.Properties.Items4"), resources.GetString("cbeType.Properties.Items5"), resources.GetString("cbeType.Properties.Items6")})
        Me.cbeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl34
        '
        resources.ApplyResources(Me.LabelControl34, "LabelControl34")
        Me.LabelControl34.Name = "LabelControl34"
        '
        'teCompany
        '
        resources.ApplyResources(Me.teCompany, "teCompany")
        Me.teCompany.Name = "teCompany"
        '
        'LabelControl35
        '
        resources.ApplyResources(Me.LabelControl35, "LabelControl35")
        Me.LabelControl35.Name = "LabelControl35"
        '
        'GroupControl1
        '
        resources.ApplyResources(Me.GroupControl1, "GroupControl1")
        Me.GroupControl1.Controls.Add(Me.lcBrowser)
        Me.GroupControl1.Controls.Add(Me.LabelControl5)
        Me.GroupControl1.Controls.Add(Me.lcIP)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.lcUser)
        Me.GroupControl1.Controls.Add(Me.LabelControl3)
        Me.GroupControl1.Controls.Add(Me.lcComputerName)
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Name = "GroupControl1"
        '
        'lcBrowser
        '
        resources.ApplyResources(Me.lcBrowser, "lcBrowser")
        Me.lcBrowser.Name = "lcBrowser"
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'lcIP
        '
        resources.ApplyResources(Me.lcIP, "lcIP")
        Me.lcIP.Name = "lcIP"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'lcUser
        '
        resources.ApplyResources(Me.lcUser, "lcUser")
        Me.lcUser.Name = "lcUser"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'lcComputerName
        '
        resources.ApplyResources(Me.lcComputerName, "lcComputerName")
        Me.lcComputerName.Name = "lcComputerName"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'xtpVersion
        '
        Me.xtpVersion.Appearance.PageClient.BackColor = System.Drawing.Color.White
        Me.xtpVersion.Appearance.PageClient.Options.UseBackColor = True
        Me.xtpVersion.Controls.Add(Me.lblThinKioskVersion)
        Me.xtpVersion.Controls.Add(Me.Label1)
        Me.xtpVersion.Controls.Add(Me.PictureBox2)
        Me.xtpVersion.Controls.Add(Me.lv)
        resources.ApplyResources(Me.xtpVersion, "xtpVersion")
        Me.xtpVersion.Name = "xtpVersion"
        '
        'lblThinKioskVersion
        '
        resources.ApplyResources(Me.lblThinKioskVersion, "lblThinKioskVersion")
        Me.lblThinKioskVersion.Name = "lblThinKioskVersion"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = Global.ThinKiosk.UI.My.Resources.Resources.tkabout
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chFile, Me.ColumnHeader2})
        Me.lv.HideSelection = False
        resources.ApplyResources(Me.lv, "lv")
        Me.lv.Name = "lv"
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'chFile
        '
        resources.ApplyResources(Me.chFile, "chFile")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'xtcAbout
        '
        Me.xtcAbout.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.xtcAbout.Appearance.Options.UseBackColor = True
        Me.xtcAbout.AppearancePage.PageClient.BackColor = System.Drawing.Color.Silver
        Me.xtcAbout.AppearancePage.PageClient.Options.UseBackColor = True
        resources.ApplyResources(Me.xtcAbout, "xtcAbout")
        Me.xtcAbout.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.xtcAbout.LookAndFeel.UseDefaultLookAndFeel = False
        Me.xtcAbout.Name = "xtcAbout"
        Me.xtcAbout.SelectedTabPage = Me.xtpVersion
        Me.xtcAbout.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpVersion, Me.xtpGeneral, Me.xtpCredits})
        '
        'TextEdit6
        '
        resources.ApplyResources(Me.TextEdit6, "TextEdit6")
        Me.TextEdit6.Name = "TextEdit6"
        Me.TextEdit6.Properties.ReadOnly = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TextEdit9
        '
        resources.ApplyResources(Me.TextEdit9, "TextEdit9")
        Me.TextEdit9.Name = "TextEdit9"
        Me.TextEdit9.Properties.ReadOnly = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'frmAbout
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.xtcAbout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.IconOptions.Icon = CType(resources.GetObject("frmAbout.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.xtpCredits.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.TextEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teLinkEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teLinkEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teLinkEdit7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teLinkEdit8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit12.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit13.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit14.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtpGeneral.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl31, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl31.ResumeLayout(False)
        Me.GroupControl31.PerformLayout()
        CType(Me.deSubscription.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deSubscription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deExpiry.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deExpiry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teSeats.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbeType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teCompany.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        Me.xtpVersion.ResumeLayout(False)
        Me.xtpVersion.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xtcAbout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtcAbout.ResumeLayout(False)
        CType(Me.TextEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents xtpCredits As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents teLinkEdit5 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents teLinkEdit6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents teLinkEdit7 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents teLinkEdit8 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextEdit7 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextEdit8 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextEdit10 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextEdit12 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextEdit13 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextEdit14 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents xtpGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcFlash As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcmp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcreceiver As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl31 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents deSubscription As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents deExpiry As DevExpress.XtraEditors.DateEdit
    Friend WithEvents teSeats As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl33 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbeType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl34 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents teCompany As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl35 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcBrowser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcIP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcComputerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents xtpVersion As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lblThinKioskVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents chFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents xtcAbout As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents lcHorizon As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextEdit3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcProfileRevision As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcProfileName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit4 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextEdit5 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextEdit6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextEdit9 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
