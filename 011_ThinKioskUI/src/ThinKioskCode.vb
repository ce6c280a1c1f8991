Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports PrileRex.Connector.ClientEvents
Imports PrileRex.Connector.ClientEvents.RemoteRecording
Imports System.IO
Imports System.Web.HttpUtility
Imports DevExpress.XtraBars
Imports PrileRex.Connector.Broker
Imports System.Security.Cryptography
Imports ThinKiosk.Common
Imports System.Xml.Serialization
Imports ThinKiosk.Messaging
Imports System.Reflection

Imports ThinKiosk.Configuration.Profile.AudioandPower
Imports System.Diagnostics.Eventing
Imports ThinKiosk.EditorClient.IntegrationTester
Imports ThinKiosk.Networking.WiFi
Imports PrileRex.Core.Utils

Imports ThinKiosk.TaskSequence
Imports ThinKiosk.TaskSequencer
Imports ThinKiosk.Configuration.Agent
Imports PrileRex.Connector
Imports ThinKiosk.Configuration.Remoting

Imports ThinKiosk.Networking
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.Configuration
Imports ThinKiosk.Configuration.Profile.Application
Imports System.CodeDom

Imports ThinKiosk.Web.JSONPayload
Imports ThinKiosk.Connector
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.Data.Mask

