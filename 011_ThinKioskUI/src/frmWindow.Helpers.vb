Imports System.Threading
Imports DevExpress.XtraBars
Imports ThinKiosk.Configuration.Profile

' Members of frmWindow that its other parts call and that no part held.
Partial Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>The progress dialog of the running logon (frmAction) or launch (frmConnectorLaunch): both show SetCaption and SetDescription.</summary>
    Private _connectordesktoplaunching As Object
    Private _launchingResource As LaunchClosure
    Private _launchingUsingSiteCred As Variables.LogonAPIObject
    Private _launchingUsingSiteCredPrioritizeOverPC As String
    Private _resourcesList As List(Of PrileRex.Connector2.IResource)
    Private _forceRefresh As Boolean
    ''' <summary>Nothing in the program asks for the first show's admin choice, so it is never offered.</summary>
    Private Const _showDracDialog As Boolean = False
    ''' <summary>Set by the service's security centre notification (ClientPipeServerCallback), cleared by the tick that checks.</summary>
    Friend SecurityCentreNotificationRecevied As Boolean

    Partial Friend NotInheritable Class LaunchClosure
        Friend ParentWindow As frmWindow
        Friend Resource As PrileRex.Connector2.IResource
        Friend Progress As frmConnectorLaunch
        Friend RetryCount As Integer
        Friend RetryForever As Boolean
        Friend ErrorReason As String
    End Class

    ''' <summary>The admin page is shown and selected, the browser relaxed, and the service told.</summary>
    Private Sub UnlockOnAction(reason As UnlockReason, code As String)
        Writelog("Unlocking - " & reason.ToString(), 3)
        ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = [Shared].Comms.IPCCommand.ADMINACTION, .i1 = CInt(reason), .s1 = code, .b1 = True}, 0)
        Invoke(Sub()
                   rpAdmin.Visible = True
                   Ribbon.Minimized = False
                   Ribbon.SelectedPage = rpAdmin
                   UnlockBrowser()
               End Sub)
    End Sub

    ''' <summary>The admin page is hidden again and the browser settings restored from the profile.</summary>
    Private Sub LockOnAction()
        Writelog("Locking", 3)
        ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = [Shared].Comms.IPCCommand.ADMINACTION, .b1 = False}, 0)
        Invoke(Sub()
                   Ribbon.SelectedPage = homeRibbonPage
                   rpAdmin.Visible = False
                   LockBrowser()
               End Sub)
    End Sub

    ''' <summary>Ribbon favourite buttons launch their program as its tile does.</summary>
    Sub ClientApplicationHandler(sender As Object, e As ItemClickEventArgs)
        Dim image As Image = Nothing
        If e.Item.ImageIndex >= 0 AndAlso e.Item.ImageIndex < ribbonImageCollection.Images.Count Then image = ribbonImageCollection.Images(e.Item.ImageIndex)
        ApplicationHandler(New DevExpress.XtraEditors.TileItem With {.Tag = e.Item.Tag, .Text = e.Item.Caption, .Image = image}, Nothing)
    End Sub

    Sub AdminApplicationHandler(sender As Object, e As ItemClickEventArgs)
        ClientApplicationHandler(sender, e)
    End Sub

    ''' <summary>
    ''' The connection file loses the credentials it holds (unless the profile keeps them), gets the typed
    ''' ones and is started as the passthrough launches start it.
    ''' </summary>
    Private Sub LoginHandler(app As LocalApplication, username As String, password As String, domain As String)
        Dim keep As Boolean = ThinKiosk.Common.Globals.TKProfile.Applications.LoginOptions.DontScrubCredentials
        Dim lines As List(Of String)
        Dim file As String
        Dim start As New ProcessStartInfo
        Select Case app.Type
            Case LocalApplicationType.RDPFile
                lines = If(keep, New List(Of String)(app.ConnectionFile), scrubrdpfile(app.ConnectionFile))
                lines.Add("username:s:" & username)
                lines.Add("domain:s:" & domain)
                Dim encrypted As String = ThinKiosk.Connector.RDPEncrypt.EncryptRDPFilePassword(password)
                If encrypted IsNot Nothing Then lines.Add("password 51:b:" & encrypted)
                file = ConnectionFileLocation & "\" & app.Id.ToString() & ".rdp"
                start.FileName = "c:\windows\system32\mstsc.exe"
                start.Arguments = """" & file & """"
            Case LocalApplicationType.HorizonFile
                lines = If(keep, New List(Of String)(app.ConnectionFile), scrubviewfile(app.ConnectionFile))
                lines.Add("-userName " & username)
                lines.Add("-password " & password)
                lines.Add("-domainName " & domain)
                file = ConnectionFileLocation & "\" & app.Name & ".ini"
                start.FileName = getviewpath()
                start.Arguments = "-file """ & file & """"
            Case Else
                lines = If(keep, New List(Of String)(app.ConnectionFile), scrubicafile(app.ConnectionFile))
                lines.Add("Username=" & username)
                lines.Add("Domain=" & domain)
                lines.Add("ClearPassword=" & password)
                file = ConnectionFileLocation & "\" & app.Id.ToString() & ".ica"
                start.FileName = file
        End Select
        IO.File.WriteAllLines(file, lines)
        Process.Start(start)
    End Sub

    ''' <summary>Maps the drive, asking for credentials when the share refuses the user's own.</summary>
    Private Sub MapDrive(app As LocalApplication, dialogicon As Icon)
        Dim letter As String = app.DriveLetter
        If app.UseAvailableDriveLetter Then
            letter = (From c In "ZYXWVUTSRQPONMLKJIHGFED" Where Not IO.Directory.Exists(c & ":\") Select c & ":").FirstOrDefault
        End If
        Dim result As Integer = NetworkDriveHandler.MapNetworkDrive(letter, app.UNCPath)
        If result <> 0 Then
            Using loginform As New frmConnectorLogin With {.Text = "Mapping: " & app.Name, .Icon = dialogicon}
                If loginform.ShowDialog <> DialogResult.OK Then Exit Sub
                Dim user As String = If(String.IsNullOrEmpty(loginform.Domain), loginform.Username, loginform.Domain & "\" & loginform.Username)
                result = NetworkDriveHandler.MapNetworkDrive(letter, app.UNCPath, user, loginform.Password)
            End Using
        End If
        If result <> 0 Then Throw New ComponentModel.Win32Exception(result)
        Process.Start(letter & "\")
    End Sub

    ''' <summary>The number of Windows logon screens up: more than 0 while the session is locked.</summary>
    Private Function IsScreenLocked() As Integer
        Return Process.GetProcessesByName("LogonUI").Length
    End Function

    ''' <summary>
    ''' Joins the message lines; the line holding replaceString becomes a list, one "- item" a line.
    ''' </summary>
    Private Function ConvertUserMessage(message As UserMessageLang, replaceString As String, replaceList As List(Of String)) As String
        Dim lines As New List(Of String)
        For Each line As String In message.Message
            If Not String.IsNullOrEmpty(replaceString) AndAlso line.Contains(replaceString) Then
                If replaceList.Count > 0 Then lines.Add(line.Replace(replaceString, "- " & String.Join(vbLf & "- ", replaceList)))
            Else
                lines.Add(line)
            End If
        Next
        Return String.Join(vbLf, lines)
    End Function

    ''' <summary>The names of the security products that Windows reports as off or out of date.</summary>
    Private Function DoSecurityCentreCheck() As List(Of String)
        Dim products As New List(Of String)
        If Not ThinKiosk.Common.Globals.TKProfile.EndPointProtection.SecurityCentre.Enabled OrElse Not IsEnterprisePlusLicensed Then Return products
        For Each cls In {"AntiVirusProduct", "FirewallProduct", "AntiSpywareProduct"}
            Try
                Using searcher As New System.Management.ManagementObjectSearcher("root\SecurityCenter2", "SELECT * FROM " & cls)
                    For Each mo In searcher.Get()
                        ' productState: byte 2 is 0x10 when on, byte 1 is 0 when up to date.
                        Dim state As Integer = CInt(mo("productState"))
                        If (state And &H1000) = 0 OrElse (state And &HFF) <> 0 Then products.Add(CStr(mo("displayName")))
                    Next
                End Using
            Catch ex As Exception
                Writelog("Security centre query failed - " & ex.Message, 3)
            End Try
        Next
        Return products
    End Function

    ''' <summary>A launched session's window is up: the launch progress dialog closes.</summary>
    Private Sub ShowLauncher()
        Dim progress As Form = _connectordesktoplaunching
        If progress Is Nothing OrElse progress.IsDisposed Then Exit Sub
        progress.Invoke(Sub() progress.DialogResult = DialogResult.OK)
    End Sub

End Class

''' <summary>What the service changes in the profile at the shell's request (IPCCommand.ExecuteProfileChange, i1).</summary>
Friend Enum ProfileChangeAction
    ShowTaskbutton = 1
    RebootShutdown = 2
End Enum

''' <summary>
''' Stand-in for the Windows credential provider's state (a logon-screen component, not rebuilt here):
''' no credential provider page is shown, so launches never wait for it.
''' </summary>
Friend Class CredentialProviderServer
    Public Shared DisplayCSPOnLastpage As Boolean = False
    Public Shared Function LastPassTimeout() As Integer
        Return 10
    End Function
End Class

Friend Class CredentialProvider
    ''' <summary>True while the Windows logon prompt is up.</summary>
    Public Shared ReadOnly Property ShouldWaitForLogin As Boolean
        Get
            Return Process.GetProcessesByName("LogonUI").Length > 0
        End Get
    End Property
End Class
