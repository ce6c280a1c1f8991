Imports PrileRex.Core.Utils
Imports PrileRex.Connector.ClientEvents

Imports ThinKiosk.Networking.WiFi.Utils

Module Variables

    Public _osv As OSDetection

    Public sfReceiverCaption As String = "PrileRex Connector"

    ''' <summary>
    ''' VB array bounds are inclusive, so buffer(BufferSize) allocates BufferSize + 1 = 257 bytes.
    ''' </summary>
    Friend Class StateObject
        ' Client socket.
        Public workSocket As Net.Sockets.Socket = Nothing
        ' Size of receive buffer.
        Public Const BufferSize As Integer = 256
        ' Receive buffer.
        Public buffer(BufferSize) As Byte
        ' Received data string.
        Public sb As New System.Text.StringBuilder
    End Class

    Public publicculture As Globalization.CultureInfo
    Public UIThread As Integer
    Public Eventy As ClientEventEngine

    Public LoginOnStartup As Boolean = False
    ''' <summary>
    ''' processCommandLineLogin returns a new object or Nothing and never fills this one.
    ''' </summary>
    Public StartupLoginObject As New LogonAPIObject
    ''' <summary>
    ''' Fields may be Nothing, and processCommandLineLogin treats Nothing and empty alike as
    ''' missing.
    ''' </summary>
    Friend Class LogonAPIObject
        Public Property username As String
        Public Property password As String
        Public Property domain As String

        Public Sub New()

        End Sub
        Public Sub New(ByVal p_username As String, ByVal p_password As String, ByVal p_domain As String)
            username = p_username
            password = p_password
            domain = p_domain
        End Sub

        ''' <summary>
        ''' Sets fields to Nothing, not empty strings, so any later Length call needs a Nothing
        ''' check first.
        ''' </summary>
        Public Sub clear()
            username = Nothing
            password = Nothing
            domain = Nothing
        End Sub
    End Class

    Public Structure printer
        Public name As String
        Public sharedname As String
        Public portname As String
        Public drivername As String
        Public deviceid As String
        Public isShared As Boolean
        Public isdefault As Boolean
    End Structure

    ''' <summary>
    ''' These paths are built once, when the module is first used, and later changes to the
    ''' environment are not picked up. scrubconnectionfiles deletes every file directly in
    ''' ConnectionFileLocation.
    ''' </summary>
    Public ConnectionFileLocation As String = Environ("APPDATA") + "\PrileRex\ThinKiosk\ConnectionFiles"
    Public TempProfileLocation As String = Environ("temp") + "\LocalProfileCopy.xml"
    Public UserAppPath As String = "Software\ThinKiosk\AppShortcuts"

    Public machinelogpath As String = My.Application.Info.DirectoryPath + "\MachineService.log"

    Public userpath As String = "Software\ThinKiosk"
    Public moveable As Boolean = True
    Public AllowedToClose As Boolean = False

    Public MainUIHidden As Boolean = False

    Public LastSpokeToServer As Date
    Public PowerManagementSuppressionDay As Integer

    ''' <summary>
    ''' Windows paths ignore case, so this is the parent folder of ConnectionFileLocation.
    ''' </summary>
    Public tracedir As String = Environ("appdata") + "\prilerex\thinkiosk"

    Public DebugMode As Boolean = False
    Public startupDebug As Boolean = False
    Public pipestartup As Boolean = False
    Public pipestartupfinished As Boolean = False

    Public MachineServiceUnavailable As Boolean = False
    Public relaunch As Boolean = False
    Public TimerFirstTick As Boolean = True
    Public SMTPavailable As Boolean = False

    Friend Class BrokerDeviceSettings
        Public Property DontRequireRemoteControlPermission As Boolean
        Public Property RemoteControlWithoutPermissionOnTimeout As Boolean
        Public Property PerformClientCommandsSilently As Boolean
        Public Property RefreshProfileOnUIEnd As Boolean
    End Class

    ''' <summary>
    ''' LoadBrokerSettings resets the three permission flags before each load but leaves
    ''' RefreshProfileOnUIEnd at its previous value.
    ''' </summary>
    Public DeviceSettings As BrokerDeviceSettings = New BrokerDeviceSettings

    Public vcustomdisplaycommandenabled As Boolean = False
    Public vcustomdisplaycommandpath As String = ""

    Public sfcancellist As New List(Of String)

    Public IHaveNoProfile As Boolean = False
    Public haveirequestedaprofile As Boolean = False
    Public haveisentmytable As Boolean = False
    Public browserisdisposed As Boolean = False

    Public iLastSpokeToServer As Integer = 0

    Public superverbose As Boolean = False

    Public isDisconnected As Boolean = True
    Public ReconnectRetryCount As Integer = 0
    Public RetryInterval As Integer = 60

    Public FirstTickPowerManagement As Boolean = True
    Public PowerManagementSuppressed As Boolean = False

    Public AMI64Bit As Boolean = False

    Public splashhidden As Boolean = False

    Public _HideWin As ThinKiosk.Common.Windows.HideWin = New ThinKiosk.Common.Windows.HideWin

    Public RC_username As String = ""
    Public RC_password As String = ""
    Public RC_domain As String = ""

    ''' <summary>
    ''' Each level flag pairs with a havewarned flag below. BatteryStatus warns once while that flag
    ''' is set, and resetbatterywarnings clears both when charging is seen. Once nobattery is True,
    ''' BatteryStatus does nothing more.
    ''' </summary>
    Public batteryCritical As Boolean = False
    Public BatteryLow As Boolean = False
    Public nobattery As Boolean = False

    Public havewarnedaboutlowbattery As Boolean = False
    Public havewarnedaboutcriticalbattery As Boolean = False

    Public _wifiStatus As New WiFiStatus

    Public ActiveProfileName As String = ""
    Public ActiveProfileRevision As Integer = 0

    Public PowerActionInProgress As Boolean = False

    Public libregistered As Boolean = False

    Public hideappstabwhenlocking As Boolean = False
    Public hidebrowsertabwhenlocking As Boolean = False
    Public hidebottomtraywhenlocking As Boolean = False
    Public hidereceivertabwhenlocking As Boolean = False
    Public hidestatusbvarwhenlocking As Boolean = False


    Public hasshown As Boolean = False

    Public AppsTabAvailable As Boolean = False
    Public BrowserTabAvailable As Boolean = False
    Public autolaunchlist As New List(Of DevExpress.XtraEditors.TileItem)
    Public autolaunchadminlist As New List(Of DevExpress.XtraBars.BarButtonItem)
    Public autolaunchClientList As New List(Of DevExpress.XtraBars.BarButtonItem)
End Module
