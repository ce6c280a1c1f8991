Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports DevExpress.XtraSplashScreen
Imports PrileRex.Core.Logging
Imports PrileRex.Core.Utils
Imports ThinKiosk.Configuration

Module Misc

    Private CoreLogger As Logger
    Public DebugLog As New List(Of DebugEntry)()

    Public Function AmIaDomainMemberWMI()
        Dim MembershipQuery = New System.Management.SelectQuery("SELECT * FROM Win32_ComputerSystem")
        Using computerSearcher As New System.Management.ManagementObjectSearcher(MembershipQuery)
        Using results = computerSearcher.Get
        For Each computer In results
            Try
                Dim membership As String = computer.Properties("DomainRole").Value.ToString
                ' DomainRole 0 and 2 are the standalone workstation and standalone server roles.
                ' Every other role counts as a domain member.
                If membership = "0" Or membership = "2" Then
                    AmIaDomainMemberWMI = False
                Else
                    AmIaDomainMemberWMI = True
                End If
            Catch ex As Exception
                Writelog("Exception checking domain membership via wmi: " & ex.Message, 1)
                ' A read failure counts as a member, just as an empty WMI result does below.
                AmIaDomainMemberWMI = True
            End Try
            ' Only the first Win32_ComputerSystem instance is examined.
            Exit Function
        Next
        End Using
        End Using

        AmIaDomainMemberWMI = True
    End Function

#Region "'RELAUNCH THINKIOSK'"
    Public Sub PerformThinKioskReLaunch()
        'SEND PIPE TO RELAUNCH THINKIOSK

        Dim pipedata As New IPCData()
        pipedata.Command = [Shared].Comms.IPCCommand.CMD_DRELAUNCH
        ' The current process ID travels in i1 with the relaunch command.
        pipedata.i1 = Process.GetCurrentProcess.Id

        ' Closing down happens only when the send reports success. Otherwise this process keeps
        ' running and the failure is only logged.
        If ProcessComms.ServiceComms.ClientSend2WithResult(pipedata, 0) Then

            Try
                Variables.Eventy.RaiseCloseDown()
            Catch
                ' If raising the close-down event throws, the process exits with code 1 instead.
                Environment.Exit(1)
            End Try
        Else
            Writelog("Problem sending relauncher command - pipe returned 'false'", 1)

        End If
    End Sub
