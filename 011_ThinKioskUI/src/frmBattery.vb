' Shows a battery warning dialog: the message reads as critical or low depending on the battery
' state, an extended note is added, and a button closes it.
Imports ThinKiosk.Configuration

Friend Class frmBattery

    Public Sub New()
        ' Skins are set up before InitializeComponent so the designer-built controls are created
        ' under the chosen style.
        InitSkins()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub InitSkins()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle("DevExpress Style")
    End Sub

    Private Sub frmBattery_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Critical is checked first, so if both states are set the critical text wins; if neither
        ' is set the label keeps its designer text.
        If batteryCritical Then
            lblWarningMSG.Text = Resources.Language.Strings.BatteryCritical
        ElseIf BatteryLow Then
            lblWarningMSG.Text = Resources.Language.Strings.BatteryLow
        End If
        lblextended.Text = Resources.Language.Strings.BatteryExtnd
        Me.ExpandMacros()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Close()
    End Sub
End Class
