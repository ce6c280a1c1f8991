' Sets up the kiosk's main ribbon window. The constructor applies skins and the UI language before
' the designer controls are built, then wires up the embedded browser, the icon, the
' macro-expanded ribbon text, download events and a DPI callback. SetLanguage picks the UI culture
' from a forced profile language or from the language last stored under the user's registry path.
' DPIMessage passes display scale requests to the service over IPC, and DoBeacons runs the beacon
' work on its own thread.
Imports System.Management
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraEditors.Controls
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Threading
Imports PrileRex.Core.Utils.RegistryHandler.GetValue
Imports System.ComponentModel
Imports PrileRex.Core.Utils
Imports PrileRex.Connector
Imports PrileRex.Connector.TypeManagement
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration
Imports PrileRex
Imports DevExpress.XtraBars
Imports PrileRex.Management.Interface.Client
Imports System.Web
Imports DevExpress.XtraTreeList
'Namespace: ThinKiosk.UI

Partial Friend Class frmWindow
    Inherits RibbonForm

    Dim highlightselection As Boolean = True

    Dim bRATimerStarted As Boolean = False

    Dim FormIsClosing As Boolean = False
    Dim FormIsMaximised As Boolean = False
    Dim FormCanReSize As Boolean = False
    Dim volumeChangeNotified As Boolean = False
    Dim SSLOverRideHoldDown As Boolean = False
    Dim iswifialwaysavailable As Boolean = False
    Dim hasloggedwifierror As Boolean = False

    Dim _showConnectorLogonOnVisible As Boolean = False

    Private _lastInputTime As UInteger = 0

    ''' <summary>
    ''' Packs the command, display name and value into an IPCData tagged SetPrimaryDisplayScale.
    ''' success reports whether the send-with-result call returned True, and the returned string is
    ''' read back from s1 of the same data object after the call.
    ''' </summary>
    Private Function DPIMessage(ByVal command As String, ByVal displayName As String, ByVal value As Integer, ByRef success As Boolean) As String

        Dim data As New IPCData()

        data.Command = [Shared].Comms.IPCCommand.SetPrimaryDisplayScale
        data.s1 = command
        data.s2 = displayName
        data.i1 = value
        success = False
        If ProcessComms.ServiceComms.ClientSend2WithResult(data, 0) Then
            success = True
        End If
        Return data.s1
    End Function

    Public Sub New()

        InitSkins()
        ' Runs before InitializeComponent so the chosen culture is already current when the
        ' designer code loads localized resources.
        SetLanguage()
        ' This call is required by the designer.
        InitializeComponent()

        'register host
        webBrowserControl.RegisterAsHost()

        If PrileRex.Core.Products.ProductManager.IsEnabled(PrileRex.Core.Products.ProductCapabilities.Windows) Then Me.Icon = My.Resources.SRW Else Me.Icon = My.Resources.ThinKiosk

        RibbonPageGroup3.Text = Configuration.Macros.ExpandMacros(RibbonPageGroup3.Text)

        AddHandler ThinKiosk.Web.DownloadManager.DownloadStarted, AddressOf OnDownloadManagerDownloadStarted

        ' Hands DPIMessage to the display scaling helper, so its scale requests travel through the
        ' service pipe.
        ThinKiosk.Display.DpiScalingClientHelper2._sendPipeMessage = AddressOf DPIMessage
    End Sub

    Public Sub SetLanguage()
        Dim bLanguageChange As Boolean = False
        Dim strLanguage As String = ""

        If Common.Globals.TKProfile.Appearance.Language.UseLanguage.Enabled Then
            Dim force As String = Common.Globals.TKProfile.Appearance.Language.UseLanguage.Data.ToString.ToLowerInvariant
            Misc.Writelog("Forcing language to : " & force, 5)

            ' Remove(2) keeps only the first two characters of the culture name, so "en-GB"
            ' becomes "en" and is compared with the lowercased forced value.
            If Not Thread.CurrentThread.CurrentUICulture.ToString.ToLowerInvariant.Remove(2) = force Then
                bLanguageChange = True
                strLanguage = force
            End If

        ElseIf Common.Globals.TKProfile.Appearance.Language.RetainLastLanguage Then

            Dim prevLanguage As String = ""
            Try
                ' A missing or unreadable value becomes an empty string, which the length check
                ' below skips.
                prevLanguage = GetStringValue(False, Variables.userpath, "LastLanguage", False)
            Catch ex As Exception
                prevLanguage = ""
            End Try

            ' Only a two-letter code is applied, matching the two-letter prefix taken from the
            ' current culture.
            If prevLanguage.Length = 2 Then
                If Not Thread.CurrentThread.CurrentUICulture.ToString.ToLowerInvariant.Remove(2) = prevLanguage.ToLowerInvariant() Then
                    bLanguageChange = True
                    strLanguage = prevLanguage
                End If
            End If

        End If

        If bLanguageChange Then
            ' The thread's UI culture and the shared publicculture are both set to the same
            ' language.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(strLanguage)
            ThinKiosk.Common.Variables.publicculture = New System.Globalization.CultureInfo(strLanguage)
        End If

    End Sub

    Public Sub SetSplashScreen(ByVal frmSplashScreen As frmSplashScreen)
        _frmSplashScreen = frmSplashScreen
    End Sub

    Public Sub DoBeacons(ByVal wait As Boolean)
        Dim beaconthread As New System.Threading.Thread(AddressOf BeaconsThread)
        beaconthread.Start()
        ' When wait is True the caller blocks until the beacon thread finishes; otherwise it
        ' returns at once.
        If wait Then beaconthread.Join()
    End Sub

End Class
