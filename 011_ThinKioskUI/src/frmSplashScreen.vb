' Shows a splash screen whose logo depends on whether a product capability is enabled, or on
' enterprise-licensed installs may come from a custom image file named in the profile. Callers
' drive it through ProcessCommand, which can set the progress caption and show or hide the Cancel
' and WiFi buttons. Cancel clears the shared bwaitfornetwork flag, and WiFi opens a WiFi form
' placed at the button, except on Windows XP.
Imports ThinKiosk.Common

Friend Class frmSplashScreen
#Region "Public Methods"
    Public Enum SplashScreenCommand
        DisplayMessage = 0
        CancelVisibility = 1
        ''' <summary>
        ''' Takes the implicit value 2, following CancelVisibility.
        ''' </summary>
        WifiVisibility
    End Enum

    Public Overrides Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
        MyBase.ProcessCommand(cmd, arg)
        ' The base class handles the command first; this form then acts only on its own three
        ' commands.
        Select Case CType(cmd, SplashScreenCommand)
            Case SplashScreenCommand.DisplayMessage
                Me.progressPanel1.Caption = CType(arg, String)
            Case SplashScreenCommand.CancelVisibility
                ' The Boolean in arg is applied only when it differs from the current visibility,
                ' so repeated commands change nothing.
                If sbCancel.Visible <> arg Then sbCancel.Visible = CType(arg, Boolean)
            Case SplashScreenCommand.WifiVisibility
                If sbWiFi.Visible <> arg Then sbWiFi.Visible = CType(arg, Boolean)
        End Select
    End Sub
#End Region
    Public Sub New()
        InitializeComponent()
        Dim spl As String = ""

        If PrileRex.Core.Products.ProductManager.IsEnabled(PrileRex.Core.Products.ProductCapabilities.SecureRemoteWorker) Then
            pbLogo.BackgroundImage = My.Resources.SRWSplash
        Else
            pbLogo.BackgroundImage = My.Resources.TKSplash
        End If
        If Common.Globals.IsEnterpriseLicensed Then
            Try
                If TKProfile.Appearance.SplashScreen.CustomImage.Enabled = True Then
                    spl = ExpandVariables(TKProfile.Appearance.SplashScreen.CustomImage.Data)
                    If spl.Length > 0 Then
                        If My.Computer.FileSystem.FileExists(spl) Then
                            Dim i As Image
                            ' Image.FromFile keeps the file open for as long as the image is in
                            ' use.
                            i = Image.FromFile(spl)
                            Me.pbLogo.BackgroundImage = i
                            Me.pbLogo.BackgroundImageLayout = ImageLayout.Stretch
                        Else
                            Writelog("customsplashpath file does not exist", 5)
                        End If
                    Else
                        Writelog("customsplash path is 0", 2)
                    End If
                Else
                    Writelog("customsplash is not 1", 5)
                End If
            Catch ex As Exception

            End Try
        Else
            Writelog("not enterprise licensed, not processing splash", 3)
        End If
    End Sub


    Private Sub sbCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles sbCancel.Click
        bwaitfornetwork = False
        ' Disabling the button makes the flag reset happen only once.
        sbCancel.Enabled = False
    End Sub

    Private Sub sbWiFi_Click(sender As Object, e As EventArgs) Handles sbWiFi.Click
        Try
            If _osv.IsWindowsXP = False Then
                Dim pt As Point
                ' The button's location is relative to the form, so it is turned into screen
                ' coordinates for the WiFi form's position.
                pt = Me.PointToScreen(sbWiFi.Location)
                Dim frmwifi As WiFi.frmWiFi = New WiFi.frmWiFi(TKProfile.ComputerSettings.SessionSettings.DontAllowWiFiChanges, pt.X, pt.Y, _wifiStatus.Available, TKProfile.ComputerSettings.SessionSettings.HideOpenConnectionsLink, False)
                frmwifi.Show()
            End If
        Catch ex As Exception
            Writelog($"exception showing splashscreen WiFi dialog: {ex.Message}", 1)
        End Try
    End Sub
End Class