#End Region

    Public Function getprocessname()
        Dim pathParts = Process.GetCurrentProcess.MainModule.FileName.Split("\")
        ' Keeps the text after the last backslash, so "C:\apps\app.exe" gives "app.exe".
        Return pathParts(pathParts.Length - 1)
    End Function

    Public Sub RaiseMsgBox(title As String, message As String, Optional severity As Integer = 1)
        Dim iconsel As MessageBoxIcon = Nothing

        ' Any other severity leaves the icon at 0, which is MessageBoxIcon.None.
        Select Case severity
            Case 1 'error
                iconsel = MessageBoxIcon.Error
            Case 2 ' warning
                iconsel = MessageBoxIcon.Warning
            Case 3 'information
                iconsel = MessageBoxIcon.Information

        End Select

        message = Macros.ExpandMacros(message)
        title = Macros.ExpandMacros(title)

        DevExpress.XtraEditors.XtraMessageBox.Show(message, title, MessageBoxButtons.OK, iconsel, MessageBoxDefaultButton.Button1)

    End Sub

    Public Function TakeScreenshot() As Image
        Dim ntDrawingRec As New Point(0, 0)
        Dim ntScreenSize As New Point(0, 0)

        ' The bounds start at the origin and grow to cover every monitor, including ones at
        ' negative coordinates.
        For Each S As Screen In Screen.AllScreens
            If S.Bounds.X < ntDrawingRec.X Then
                ntDrawingRec.X = S.Bounds.X
            End If
            If S.Bounds.Y < ntDrawingRec.Y Then
                ntDrawingRec.Y = S.Bounds.Y
            End If
            If (S.Bounds.X + S.Bounds.Width) > ntScreenSize.X Then
                ntScreenSize.X = S.Bounds.X + S.Bounds.Width
            End If
            If (S.Bounds.Y + S.Bounds.Height) > ntScreenSize.Y Then
                ntScreenSize.Y = S.Bounds.Y + S.Bounds.Height
            End If
        Next
        'Capture the screen image
        Dim bmpScreenCapture As New Bitmap(ntScreenSize.X + Math.Abs(ntDrawingRec.X),
                                           ntScreenSize.Y + Math.Abs(ntDrawingRec.Y))

        Using g As Graphics = Graphics.FromImage(bmpScreenCapture)
        g.CopyFromScreen(ntDrawingRec.X,
                         ntDrawingRec.Y,
                         0, 0,
                         New Size(ntScreenSize.X + Math.Abs(ntDrawingRec.X),
                                  ntScreenSize.Y + Math.Abs(ntDrawingRec.Y)))
        End Using
        Return bmpScreenCapture

    End Function

    Public Function GetICAAppName(filecontents As String()) As String

        Try
            Dim appname As String = ""
            For Each line As String In filecontents
                If Not line Is Nothing Then
                    ' The name is the text between the first and second "#". If several lines
                    ' match, the last non-empty one wins.
                    If line.ToLowerInvariant.StartsWith("initialprogram=#") Then
                        Dim runapp = line.Split("#")(1)
                        If runapp.Length Then
                            appname = runapp
                        End If
                    End If
                End If
            Next

            ' The fallback takes the first line after an exact "[ApplicationServers]" header and
            ' strips trailing "=" characters.
            If String.IsNullOrEmpty(appname) Then 'if it doesn't start with # think we have to work harder - also might be different in winframe
                Dim capture As Boolean = False
                For Each line As String In filecontents
                    If Not line Is Nothing Then
                        If line.ToLowerInvariant = "[applicationservers]" Then
                            capture = True
                        ElseIf capture Then
                            appname = line.TrimEnd("=")
                            Exit For
                        End If
                    End If
                Next
            End If
            Return appname
        Catch ex As Exception
            Writelog("exception in ica file handler: " & ex.Message, 2)
            ' Errors are logged at severity 2 and yield an empty name rather than an exception.
            Return ""
        End Try
    End Function

    Public Sub WriteICAFileSetting(filename As String, section As String, prop As String, value As String)
        Dim inif As New Utils.IniFile(filename)
        inif.IniWriteValue(section, prop, value)
    End Sub

    Public Sub SetupLogging()
        CoreLogger = Logger.CLogger
    End Sub

    Public Function GetMySid() As String
        Return Security.Principal.WindowsIdentity.GetCurrent.User.ToString()
    End Function

    Public Function GetMyUserName() As String
        Try
            Return Security.Principal.WindowsIdentity.GetCurrent.Name
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Centrally logs data.
    ''' </summary>
    Public Sub Writelog(message As String, Optional severity As Integer = 1)

        Dim sFunction As String = String.Empty

        ' use reflection to derive routine and class making the call
        Try

            ' Frame 1 is the caller of Writelog. Constructors are logged as Type..ctor because the
            ' name alone would be ambiguous.
            With New StackFrame(1, False).GetMethod
                If .Name.Equals(".ctor", StringComparison.CurrentCultureIgnoreCase) Then
                    sFunction = String.Format("{0}.{1}", .ReflectedType.Name, .Name)
                Else
                    sFunction = .Name
                End If
            End With
        Catch ex As Exception
            sFunction = "(Bad Stack Frame)"
        End Try

        'log it
        CoreLogger.Log(message, CType(Math.Min(Math.Max(severity, 0), 5), LoggingSeverity), sFunction)

        ' The recent lines that an export of the logs writes out when the debug window is not open.
        SyncLock DebugLog
            If DebugLog.Count >= 1000 Then DebugLog.RemoveAt(0)
            DebugLog.Add(New DebugEntry With {.Severity = severity, .datetime = Now, .Message = message})
        End SyncLock

        If DebugMode Then
            Dim DebugStr As String = Now & " [" & severity & "] - " & message
            Eventy.RaiseDebugLog(DebugStr)
        End If

        ' Severity 9 also shows the message on the splash screen when one is active.
        If severity = 9 Then

            If Not SplashScreenManager.Default Is Nothing Then
                SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.DisplayMessage, message)
            End If

        End If

    End Sub


    Public Function ExpandVariables(text As String)
        Dim workspace As String = text
        Try
            ' Only the first matching branch applies, and each returns at once.
            If workspace.Contains(Common.Globals.ArchitectureVariable) = True Then
                If OSDetection.Is64BitOperatingSystem = True Then
                    Dim Windir As String = ((Environ("ProgramFiles(x86)").ToString))
                    ' Every occurrence is replaced, case-insensitively. On a 64-bit OS the value
                    ' is the x86 Program Files folder, otherwise the native one.
                    workspace = Replace(workspace, Common.Globals.ArchitectureVariable, Windir, 1, -1, CompareMethod.Text)
                Else
                    Dim Windir As String = ((Environ("ProgramFiles").ToString))
                    workspace = Replace(workspace, Common.Globals.ArchitectureVariable, Windir, 1, -1, CompareMethod.Text)
                End If
                ExpandVariables = workspace
                Exit Function
            ElseIf workspace.ToLowerInvariant().StartsWith("hkey_local_machine\software\wow6432node") Then
                If OSDetection.Is64BitOperatingSystem = True Then

                    ExpandVariables = workspace
                    Exit Function
                Else

                    workspace = Replace(workspace, "hkey_local_machine\software\wow6432node", "hkey_local_machine\software", 1, -1, CompareMethod.Text)
                    ExpandVariables = workspace
                    Exit Function
                End If
            ElseIf workspace.ToLower().Contains("%secureapppath%") Then
                workspace = Replace(workspace, "%secureapppath%", Common.Globals.TKProfile.SoftwarePackageInstallation.SecureApps.MountPoint, 1, -1, CompareMethod.Text)
                ' Environment variables are expanded here only when the text starts with "%" and
                ' holds a second "%".
                If workspace Like "%*%*" Then
                    workspace = System.Environment.ExpandEnvironmentVariables(workspace)
                End If
                Writelog(String.Format("path val: {0}", workspace), 1)
                ExpandVariables = workspace
                Exit Function
            ElseIf workspace Like "*%*%*" Then
                workspace = System.Environment.ExpandEnvironmentVariables(workspace)
                ExpandVariables = workspace
                Exit Function
            Else
                ExpandVariables = workspace
                Exit Function
            End If
        Catch ex As Exception
            ' Any failure returns the input unchanged.
            ExpandVariables = text
        End Try


    End Function

    ''' <summary>The top-level windows now open, as the launch detection compares them before and after a launch.</summary>
    Public Class Windows
        Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As IntPtr) As Boolean
        <Runtime.InteropServices.DllImport("user32.dll")>
        Private Shared Function EnumWindows(callback As EnumWindowsProc, lParam As IntPtr) As Boolean
        End Function

        Public Shared ReadOnly Property MainWindowHandles As List(Of ThinKiosk.Common.Windows.LaunchWindow)
            Get
                Return (From p In Process.GetProcesses() Where p.MainWindowHandle <> IntPtr.Zero Select New ThinKiosk.Common.Windows.LaunchWindow With {.Handle = p.MainWindowHandle, .IsMain = True}).ToList()
            End Get
        End Property

        ''' <summary>The top-level windows that are no process's main window.</summary>
        Public Shared ReadOnly Property ChildWindowHandles As List(Of IntPtr)
            Get
                Dim mains = MainWindowHandles.Select(Function(w) w.Handle).ToList()
                Dim all As New List(Of IntPtr)
                Try
                    EnumWindows(Function(h, l)
                                    If Not mains.Contains(h) Then all.Add(h)
                                    Return True
                                End Function, IntPtr.Zero)
                Catch ex As Exception
                    Writelog("Window enumeration failed - " & ex.Message, 3)
                End Try
                Return all
            End Get
        End Property
    End Class

End Module