Module ThinKioskCode

    Sub showpopdownbar(ByRef frmwindow As frmWindow)

        ' Uses the default frmPopDown instance: a visible form is raised and a hidden one is
        ' shown.
        If frmPopDown.Visible = True Then
            frmPopDown.BringToFront()
        Else
            frmPopDown.Show()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when LDAP integration is enabled and has at least one domain, a bind
    ''' password and a bind username. A disabled integration also returns False. A Nothing password
    ''' or username throws, which is logged and gives False.
    ''' </summary>
    Function ValidateLDAPSettings() As Boolean

        Dim LDAPOK = False

        Try

            If Globals.TKProfile.Applications.LDAPIntegration.Enabled = True Then

                '//check domains have been specified

                If Globals.TKProfile.Applications.LDAPIntegration.Domains.Count > 0 Then

                    '//Check if bind credentials provided
                    If Globals.TKProfile.Applications.LDAPIntegration.Password.Length > 0 Then
                        If Globals.TKProfile.Applications.LDAPIntegration.Username.Length > 0 Then
                            LDAPOK = True
                        Else
                            Writelog("Could not validate LDAP config, bind username is missing", 2)
                        End If

                    Else
                        Writelog("Could not validate LDAP config, bind password is missing", 2)
                    End If
                Else
                    Writelog("Could not validate LDAP config, Domain is missing", 2)
                End If

            Else
                Writelog("LDAP change password not required.", 3)

            End If

        Catch ex As Exception
            Writelog("Could not validate LDAP settings: " + ex.Message, 1)
        End Try
        Return LDAPOK
    End Function

    ''' <summary>
    ''' Deletes only files directly in ConnectionFileLocation and leaves subfolders. A file that
    ''' fails to delete is logged, and the rest are still tried.
    ''' </summary>
    Sub scrubconnectionfiles()

        If System.IO.Directory.Exists(ConnectionFileLocation) Then
            Writelog("Checking for connection files", 3)
            Dim filelist As String() = Directory.GetFiles(ConnectionFileLocation)
            If filelist.Length > 0 Then
                Writelog("deleting connection files", 3)
                For Each filepath In filelist
                    Try
                        Writelog("Deleting file: " + filepath, 3)
                        File.Delete(filepath)

                    Catch ex As Exception
                        Writelog("Exception deleting connection file: " + filepath + "Exception: " + ex.Message, 2)

                    End Try
                Next
            End If
        End If

    End Sub

    Public Sub updateclock()

        Dim divider = ":"

        If Globals.TKProfile.Appearance.RibbonStatusBar.Clock = Profile.Clock.time Then

            '//set the real time clock
            Dim currenttime As String

            ' hours and minutes are strings, and the numeric comparisons below convert them back.
            ' For example minutes "7" < 10 gives "07".
            Dim hours As String = My.Computer.Clock.LocalTime.Hour
            Dim minutes As String = My.Computer.Clock.LocalTime.Minute
            Dim m As String = ""

            ' AM/PM is decided before hours is rewritten, because afterwards 13 has become "1" and
            ' would read as AM.
            If hours >= 12 Then
                m = "PM"

            End If
            If hours < 12 Then
                m = "AM"

            End If

            If minutes < 10 Then
                minutes = "0" + minutes
            End If

            ' Converts to 12-hour form: 0 becomes 12, 13 to 23 become 1 to 11, and 1 to 12 stay.
            ' For example 13:05 shows 1:05 PM and 00:07 shows 12:07 AM.
            If hours = "13" Then
                hours = "1"

            ElseIf hours = "14" Then
                hours = "2"

            ElseIf hours = "15" Then
                hours = "3"

            ElseIf hours = "16" Then
                hours = "4"

            ElseIf hours = "17" Then
                hours = "5"

            ElseIf hours = "18" Then
                hours = "6"

            ElseIf hours = "19" Then
                hours = "7"

            ElseIf hours = "20" Then
                hours = "8"

            ElseIf hours = "21" Then
                hours = "9"

            ElseIf hours = "22" Then
                hours = "10"
            ElseIf hours = "23" Then
                hours = "11"

            ElseIf hours = "0" Then
                hours = "12"
            End If

            currenttime = hours + divider + minutes + " " + m
            ThinKioskStartup._frmWindow.bsiTime.Caption = currenttime

        Else

            ' Any other clock setting shows 24-hour time with leading zeros, for example 09:05.
            ThinKioskStartup._frmWindow.bsiTime.Caption = Date.Now.ToString("HH" + divider + "mm")

        End If
    End Sub

    Function IsImprivataMode() As Boolean
        Try

            ' Only a stored value of exactly 1 counts as on. Any other value or a read failure
            ' returns False.
            Dim imprivatemode = RegistryHandler.GetValue.GetIntValue(True, "SOFTWARE\THINKIOSK", "IMPRIVATAMODE", False)

            If imprivatemode = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function
    Sub LoadBrokerSettings(dSettings As PrileRex.Management.DataObjects.DeviceSettings)

        ' These are reset first so any connection type other than ThinKiosk keeps the three flags
        ' False. RefreshProfileOnUIEnd is not reset and keeps its previous value.
        Variables.DeviceSettings.DontRequireRemoteControlPermission = False
        Variables.DeviceSettings.PerformClientCommandsSilently = False
        Variables.DeviceSettings.RemoteControlWithoutPermissionOnTimeout = False

        'Config Profile only applies in ThinKiosk
        If Globals.ConnectionType = ThinKiosk.Common.ConnectionType.ThinKiosk Then

            Variables.DeviceSettings.DontRequireRemoteControlPermission =
                dSettings.ThinKiosk.DontRequireRemoteControlPermission
            Variables.DeviceSettings.PerformClientCommandsSilently =
                dSettings.ThinKiosk.PerformClientCommandsSilently
            Variables.DeviceSettings.RemoteControlWithoutPermissionOnTimeout =
                dSettings.ThinKiosk.RemoteControlWithoutPermissionOnTimeout

            Variables.DeviceSettings.RefreshProfileOnUIEnd =
                dSettings.RefreshProfileOnUIEnd
        End If
    End Sub

    ''' <summary>
    ''' Clearing the havewarned flags lets the popup show again the next time the level drops.
    ''' </summary>
    Sub resetbatterywarnings()
        If (batteryCritical = True) Then
            batteryCritical = False
            havewarnedaboutcriticalbattery = False
        End If

        If (BatteryLow = True) Then
            BatteryLow = False
            havewarnedaboutlowbattery = False
        End If
    End Sub

    Sub BatteryStatus()
        Const BatteryFullImageIndex = 8
        Const BatteryHalfFullImageIndex = 9
        Const BatteryEmptyImageIndex = 10
        Const BatteryUnknownImageIndex = 11
        Const BatteryChargingFromZeroImageIndex = 12
        Const BatteryChargingCompleteImageIndex = 13
        Const BatteryChargingImageIndex = 14

        ' Once NoSystemBattery has been seen, nobattery stays True and the battery item stays
        ' hidden.
        If nobattery = False Then


            Dim ps As PowerStatus
            Try
                ps = SystemInformation.PowerStatus
            Catch ex As NotImplementedException
                ' The platform has no power status to read (Mono's X11 driver): treated as a
                ' machine without a battery.
                Writelog("Battery status unavailable: " & ex.Message, 2)
                nobattery = True
                ThinKioskStartup._frmWindow.bbiBattery.Visibility = BarItemVisibility.Never
                Return
            End Try

            Select Case ps.BatteryChargeStatus
                ' x = (x Or Charging) holds whenever the Charging bit is set, so this matches any
                ' charging state, for example High Or Charging.
                Case Is = (ps.BatteryChargeStatus Or BatteryChargeStatus.Charging)
                    ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingImageIndex
                    resetbatterywarnings()

                Case BatteryChargeStatus.NoSystemBattery
                    nobattery = True
                    ThinKioskStartup._frmWindow.bbiBattery.Visibility = BarItemVisibility.Never

                Case BatteryChargeStatus.Charging
                    ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingImageIndex
                    resetbatterywarnings()

                Case BatteryChargeStatus.Unknown
                    ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryFullImageIndex

                Case Is = BatteryChargeStatus.Critical
                    ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryFullImageIndex
                    batteryCritical = True

                Case Else

                    ' Cases are tried in order, so each range covers only the gap above the one
                    ' before. For example 0.15 falls in < 0.2, which shows
                    ' BatteryHalfFullImageIndex and sets BatteryLow.
                    Select Case ps.BatteryLifePercent

                        Case Is = 1.0F
                            If (ps.PowerLineStatus = PowerLineStatus.Online) Then
                                ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingImageIndex

                            Else
                                ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingCompleteImageIndex

                            End If

                        Case Is < 0.1F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryFullImageIndex
                            If (batteryCritical = False) Then
                                batteryCritical = True
                            End If

                        Case Is < 0.2F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryHalfFullImageIndex
                            If (BatteryLow = False) Then
                                BatteryLow = True
                            End If

                        Case Is < 0.6F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryEmptyImageIndex

                        Case Is < 0.8F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryUnknownImageIndex

                        Case Is < 0.9F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingFromZeroImageIndex

                        Case Is < 1.0F
                            ThinKioskStartup._frmWindow.bbiBattery.ImageIndex = BatteryChargingCompleteImageIndex

                    End Select

            End Select


            ' Checked again because the NoSystemBattery case can set nobattery during this call.
            If (nobattery = False) Then
                If (ThinKioskStartup._frmWindow.bbiBattery.Visibility = BarItemVisibility.Never) Then
                    ThinKioskStartup._frmWindow.bbiBattery.Visibility = BarItemVisibility.Always

                End If
                ' BatteryLifePercent is a fraction, so 0.45 shows as 45%.
                ThinKioskStartup._frmWindow.bbiBattery.Hint = (ps.BatteryLifePercent * 100) & "%"
            End If


            ' Critical takes precedence, so at most one warning is shown per call. Each level
            ' warns once until resetbatterywarnings clears its flag.
            If (batteryCritical And havewarnedaboutcriticalbattery = False) Then
                If (frmBattery.Visible = False) Then
                    frmBattery.Show()
                End If

                havewarnedaboutcriticalbattery = True

            ElseIf (BatteryLow) And (havewarnedaboutlowbattery = False) Then
                If (frmBattery.Visible = False) Then
                    frmBattery.Show()
                End If

                havewarnedaboutlowbattery = True

            End If
        End If

    End Sub

End Module
