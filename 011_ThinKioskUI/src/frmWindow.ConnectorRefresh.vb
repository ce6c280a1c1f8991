' Enumerates VDI resources through the shared _thinkioskConector, reloads them, waits for new
' windows after a launch, checks logons against LDAP, and powers off the launching resource.
' ConnectResources prepares the connector with protocol options, site credentials and the enabled
' connectors, then fills _resourcesList. RefreshResources later reloads that list from the same
' connector. Failures are kept in fields rather than thrown: _connectorVerifyResult holds a
' credential error and _powerOffFailureReason holds a power-off error, and each is set whenever
' its method returns False. Progress is shown through captions on _connectordesktoplaunching.
Imports DevExpress.XtraBars.Ribbon
Imports ThinKiosk.Common
Imports ThinKiosk.Connector
Imports ThinKiosk.Resources

Partial Class frmWindow
    Inherits RibbonForm

    ''' <summary>
    ''' Non-Nothing means credential verification failed, and ConnectResources returns False in that
    ''' case.
    ''' </summary>
    Private _connectorVerifyResult As String
    Private _powerOffFailureReason As String

    Private Async Function ConnectResources(ct As Threading.CancellationToken) As Task(Of Boolean)
        _connectordesktoplaunching.SetDescription(Language.Strings.PleaseWait)
        Dim connectWithResources As Boolean = False
        ' Any enabled WVD or AVD connector switches on resource mode: the credential check below
        ' is skipped, and other connector types are dropped unless AllowOtherConnectorsWithWVD is
        ' set.
        If Globals.TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c) c.Enabled AndAlso (c.Type = Configuration.Profile.ConnectorType.WVD OrElse c.Type = Configuration.Profile.ConnectorType.AVD)) IsNot Nothing Then
            connectWithResources = True
        End If

        If (Not connectWithResources AndAlso _connectorCredentials IsNot Nothing) Then
            'Refresh credentials
            _connectordesktoplaunching.SetCaption(Language.Strings.LDAPStoreConnecting)

            'Verify connector credentials
            _connectorVerifyResult = Await ConnectorVerifyCredentials(_connectorCredentials)
            ' A non-Nothing result is the error text, and returning here stops before any
            ' connector is added or enumerated.
            If _connectorVerifyResult IsNot Nothing Then
                Return False
            End If
        End If

        _connectordesktoplaunching.SetCaption(Language.Strings.ResourceEnum)

        'Set SSL Options
        If Globals.TKProfile.Applications.VDIConnectors.DisableSSL30 Then
            ' A failure to turn off a protocol is only logged as a warning, and enumeration
            ' carries on.
            Try
                _thinkioskConector.DisableSSL30()
            Catch ex As Exception
                Misc.Writelog("Failed to disable SSL 3.0 support - " & ex.Message, LogLevel.Warning)
            End Try
        End If
        If Globals.TKProfile.Applications.VDIConnectors.DisableTLS10 Then
            Try
                _thinkioskConector.DisableTLS10()
            Catch ex As Exception
                Misc.Writelog("Failed to disable TLS 1.0 support - " & ex.Message, LogLevel.Warning)
            End Try
        End If

        ' Site credentials, when present, are applied before any connector is added, with
        ' _launchingUsingSiteCredPrioritizeOverPC passed through as the last argument.
        If _launchingUsingSiteCred IsNot Nothing Then _thinkioskConector.SetCredentials(_launchingUsingSiteCred.username, _launchingUsingSiteCred.password, _launchingUsingSiteCred.domain, _launchingUsingSiteCredPrioritizeOverPC)

        'thinkiosk connectors
        For Each connector As Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
            If connector.Enabled Then
                ' Say a WVD connector is enabled and AllowOtherConnectorsWithWVD is False: a
                ' non-WVD, non-AVD connector is logged and skipped, while the WVD connector itself
                ' is added.
                If connector.Type <> Configuration.Profile.ConnectorType.WVD AndAlso connector.Type <> Configuration.Profile.ConnectorType.AVD And connectWithResources AndAlso Not Globals.TKProfile.Applications.VDIConnectors.AllowOtherConnectorsWithWVD Then
                    Misc.Writelog("Disabling Connector " & connector.Primary.Name & " as a WVD connector is enabled", LogLevel.Warning)
                Else
                    ' The second argument is True only for connectors listed in
                    ' _UseSecondaryBrokers.
                    _thinkioskConector.AddConnector(connector, _UseSecondaryBrokers.Contains(connector), Variables.ConnectionFileLocation)
                End If
            End If
        Next

        ' False asks for a non-forced fetch, unlike RefreshResources, which passes _forceRefresh.
        _resourcesList = Await _thinkioskConector.GetResourcesAsync(False)

        Return True
    End Function

    ''' <summary>
    ''' Adds no connectors of its own and relies on those ConnectResources already gave to
    ''' _thinkioskConector.
    ''' </summary>
    Private Async Function RefreshResources(ct As Threading.CancellationToken) As Task(Of Boolean)
        _resourcesList = Await _thinkioskConector.GetResourcesAsync(_forceRefresh)
        Return True
    End Function

    ''' <summary>
    ''' Blocks the calling thread, checking once a second for up to ten passes. It stops early once
    ''' the process shows more windows than preLaunchWindows held.
    ''' </summary>
    Private Sub WaitForPostLaunchWindows(processName As String, exactMatch As Boolean, preLaunchWindows As List(Of ThinKiosk.Common.Windows.LaunchWindow))
        For i As Integer = 0 To 9
            Dim postLaunchWindows As New List(Of ThinKiosk.Common.Windows.LaunchWindow)
            Threading.Thread.Sleep(1000)
            Try
                ' If the lookup throws, the list stays empty for that pass, so the loop keeps
                ' waiting.
                postLaunchWindows = ThinKiosk.Common.Windows.LaunchDetection.GetWindows(processName, exactMatch)
            Catch ex As Exception
                Misc.Writelog("Exception in getting PostLaunch Windows List - " & ex.Message, LogLevel.Warning)
            End Try
            If postLaunchWindows.Count > preLaunchWindows.Count Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the logon passes or validation is skipped, otherwise the error text; an
    ''' exception returns its message.
    ''' </summary>
    Private Function ValidateLDAPLogon(logon As Variables.LogonAPIObject) As String
        Try
            Dim validationError As String = ""
            ' And evaluates both operands, so ValidateLDAPSettings runs even when
            ' ValidateConnectorLogins is off.
            If Globals.TKProfile.Applications.LDAPIntegration.ValidateConnectorLogins And ThinKioskCode.ValidateLDAPSettings() Then
                Misc.Writelog("Performing LDAP validation", LogLevel.Debug)
                Dim ldapUsername As String = logon.username
                If Globals.TKProfile.Applications.LDAPIntegration.PrependDomainToUsername Then
                    ldapUsername = logon.domain & "\" & logon.username
                End If
                ' The expiry check uses the bare username and the configured LDAP account. The
                ' credential check below uses ldapUsername, which with PrependDomainToUsername
                ' turns domain CORP and user jdoe into CORP\jdoe.
                If LDAPHelper.HasADAccountExpired(logon.username, Globals.TKProfile.Applications.LDAPIntegration.Username, Globals.TKProfile.Applications.LDAPIntegration.Password, logon.domain, Globals.TKProfile.Applications.LDAPIntegration.Secure) Then
                    Misc.Writelog("Password expired, or password must be changed before logging on (773)", LogLevel.Warning)
                    Return "Password expired, or password must be changed before logging on (773)."
                End If
                If Not PrileRex.Core.Security.Ldap.ValidateCredentials(ldapUsername, logon.password, logon.domain, validationError, Globals.TKProfile.Applications.LDAPIntegration.Secure) Then
                    Misc.Writelog("Could Not validate LDAP details: " & validationError.ToString(), LogLevel.Warning)
                    Return validationError
                End If
                Return Nothing
            End If
            Misc.Writelog("LDAP Validation skipped", LogLevel.Info)
            Return Nothing
        Catch ex As Exception
            Misc.Writelog("Exception in LDAP validation:" & ex.Message, LogLevel.Warning)
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the connector reports success; a failed result or an exception stores
    ''' its reason in _powerOffFailureReason.
    ''' </summary>
    Private Async Function TryPowerOffResource(ct As Threading.CancellationToken) As Task(Of Boolean)
        Dim currentResource As PrileRex.Connector2.IResource = _launchingResource.Resource

        Try
            'Update screen
            _connectordesktoplaunching.SetCaption(Language.Strings.PoweringOff & " " & currentResource.Name)
            _connectordesktoplaunching.SetDescription(Language.Strings.PleaseWait)

            'Power off
            Dim result As PrileRex.Connector2.ResourceRebootResult = Await _thinkioskConector.PowerOffResource(currentResource)
            If result.Success Then
                Return True
            Else
                _powerOffFailureReason = result.ResultReason
                Return False
            End If
        Catch ex As Exception
            _powerOffFailureReason = ex.Message
        End Try
        Return False
    End Function
End Class
