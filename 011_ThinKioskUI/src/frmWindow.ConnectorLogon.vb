' Runs the connector logon, resource refresh and post-logon launch logic for the kiosk's main
' window. ConnectorShowLogon decides how credentials are obtained and then calls ConnectorDoLogon.
' ConnectorDoLogon runs the connector logon and resource enumeration on a frmAction worker, deals
' with password expiry, and shows errors through ConnectorDisplayErrors. It then turns the
' resources returned by FilterResources into tiles and hands them to ConnectorWorkspaceControl,
' which reconnects or auto-launches a resource. The methods share form-level state:
' _connectorCredentials, _connectorLoggedOn, _resourcesList, _connectorVerifyResult and the
' _thinkioskConector instance whose Exceptions list each step reads after a logon or refresh.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports ThinKiosk.Common
Imports ThinKiosk.Common.UI
Imports ThinKiosk.Configuration
Imports ThinKiosk.Connector
Imports ThinKiosk.Resources.Language
Imports PrileRex.Connector2
Imports PrileRex.Core.Utils
Imports PrileRex.Management.Interface.Client
Imports TKCommon = ThinKiosk.Common
Imports TKConfiguration = ThinKiosk.Configuration


Partial Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Returns True when the user must be asked for credentials, and False when every enabled
    ''' connector can log on silently with the current Windows identity.
    ''' </summary>
    Function ConnectorLoginRequired() As Boolean
        Dim nonSSOEnabled As Boolean = False
        ' Any enabled Receiver connector forces a prompt, whatever the SSO settings on other
        ' connectors.
        If TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c As ThinKiosk.Configuration.Profile.Connector) c.Enabled AndAlso c.Type = ThinKiosk.Configuration.Profile.ConnectorType.Receiver) IsNot Nothing Then
            Return True
        End If
        ' MCS connectors are skipped, so a profile whose enabled connectors are all MCS returns
        ' False. For example, two enabled connectors, one with SSO and one without, give True.
        For Each connector As ThinKiosk.Configuration.Profile.Connector In TKProfile.Applications.VDIConnectors.Connectors
            If connector.Type <> ThinKiosk.Configuration.Profile.ConnectorType.MCS AndAlso connector.Enabled Then
                ' Connectors listed in _UseSecondaryBrokers are judged by their Secondary
                ' settings, and all others by Primary.
                If _UseSecondaryBrokers.Contains(connector) Then
                    If Not connector.Secondary.SSOEnabled Then
                        nonSSOEnabled = True
                    End If
                Else
                    If Not connector.Primary.SSOEnabled And Not connector.Type = Profile.ConnectorType.Receiver Then
                        nonSSOEnabled = True
                    End If
                End If
            End If
        Next
        ' The result is logged at level 5 before it is returned.
        Writelog(String.Format("ConnectorLoginRequired : {0}", nonSSOEnabled), 5)
        Return nonSSOEnabled
    End Function

    ''' <summary>
    ''' Entry point for a connector logon. It either defers the prompt, obtains credentials in one
    ''' of several ways, or logs on straight away with the current Windows identity.
    ''' </summary>
    Sub ConnectorShowLogon()
        ' A modal prompt cannot be shown while the main window is hidden, so the request is
        ' recorded in _showConnectorLogonOnVisible and the method returns.
        If Not TKProfile.Applications.LoginOptions.NonModal And Not Visible Then
            _showConnectorLogonOnVisible = True
            Exit Sub
        End If

        ' Does nothing while a connector login form is already open, so repeated calls do not
        ' stack a second prompt.
        If Not frmConnectorLogin.FormVisible Then
            ' Connector logon requires an enterprise licence. Without one, an error box is raised
            ' and nothing else runs.
            If Not TKCommon.Globals.IsEnterpriseLicensed Then
                RaiseMsgBox(Strings.LicenseErrTitle, Strings.ConnectorLicensingError, 2)
                Exit Sub
            End If

            ' With no enabled connector, the method silently does nothing.
            If TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c As ThinKiosk.Configuration.Profile.Connector) c.Enabled) IsNot Nothing Then
                ' ConnectorDoMOTD must return True before the logon continues. A False result
                ' stops here without any message.
                If ConnectorDoMOTD() Then
                    ' Location beacons are processed before the logon when the profile asks for
                    ' it.
                    If TKProfile.Applications.LoginOptions.CheckLocationBeaconsAtLogin Then
                        DoBeacons(True)
                    End If
                    ' When every enabled connector supports SSO, no prompt is shown and
                    ' ConnectorDoLogon runs with no arguments, which means the current Windows
                    ' identity.
                    If Not ConnectorLoginRequired() Then
                        ConnectorDoLogon()
                        Exit Sub
                    Else
                        ' Receiver takes priority: its own web logon supplies the domain, username
                        ' and code. The logon only goes ahead when that dialog returns True.
                        If TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c As ThinKiosk.Configuration.Profile.Connector) c.Enabled AndAlso c.Type = ThinKiosk.Configuration.Profile.ConnectorType.Receiver) IsNot Nothing Then
                            Dim domain As String = Nothing
                            Dim username As String = Nothing
                            Dim authCode As String = Nothing
                            ' The values returned by ShowWVDLogon are handed to ConnectorDoLogon.
                            ' The domain fills its second, authCode, parameter.
                            If ThinKiosk.Web.WVDLogin.WVDLogin.ShowWVDLogon(Me, TKProfile, domain, username, authCode) Then
                                ConnectorDoLogon(New Variables.LogonAPIObject(username, authCode, Nothing), domain)
                            End If
                        ElseIf TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c As ThinKiosk.Configuration.Profile.Connector) c.Enabled AndAlso c.Type = ThinKiosk.Configuration.Profile.ConnectorType.MCS) IsNot Nothing Then
                            ' An MCS connector logs on directly only when it is the single
                            ' connector configured. With more connectors, this branch does
                            ' nothing.
                            If TKProfile.Applications.VDIConnectors.Connectors.Count = 1 Then ConnectorDoLogon() : Exit Sub
                        Else
                            Dim conLogin As frmConnectorLogin
                            ' In modal mode the login form blocks, and the logon runs only on OK.
                            ' In non-modal mode the form is shown with tilecApps and this method
                            ' returns without logging on.
                            If Not TKProfile.Applications.LoginOptions.NonModal Then
                                conLogin = New frmConnectorLogin
                                If conLogin.ShowDialog = DialogResult.OK Then ConnectorDoLogon(New Variables.LogonAPIObject(conLogin.Username, conLogin.Password, conLogin.Domain))
                            Else
                                conLogin = New frmConnectorLogin(tilecApps)
                                conLogin.Show()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Performs the connector logon, enumerates resources and builds tiles. logonObject Nothing
    ''' means the current Windows identity from environment variables. The method may call itself
    ''' again after a password change.
    ''' </summary>
    Sub ConnectorDoLogon(Optional logonObject As Variables.LogonAPIObject = Nothing, Optional authCode As String = Nothing)
        Dim frmAction As frmAction
        Dim AsyncResources As List(Of PrileRex.Connector2.IResource)
        Dim AsyncError As String
        ' The whole logon repeats only when ConnectorDisplayErrors returns True, which happens
        ' after the user agrees to the AVD subscription and the connectors are cleared.
        Do
            ' The licence, enabled-connector and MOTD checks are repeated on every pass of the
            ' loop, not only on the first.
            If Not TKCommon.Globals.IsEnterpriseLicensed Then
                RaiseMsgBox(Strings.LicenseErrTitle, Strings.ConnectorLicensingError, 2)
                Exit Sub
            End If
            If TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c As ThinKiosk.Configuration.Profile.Connector) c.Enabled) IsNot Nothing Then
                If ConnectorDoMOTD() Then
                    ' Credentials from any earlier logon are cleared first, so later steps see
                    ' only this attempt's values.
                    _connectorCredentials = Nothing

                    ' A copy of the supplied credentials is kept for the password-change and
                    ' retain-username steps. An IPC alert of kind 10 carrying the user and domain
                    ' is sent to the service.
                    If logonObject IsNot Nothing Then
                        _connectorCredentials = New Variables.LogonAPIObject(logonObject.username, logonObject.password, logonObject.domain)
                        Dim ipcAuth As New IPCData With {.Command = [Shared].Comms.IPCCommand.DisplayNotifAlert, .i1 = 10, .s1 = logonObject.username, .s2 = logonObject.domain}
                        ProcessComms.ServiceComms.ClientSend2(ipcAuth, 0)
                    Else
                        ' With no explicit credentials, the alert reports the USERNAME and
                        ' USERDOMAIN environment values, and _connectorCredentials stays Nothing.
                        Dim ipcAuth As New IPCData With {.Command = [Shared].Comms.IPCCommand.DisplayNotifAlert, .i1 = 10, .s1 = Environ("Username"), .s2 = Environ("UserDomain")}
                        ProcessComms.ServiceComms.ClientSend2(ipcAuth, 0)
                    End If

                    ' A fresh result list and action form are created on each pass, so a retried
                    ' pass does not see the previous pass's resources or error.
                    AsyncResources = New List(Of PrileRex.Connector2.IResource)
                    frmAction = New frmAction
                    AsyncError = Nothing
                    ' Cancel is hidden on the progress form, so the worker normally ends with OK
                    ' or with the Abort set inside it.
                    frmAction.ShowCancel(False, False)
                    ' The action form is published in _connectordesktoplaunching, where other code
                    ' in the class can reach it while the logon runs.
                    _connectordesktoplaunching = frmAction
                    ' The lambda runs the blocking work behind the action form. Waiting on .Result
                    ' inside it keeps ConnectResources synchronous with the dialog.
                    Dim retAction As DialogResult = frmAction.ShowDialogWithAction(Sub()
                                                                                       If logonObject IsNot Nothing Then
                                                                                           _thinkioskConector.Logon(logonObject.username, logonObject.password, logonObject.domain, authCode)
                                                                                           ' A failed explicit logon records
                                                                                           ' _connectorVerifyResult as AsyncError and forces
                                                                                           ' Abort. The abort handling below then logs off and
                                                                                           ' may offer a password change.
                                                                                           If Not ConnectResources(Threading.CancellationToken.None).Result Then
                                                                                               AsyncError = _connectorVerifyResult
                                                                                               frmAction.DialogResult = DialogResult.Abort
                                                                                               Exit Sub
                                                                                           End If
                                                                                       Else
                                                                                           _thinkioskConector.Logon(Environ("Username"), Nothing, Environ("UserDomain"), Nothing)
                                                                                           ' A failed Windows-identity logon records the error
                                                                                           ' but does not abort. It falls through to the
                                                                                           ' all-connectors check and the normal error display.
                                                                                           If Not ConnectResources(Threading.CancellationToken.None).Result Then
                                                                                               AsyncError = _connectorVerifyResult
                                                                                           Else
                                                                                               ' After a successful SSO logon, an expiring password
                                                                                               ' aborts with no AsyncError, so the abort branch
                                                                                               ' logs off silently.
                                                                                               If _thinkioskConector.PasswordExpiring Then
                                                                                                   frmAction.DialogResult = DialogResult.Abort
                                                                                                   Exit Sub
                                                                                               End If
                                                                                           End If
                                                                                       End If
                                                                                       ' When every connector rejected authentication,
                                                                                       ' AsyncResources stays the empty list created above.
                                                                                       If _thinkioskConector.AuthenticationFailedAllConnectors Then
                                                                                           Exit Sub
                                                                                       End If
                                                                                       ' The worker finishes by taking the list that
                                                                                       ' ConnectResources left in _resourcesList.
                                                                                       AsyncResources = _resourcesList
                                                                                   End Sub, Me, 0)

                    ' Cancel ends the logon with no cleanup.
                    If retAction = DialogResult.Cancel Then
                        Exit Sub
                    ElseIf retAction = DialogResult.Abort Then
                        ' The credentials are captured before _connectorCredentials is cleared,
                        ' because the password-change form below needs them.
                        Dim lu, lp, ld As String
                        lu = _connectorCredentials?.username
                        lp = _connectorCredentials?.password
                        ld = _connectorCredentials?.domain
                        _connectorCredentials = Nothing
                        ' A failed logon has ended an earlier one's connectors: the shell logs that one off too.
                        If _connectorLoggedOn Then ConnectorLogoff() Else _thinkioskConector.Logout()
                        ' An error message is shown only when the worker recorded AsyncError. A
                        ' plain Abort, such as an expiring SSO password, just logs off.
                        If AsyncError IsNot Nothing Then
                            XtraMessageBox.Show(Strings.LDAPCredentialError & " " & AsyncError, Strings.ErrorEnumResources, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' The change-password form is offered only when LDAP integration is
                            ' enabled and valid and the error text contains "773". It is prefilled
                            ' with the failed username and password.
                            If TKProfile.Applications.LDAPIntegration.Enabled And ValidateLDAPSettings() And AsyncError.Contains("773") Then
                                Dim frmChange As New frmChangePwd
                                frmChange.teusername.Text = lu
                                frmChange.tecurpassword.Text = lp
                                frmChange.ShowDialog()
                                If frmChange.changed Then
                                    ' A successful change is retried through a recursive call with
                                    ' the new password and the original domain, but only if the
                                    ' profile allows it.
                                    If TKProfile.Applications.LDAPIntegration.RetryLoginAfterPasswordChange Then
                                        ConnectorDoLogon(New Variables.LogonAPIObject(frmChange.teusername.Text, frmChange.tenewpassword.Text, ld))
                                    End If
                                End If
                            End If
                        End If
                        Exit Sub
                    Else
                        ' On a successful logon, an expiring password can be announced. For
                        ' example, with daysLeft 3, "{D}" in AccountPasswordExpiring becomes "3".
                        If TKProfile.Applications.VDIConnectors.PromptWhenPasswordExpiring Then
                            Dim daysLeft As Integer
                            If _thinkioskConector.PasswordExpiring(daysLeft) Then
                                Dim msg = Strings.AccountPasswordExpiring.Replace("{D}", daysLeft.ToString)
                                Dim btns As MessageBoxButtons = MessageBoxButtons.OK
                                ' A password change is offered as Yes/No only when LDAP
                                ' integration is usable. Otherwise the box is informational with
                                ' OK only.
                                If TKProfile.Applications.LDAPIntegration.Enabled And ValidateLDAPSettings() Then
                                    msg += vbNewLine & vbNewLine & Strings.AccountPasswordChange
                                    btns = MessageBoxButtons.YesNo
                                End If
                                Dim userResponse = XtraMessageBox.Show(msg, "PrileRex Connector", btns, MessageBoxIcon.Information)
                                If userResponse = DialogResult.Yes Then
                                    Dim pwreset As New frmChangePwd
                                    pwreset.teusername.Text = _connectorCredentials.username
                                    pwreset.tecurpassword.Text = _connectorCredentials.password
                                    pwreset.ShowDialog()
                                    ' After a change, the current session is logged out and a
                                    ' fresh logon runs with the new password. This call then
                                    ' returns so no tiles are built twice.
                                    If pwreset.changed Then
                                        _thinkioskConector.Logout()
                                        ConnectorDoLogon(New Variables.LogonAPIObject(pwreset.teusername.Text, pwreset.tenewpassword.Text, _connectorCredentials.domain))
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' A cancelled task in any connector ends the logon with a logout and no error
                    ' display, skipping the loop condition.
                    If _thinkioskConector.Exceptions.Find(Function(c As ThinKiosk.Connector.ConnectorException) TypeOf c.Exception Is TaskCanceledException) IsNot Nothing Then
                        _thinkioskConector.Logout()
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

        Loop While ConnectorDisplayErrors(AsyncResources.Count, _thinkioskConector.Exceptions)
        ' Checked after the loop: a failed authentication that produced no resources and whose
        ' reason is an expired or must-change password.
        If _thinkioskConector.AuthenticationFailed And AsyncResources.Count = 0 Then
            If _thinkioskConector.AuthenticationFailedReason = AuthFailedReason.PasswordExpired Or _thinkioskConector.AuthenticationFailedReason = AuthFailedReason.PasswordMustChange Then
                ' Without usable LDAP integration, this block is skipped and the generic failure
                ' handling below runs.
                If TKProfile.Applications.LDAPIntegration.Enabled And ValidateLDAPSettings() Then
                    Dim pwreset As New frmChangePwd
                    pwreset.teusername.Text = _connectorCredentials?.username
                    pwreset.tecurpassword.Text = _connectorCredentials?.password
                    pwreset.ShowDialog()
                    If pwreset.changed Then
                        If TKProfile.Applications.LDAPIntegration.RetryLoginAfterPasswordChange Then
                            _thinkioskConector.Logout()
                            ConnectorDoLogon(New Variables.LogonAPIObject(pwreset.teusername.Text, pwreset.tenewpassword.Text, _connectorCredentials?.domain))
                            Exit Sub
                        End If

                    End If
                    ' Reached when the change was not made or retry is disabled. The session is
                    ' logged out and no tiles are built.
                    _thinkioskConector.Logout()
                    Exit Sub
                End If
            End If
        End If

        ' No resources together with at least one exception counts as a failed logon. The earlier
        ' session is ended, and the prompt reopens only for explicit credentials when
        ' ShowAfterFailedLogin is set.
        If AsyncResources.Count = 0 And _thinkioskConector.Exceptions.Count > 0 Then
            If _connectorLoggedOn Then ConnectorLogoff() Else _thinkioskConector.Logout()
            If _connectorCredentials IsNot Nothing And TKProfile.Applications.LoginOptions.ShowAfterFailedLogin Then
                bbiReceiverLogin.PerformClick()
            End If
        Else
            'filter resource list
            AsyncResources = FilterResources(AsyncResources)

            ' A logon with no logoff before it replaces the earlier logon's tiles.
            If _connectorLoggedOn Then ClearTileItems()
            ' Reached also with zero resources and no exceptions, in which case no tiles are
            ' added.
            ConnectorAddResourceTiles(AsyncResources)
            ' With a Windows-identity logon, the credentials are built from the connector's
            ' reported username with no password or domain. With explicit credentials, the
            ' connector's username and domain replace the typed ones.
            If _connectorCredentials Is Nothing Then
                If Not String.IsNullOrEmpty(_thinkioskConector.Username) Then
                    _connectorCredentials = New Variables.LogonAPIObject(_thinkioskConector.Username, Nothing, Nothing)
                End If
            Else
                _connectorCredentials.domain = _thinkioskConector.Domain
                _connectorCredentials.username = _thinkioskConector.Username
            End If
            ' Partial success still counts as logged on: this check fails only when every
            ' connector failed authentication.
            If Not _thinkioskConector.AuthenticationFailedAllConnectors Then
                ConnectorSetLoggedOn()
                Try
                    If _connectorCredentials IsNot Nothing Then
                        If TKProfile.Applications.LoginOptions.RetainLastUsername Then
                            Writelog("Retaining connector username ", 5)
                            ' The retained values go to the registry under Variables.UserAppPath
                            ' as LastUserName, LastDomain and LastUserPassword. The domain is
                            ' written only when it is non-empty.
                            RegistryHandler.SetValue.SetStringValue(False, Variables.UserAppPath, "LastUserName", _connectorCredentials.username, False, True)
                        End If

                        If TKProfile.Applications.LoginOptions.RetainLastDomainname Then
                            If Not String.IsNullOrEmpty(_connectorCredentials.domain) Then
                                Writelog("Retaining connector domain ", 5)
                                RegistryHandler.SetValue.SetStringValue(False, Variables.UserAppPath, "LastDomain", _connectorCredentials.domain, False, True)
                            End If
                        End If

                        If TKProfile.Applications.LoginOptions.RetainLastUserPassword Then
                            ' Retain last connector user password
                            Dim retainedCredentials = PrileRex.Core.Security.Squiggles2.SymDeserialiseKey(TKCommon.Globals.TKIconData)
                            ' The password is stored as the output of Squiggles2.SymEncrypt, keyed
                            ' with the value that SymDeserialiseKey builds from
                            ' TKCommon.Globals.TKIconData.
                            Dim encryptedBlob = PrileRex.Core.Security.Squiggles2.SymEncrypt(_connectorCredentials.password, retainedCredentials)
                            Writelog("Retaining connector passowrd ", 5)
                            RegistryHandler.SetValue.SetStringValue(False, Variables.UserAppPath, "LastUserPassword", encryptedBlob, False, True)
                        End If
                    End If
                Catch ex As Exception
                    ' A failure while storing the values is only logged at level 3. The logon
                    ' still counts, and workspace control still runs.
                    Writelog("exception caught commiting retained details for connector: " & ex.Message, 3)
                End Try
                ' Workspace control receives the filtered list, so auto-launch considers only the
                ' resources that have tiles.
                ConnectorWorkspaceControl(AsyncResources)
            Else
                ' When all connectors failed authentication, the tiles were already added above.
                ' The connector is logged out, and the prompt may reopen.
                _thinkioskConector.Logout()
                If _connectorCredentials IsNot Nothing And TKProfile.Applications.LoginOptions.ShowAfterFailedLogin Then
                    bbiReceiverLogin.PerformClick()
                End If
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-enumerates resources for a logged-on session and rebuilds the tiles. removeWVDV2 forces a
    ''' refresh and suppresses the error display.
    ''' </summary>
    Public Sub ConnectorRefreshResources(Optional removeWVDV2 As Boolean = False)
        Dim frmAction As frmAction
        Dim AsyncResources As List(Of PrileRex.Connector2.IResource)

        ' Does nothing unless a connector session is logged on.
        If _connectorLoggedOn Then
            AsyncResources = New List(Of PrileRex.Connector2.IResource)
            frmAction = New frmAction
            frmAction.SetDescription(Strings.PleaseWait)
            frmAction.SetCaption(Strings.ResourceEnum)

            If frmAction.ShowDialogWithAction(Sub()
                                                  ' _forceRefresh is set inside the worker just before
                                                  ' RefreshResources runs, so that call sees the
                                                  ' requested value.
                                                  _forceRefresh = removeWVDV2
                                                  RefreshResources(Threading.CancellationToken.None).Wait()
                                                  ' The refreshed _resourcesList is copied by AddRange
                                                  ' into the local list the worker filled.
                                                  AsyncResources.AddRange(_resourcesList)
                                              End Sub,
                                              Me, 0) = DialogResult.OK Then
                ' The return value of ConnectorDisplayErrors is ignored here, so the AVD subscribe
                ' answer does not retry the refresh.
                If Not removeWVDV2 Then
                    ConnectorDisplayErrors(AsyncResources.Count, _thinkioskConector.Exceptions)
                End If

                If AsyncResources IsNot Nothing Then
                    'filter resource list
                    AsyncResources = FilterResources(AsyncResources)
                    ' Unlike the logon path, existing tiles are always cleared before the
                    ' refreshed ones are added.
                    ClearTileItems()
                    ConnectorAddResourceTiles(AsyncResources)
                    ' Workspace control runs after a refresh unless DontOnResourceRefresh is set,
                    ' so a refresh can reconnect or auto-launch a resource.
                    If Not TKProfile.Applications.WorkspaceControl.DontOnResourceRefresh Then ConnectorWorkspaceControl(AsyncResources)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses at most one resource to launch after logon or refresh. Reconnectable sessions come
    ''' first, then a single-resource auto-launch, then name-based auto-launch.
    ''' </summary>
    Private Sub ConnectorWorkspaceControl(resources As List(Of PrileRex.Connector2.IResource))
        Writelog("Doing workspace control", 5)
        Dim reconnectList As List(Of PrileRex.Connector2.IResource)
        Dim rshown As Boolean = False
        Dim launchResource As Boolean = False
        Dim resourceToLaunch As PrileRex.Connector2.IResource = Nothing
        ' Only resources reporting ReconnectAvailable are reconnect candidates.
        reconnectList = resources.FindAll(Function(c As PrileRex.Connector2.IResource) c.ReconnectAvailable)

        Writelog("Resource  count = " + resources.Count.ToString(), 5)
        Writelog("Reconnect count = " + reconnectList.Count.ToString(), 5)

        ' Several reconnectable sessions always go to the picker. A single one is reconnected
        ' automatically unless policy forbids it, in which case the picker is shown for that one
        ' session.
        If reconnectList.Count > 0 Then
            If reconnectList.Count > 1 Then
                rshown = ConnectorShowReconnectList(reconnectList)
            ElseIf Not TKProfile.Applications.WorkspaceControl.DontAutoReconnectSingleActiveSession Then
                Writelog("auto reconnecting resource - " & reconnectList(0).Name, 5)
                resourceToLaunch = reconnectList(0)
                launchResource = True
            Else
                Writelog("Autolaunch disabled for reconnect, showing dialog", 4)
                rshown = ConnectorShowReconnectList(reconnectList)
            End If
        End If
        ' When the picker was suppressed by policy or declined, rshown is False and the
        ' auto-launch rules below still apply.
        If Not rshown Then
            ' With exactly one resource and auto-launch allowed, that resource is chosen. For
            ' example, one reconnectable session out of three resources skips this because
            ' launchResource is already True.
            If Not launchResource And Not TKProfile.Applications.WorkspaceControl.DontAutoLaunchSingleResource AndAlso resources.Count = 1 Then
                Writelog("auto launching resource - " & resources(0).Name, 5)
                resourceToLaunch = resources(0)
                launchResource = True
            End If
            ' Name filters are tried in their configured order, and the first resource whose
            ' lower-cased name contains a filter wins.
            If Not launchResource And TKProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Enabled Then
                If TKProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Data.Count > 0 Then
                    For Each resourceFilter In TKProfile.Applications.WorkspaceControl.AutoLaunchResourceName.Data
                        resourceFilter = resourceFilter.ToLowerInvariant
                        For Each resource In resources
                            ' For example, with filters "desk" then "app" and resources "Office
                            ' App" and "Win Desktop", "desk" is tried first and selects "Win
                            ' Desktop".
                            If Not launchResource And resource.Name.ToLowerInvariant.Contains(resourceFilter) Then
                                resourceToLaunch = resource
                                launchResource = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
            If launchResource Then
                ' A positive AutoLaunchDelay shows a countdown dialog, and the resource launches
                ' only if that dialog returns OK. Otherwise it launches immediately.
                If TKProfile.Applications.WorkspaceControl.AutoLaunchDelay.Enabled And TKProfile.Applications.WorkspaceControl.AutoLaunchDelay.Data > 0 Then
                    Dim frmSFLaunch As New frmSFAutoLaunch(resourceToLaunch, TKProfile.Applications.WorkspaceControl.AutoLaunchDelay.Data)
                    If frmSFLaunch.ShowDialog = DialogResult.OK Then ConnectorLaunchResource(resourceToLaunch)
                Else
                    ConnectorLaunchResource(resourceToLaunch)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the reconnect picker and launches the chosen session. It returns True only when a
    ''' session was launched from the picker.
    ''' </summary>
    Private Function ConnectorShowReconnectList(resources As List(Of PrileRex.Connector2.IResource)) As Boolean
        ' Policy can suppress the picker. The False result lets the caller fall back to
        ' auto-launch.
        If TKProfile.Applications.WorkspaceControl.DontDisplayActiveSessionReconnect Then
            Writelog("Not showing reconnect resource list due to disabled in policy", 3)
            Return False
        Else
            Dim frmReconnect = New frmReceiverReconnect(resources)
            ' The picker's SelectedTag is the resource that is launched. Closing the picker any
            ' other way returns False.
            If frmReconnect.ShowDialog() = DialogResult.OK Then
                ConnectorLaunchResource(frmReconnect.SelectedTag)
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Reports connector exceptions to the log, the service and the user, or reports that no
    ''' resources were found. It returns True only when the user chose to subscribe to AVD, which
    ''' makes ConnectorDoLogon repeat its logon loop.
    ''' </summary>
    Private Function ConnectorDisplayErrors(resourceCount As Integer, exceptions As List(Of ThinKiosk.Connector.ConnectorException)) As Boolean
        Dim ui As Boolean = False
        If exceptions.Count > 0 Then
            Dim pexc As String
            Dim uexc As String
            pexc = ""
            uexc = ""
            ' pexc collects the raw exception messages for the log. uexc collects the text meant
            ' for the user, one line per exception.
            For Each except In exceptions
                Dim cName As String = ""
                ' With DisplayConnectorNameOnErrors set, each line is prefixed with
                ' "ConnectorName: ".
                If (TKProfile.Applications.VDIConnectors.DisplayConnectorNameOnErrors) Then
                    cName = except.Connector.ConnectorName & ": "
                End If
                If pexc.Length > 0 Then pexc = pexc & vbNewLine
                If uexc.Length > 0 Then uexc = uexc & vbNewLine
                pexc = pexc & cName & except.Exception.Message

                ' Authentication failures are translated by their reason into localized account
                ' messages. Any other reason gets the generic ConnectorErrExt text.
                If TypeOf except.Exception Is AuthenticationException Then
                    Dim authEx As AuthenticationException = except.Exception
                    If authEx.Reason = AuthFailedReason.Disabled Then
                        uexc = uexc & cName & Strings.AccountDisabled
                    ElseIf authEx.Reason = AuthFailedReason.PasswordMustChange Then
                        uexc = uexc & cName & Strings.AccountPasswordMustChange
                    ElseIf authEx.Reason = AuthFailedReason.PasswordExpired Then
                        uexc = uexc & cName & Strings.AccountPasswordExpired
                    ElseIf authEx.Reason = AuthFailedReason.NotAuthorised Then
                        uexc = uexc & cName & Strings.AccountNotAuthorised
                    ElseIf authEx.Reason = AuthFailedReason.Locked Then
                        uexc = uexc & cName & Strings.AccountLocked
                    Else
                        uexc = uexc & cName & Strings.ConnectorErrExt
                    End If
                Else
                    ' A non-authentication exception replaces the user text with all raw messages
                    ' so far. For example, a locked account on A then a timeout on B gives "A:
                    ' <message>" then both raw lines.
                    uexc = pexc
                End If
                ' An IPC alert of kind 13 is sent once per exception, each carrying the user text
                ' accumulated up to that point.
                Dim ipcErr = New IPCData With {.Command = [Shared].Comms.IPCCommand.DisplayNotifAlert,
                                                                         .i1 = 13,
                                                                         .s1 = "Connector",
                                                                         .s2 = uexc}
                ProcessComms.ServiceComms.ClientSend2(ipcErr, 0)
            Next
            ' The raw messages are logged at level 1 once, after all exceptions have been
            ' processed.
            Writelog(pexc, 1)

            ' The AVD subscription case is detected by this exact English text in the user
            ' message, and that sentence is reworded into a yes/no question.
            If uexc.Contains("User not subscribed to AVD") Then
                If XtraMessageBox.Show(Replace(uexc, "User not subscribed to AVD.", "You are not subscribed to AVD. Do you want to subscribe?"), Strings.ConnectorErrorTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    Try
                        WVDV2.SubscribeWVDV2()
                    Catch ex As Exception
                        Writelog($"Exception: {ex.Message}", 5)
                    End Try
                    ' After a subscription attempt, whether or not SubscribeWVDV2 threw, the
                    ' connectors are cleared and True is returned so the caller runs the logon
                    ' again.
                    _thinkioskConector.ClearConnectors()
                    ui = True
                Else
                    ' If the user declines, a Subscribe bar item is made visible, unless the
                    ' Receiver login button is already always visible.
                    If bbiReceiverLogin.Visibility <> BarItemVisibility.Always Then
                        Writelog($"Receiver visibility: {bbiReceiverLogin.Visibility}", 1)
                        bbiSubscribe.Visibility = BarItemVisibility.Always
                    End If
                    ' The user text is emptied on decline, so no error box is shown for this case.
                    uexc = ""
                    Writelog(uexc, 1)
                End If
            Else
                XtraMessageBox.Show(uexc, Strings.ConnectorErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        ElseIf resourceCount = 0 Then
            ' A logon with no exceptions and no resources is reported as "no resources". Otherwise
            ' nothing is shown.
            XtraMessageBox.Show(Strings.ErrorNoResources, "PrileRex Connector", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' ui stays False on every path except the subscribe acceptance.
        Return ui
    End Function

    ''' <summary>
    ''' Returns the resources the owning connector's settings allow. If anything throws, the
    ''' unfiltered input list is returned instead.
    ''' </summary>
    Private Function FilterResources(allResources As List(Of IResource))
        Try
            Dim filteredList As New List(Of IResource)
            Writelog($"Resource count : {allResources.Count}", 5)
            If allResources Is Nothing Then Return allResources
            For Each resource In allResources
                ' Each resource's settings come from the ConnectorData stored in its connector's
                ' UserData. Its Secondary settings are used when UseSecondary is set, and Primary
                ' otherwise.
                Dim confData As ConnectorData = resource.Connector.UserData
                Dim conf As TKConfiguration.Profile.Connector = confData.Connector
                Dim settings As TKConfiguration.Profile.ConnectorSettings = conf.Primary
                If confData.UseSecondary Then settings = conf.Secondary
                ' Desktops and applications are dropped when their display flag is off. Content is
                ' always dropped, and any other resource type passes this check.
                If resource.ResourceType = ResourceType.Desktop Then
                    If Not settings.DisplayDesktops Then Continue For

                ElseIf resource.ResourceType = ResourceType.Application Then
                    If Not settings.DisplayApplications Then Continue For
                ElseIf resource.ResourceType = ResourceType.Content Then
                    Continue For
                End If
                If settings.ResourceFilter.Enabled Then
                    ' The filter is a case-insensitive regular expression that only has to match
                    ' somewhere in the name. For example, "^Win" keeps "Windows 11" and drops
                    ' "Office".
                    Dim filter As New System.Text.RegularExpressions.Regex(settings.ResourceFilter.Data, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If Not filter.IsMatch(resource.Name) Then
                        Continue For
                    End If
                End If

                filteredList.Add(resource)
            Next
            Return filteredList

        Catch ex As Exception
            ' Any failure, such as an invalid filter pattern or missing UserData, is logged at
            ' level 3 and filtering is abandoned for the whole list.
            Writelog("Failed to filter resource list - " & ex.Message, 3)

            Return allResources
        End Try
    End Function
End Class
