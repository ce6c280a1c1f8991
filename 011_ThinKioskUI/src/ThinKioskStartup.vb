Imports System.IO
Imports System.Text
Imports DevExpress.XtraSplashScreen
Imports Newtonsoft.Json
Imports PrileRex.Core.Products
Imports PrileRex.Core.Utils
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile

''' <summary>
''' The shell's start, run by My.Application: logging, the profile, the licence, the OS, the
''' connection to the machine service (whose requests reach ClientPipeServerCallback), the splash
''' screen and the main window; then the power action the window closed with.
''' </summary>
Friend Module ThinKioskStartup

    Public _frmWindow As frmWindow
    ''' <summary>Set by the main window once it has loaded; later instances are ignored until then.</summary>
    Public AcceptOtherInstances As Boolean = False

    Private _serviceClient As [Shared].Comms.CommsClient
    Private _closeDownWhileStarting As Boolean
    Private ReadOnly _pipeEncoding As New UnicodeEncoding(False, False)

    Friend Function Start(args As String()) As frmWindow
        SetupLogging()
        ' The event engine exists before anything logs or the service calls: a -debug switch below
        ' sends every log line to it, and the window's Load makes the one its handlers join.
        Eventy = New ClientEventEngine()
        ' The service is connected before the window's handlers join: a close-down it sends meanwhile is
        ' carried out once the window has loaded.
        _closeDownWhileStarting = False
        AddHandler Eventy.CloseDown, Sub() _closeDownWhileStarting = True
        ProductManager.SetProduct(ProductType.ThinKiosk)
        _osv = New OSDetection()
        LoadProfile(Globals.LocalProfileFilename)
        ConnectService()

        SplashScreenManager.ShowForm(GetType(frmSplashScreen))
        ' The window's first requests need the service up (a Windows service: under Mono the wait times out).
        Startup.WaitForService()
        _frmWindow = New frmWindow()
        AddHandler _frmWindow.Load, Sub() If _closeDownWhileStarting Then _frmWindow.BeginInvoke(New Action(AddressOf Eventy.RaiseCloseDown))
        _frmWindow.ProcessCommandLine(args, True)
        Return _frmWindow
    End Function

    ''' <summary>Reads the device profile file, validates its licence and makes its profile the active one.</summary>
    Friend Sub LoadProfile(fileName As String)
        Dim licenseString As String = Nothing
        If File.Exists(fileName) Then
            Dim deviceProfile = JsonConvert.DeserializeObject(Of PrileRex.Management.Interface.DeviceProfile)(File.ReadAllText(fileName))
            Globals.TKProfile = TKProfile.Import(deviceProfile.ProfileData, ProductType.ThinKiosk)
            ActiveProfileName = deviceProfile.ProfileName
            ActiveProfileRevision = deviceProfile.ProfileRevision
            licenseString = deviceProfile.LicenseString
        Else
            Writelog("No profile at " & fileName & ", using the default profile", 2)
            IHaveNoProfile = True
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
        End If

        Dim license As New LicenseHandler(ProductType.ThinKiosk, Nothing)
        license.ValidateLicense(If(licenseString, ""))
        Globals.IsEnterpriseLicensed = license.IsEnterpriseLicensed
        Globals.IsEnterprisePlusLicensed = license.IsEnterprisePlusLicensed
        Globals.IsEnterpriseLicenseExpired = license.IsEnterpriseLicenseExpired
        If license.License IsNot Nothing AndAlso license.License.IsValidLicense Then Licensing.ThinKioskLicense.License = license.License
    End Sub

    ''' <summary>Connects to the machine service; its requests are answered by DoPipeServerCallback2.</summary>
    Private Sub ConnectService()
        Try
            _serviceClient = New [Shared].Comms.CommsClient([Shared].Comms.CommsChannel.ServicePipeName,
                Sub() MachineServiceUnavailable = True,
                Function(data) _pipeEncoding.GetBytes(DoPipeServerCallback2(_pipeEncoding.GetString(data))))
            ProcessComms.ServiceComms = New ProcessComms(AddressOf _serviceClient.Send)
        Catch ex As Exception
            Writelog("Machine service unavailable: " & ex.Message, 1)
            MachineServiceUnavailable = True
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout) Nothing)
        End Try
    End Sub

    ''' <summary>Arguments of a later start go to the running window.</summary>
    Friend Sub NextInstance(args As String())
        If AcceptOtherInstances AndAlso _frmWindow IsNot Nothing Then
            _frmWindow.ProcessCommandLine(args, False)
        Else
            Writelog("Still starting, ignoring the arguments of another instance", 3)
        End If
    End Sub

    ''' <summary>Carries out the power action the main window closed with.</summary>
    Friend Sub AfterClose()
        If _serviceClient IsNot Nothing Then _serviceClient.Close()
        If _frmWindow Is Nothing OrElse Not _frmWindow.ClosePowerActionEnabled Then Return
        Dim force As Boolean = Not Globals.TKProfile.ComputerSettings.PowerOptions.DontForce
        Writelog("Close power action: " & _frmWindow.ClosePowerAction.ToString(), 3)
        Select Case _frmWindow.ClosePowerAction
            Case PowerAction.LogOff, PowerAction.LogOut
                PowerActions.Logoff(force)
            Case PowerAction.Restart
                PowerActions.Restart(force)
            Case PowerAction.Shutdown
                PowerActions.Shutdown(force)
            Case PowerAction.Lock
                Lock()
        End Select
    End Sub

    Public Sub Lock()
        PowerActions.Lock()
    End Sub

    ''' <summary>Starts the kiosk bar when the profile shows it.</summary>
    Public Sub LaunchTaskBar(uwp As Boolean, show As Boolean)
        If show Then TKTaskbar.Launch(uwp)
    End Sub

End Module
