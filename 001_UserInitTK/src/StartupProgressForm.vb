' Shows a skinned progress window while a background worker does per-user sign-in work and then
' starts the system userinit.exe. When EnableActiveSetup reads 1, the worker runs an Active Setup
' pass: key checks, then one ActiveSetupWorker thread per registry view that runs pending stub
' paths. Otherwise it runs ie4uinit -UserConfig once, gated by the HasRunIEStub flag. Worker
' threads report progress through SetCaption and Setprog, which marshal onto the UI thread. The
' form cancels ordinary close requests until safeclose sets Vars.oktoclose, which happens when the
' worker completes.
Imports DevExpress.Skins
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports System.IO
Imports System.Security.Permissions
Imports System.Threading
Imports System.Runtime
Imports System.ComponentModel
Imports Microsoft.Win32
Imports PrileRex.Core.Logging
Imports PrileRex.Core.Utils
Imports ThinKiosk.Common

Public Class StartupProgressForm
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Appends each semicolon-separated part of the Exclude setting to Vars.exclusionlist. An empty
    ''' setting adds nothing. Empty segments, as in "a;;b", add empty strings. Repeated calls append
    ''' duplicates.
    ''' </summary>
    Public Sub createlistofexclusions()
        If My.Settings.Exclude.Length > 0 Then
            Dim arr As String = My.Settings.Exclude
            Dim parts() As String = arr.Split(";"c)

            For Each runup As String In parts
                Vars.exclusionlist.Add(runup)
            Next
        End If
    End Sub

    Public Sub New()

        ' Runs before InitializeComponent so skins are enabled and the default style is set before
        ' the controls are built.
        InitSkins()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub InitSkins()
        SkinManager.EnableFormSkins()
        UserLookAndFeel.Default.SetSkinStyle("DevExpress Style")
    End Sub

    Public Sub userinit()

        SetCaption("Handling User Init")

        Dim dwordval As Integer = 0
        ' A failed read counts as 0, which takes the ie4uinit branch instead of Active Setup.
        Try
            dwordval = RegistryHandler.GetValue.GetIntValue(True, "Software\ThinKiosk", "EnableActiveSetup", False)
        Catch ex As Exception
            dwordval = 0

        End Try
        If dwordval = 1 Then

            ' The markers are written only when performactivesetup returns True, that is, when it
            ' threw no exception.
            If performactivesetup() = True Then
                'set reg value
                RegistryHandler.SetValue.SetStringValue(False, "Software\ThinKiosk", "userint", "ThinKiosk User INIT - ran IE Setup", False, True)
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "HasRunIEStub", 1, False, True)
            End If
        Else
            ' If we have already created the per user stub then do no do it again
            Dim dontrunie As Integer = 0
            ' A missing or unreadable flag counts as 0, so ie4uinit runs.
            Try
                dontrunie = RegistryHandler.GetValue.GetIntValue(False, "Software\ThinKiosk", "HasRunIEStub", False)
            Catch ex As Exception
                dontrunie = 0

            End Try
            If dontrunie <> 1 Then
                Try
                    ActiveSetup.writedebug("Performing IE pre-setup...")

                    FileFolderHandler.DisableX64Redirection()

                    Dim ieuinit As New Process()
                    Dim ieuinitInfo As New ProcessStartInfo()

                    If File.Exists("C:\Windows\System32\ie4uinit.exe") Then
                        ActiveSetup.writedebug("Spawning ie4uinit")
                        ieuinitInfo.FileName = "C:\Windows\System32\ie4uinit.exe"
                        ieuinitInfo.Arguments = "-UserConfig"
                        ieuinit.StartInfo = ieuinitInfo
                        ieuinit.Start()
                        ' Blocks the worker thread until ie4uinit exits. The exit code is only
                        ' logged, so HasRunIEStub is set to 1 whatever the code is.
                        ieuinit.WaitForExit()
                        ActiveSetup.writedebug("ie4uinit has ended, exitcode: " & ieuinit.ExitCode)
                        ActiveSetup.writedebug("disable https requirement")
                        RegistryHandler.SetValue.SetStringValue(False, "Software\ThinKiosk", "userint", "ThinKiosk User INIT - ran IE Setup", False, True)
                        RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "HasRunIEStub", 1, False, True)
                    Else
                        ActiveSetup.writedebug("Error: ThinKiosk User INIT Could not find IE Stubpath item")
                        ' HasRunIEStub is not set here, so the next run tries ie4uinit again.
                        Threading.Thread.Sleep(5000)
                        RegistryHandler.SetValue.SetStringValue(False, "Software\ThinKiosk", "userint", "ThinKiosk User INITCould not find IE Stubpath item", False, True)
                    End If
                Catch ex As Exception
                    ' The nested Try keeps a failure while recording the error from leaving
                    ' userinit, so bw_DoWork still goes on to userinithandover.
                    Try
                        ActiveSetup.writedebug("exception caught during ieuinit routine:" & ex.Message)
                        System.Threading.Thread.Sleep(5000)
                        RegistryHandler.SetValue.SetStringValue(False, "Software\ThinKiosk", "userint", "ThinKiosk User INIT exception: " & ex.Message, False, True)
                    Catch ex2 As Exception
                        ActiveSetup.writedebug("exception setting exception value:" & ex2.Message)
                        System.Threading.Thread.Sleep(5000)
                    End Try
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts userinit.exe from the system root without waiting for it. The worker then finishes
    ''' and the form closes.
    ''' </summary>
    Private Sub userinithandover()

        SetCaption("Handing over to User Init")

        Try
            ActiveSetup.writedebug("handing over to userinit")
            Dim userinit As New Process()
            Dim userinitInfo As New ProcessStartInfo()
            If File.Exists(Environ("systemroot") & "\system32\userinit.exe") Then
                userinitInfo.FileName = Environ("systemroot") & "\system32\userinit.exe"
                userinit.StartInfo = userinitInfo
                ActiveSetup.writedebug("Spawning user init:")
                userinit.Start()
                ActiveSetup.writedebug("All done, handing over")
            Else
                ActiveSetup.writedebug("ThinKiosk User INIT Could not find userinit Stubpath item")
            End If
        Catch ex As Exception
            ActiveSetup.writedebug("Exception launching user init:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object. userinit compares the result with
    ''' True.
    ''' </summary>
    Private Function performactivesetup()
        Try

            SetCaption("Performing Active Setup:")

            createlistofexclusions()

            Vars.username = System.Security.Principal.WindowsIdentity.GetCurrent().Name.Split("\"c).Last()

            ActiveSetup.writedebug("defined Username as: " & Vars.username)

            ' On 64-bit, the 32-bit view is checked and compared before the standard view.
            ' runactivesetup runs only if Vars.HasWorkToDo is True afterwards.
            If Vars.GenerateArchitecture() = 64 Then
                ActiveSetup.writedebug("64 bit architecture detected")
                'write 32 bit keys
                ActiveSetup.checkkeys("32bit")
                ActiveSetup.comparekeys("32bit")

            End If
            ActiveSetup.checkkeys("standard")
            ActiveSetup.comparekeys("standard")
            If Vars.HasWorkToDo = True Then
                runactivesetup()
            End If
            Return True
        Catch ex As Exception
            ActiveSetup.writedebug("exception running active setup: " & ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Starts tracing first so the log is ready before the worker logs. CloseBox = False removes
    ''' the close button. The work runs on the BackgroundWorker so the UI thread stays free to
    ''' handle the Invoke calls from the worker threads.
    ''' </summary>
    Private Sub async_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        starttrace()

        SetCaption("Boot Strapping")

        CloseBox = False

        ' Keep top left cornered
        Dim p As System.Drawing.Point
        p.X = 0
        p.Y = 0
        Me.Location = p

        SetCaption("Starting Worker")

        Worker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Shared by Setprog and SetCaption to re-enter themselves on the UI thread.
    ''' </summary>
    Delegate Sub SetprogCallback(ByVal [Message] As String)

    Public Sub Setprog(ByVal Message As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.progressPanel1.InvokeRequired Then
            Dim d As New SetprogCallback(AddressOf Setprog)
            Me.Invoke(d, New Object() {[Message]})
        Else

            SetDescription(Message)

        End If
    End Sub


    Public Sub SetCaption(ByVal caption As String)

        If Me.InvokeRequired Then
            Dim d As New SetprogCallback(AddressOf SetCaption)
            Me.Invoke(d, New Object() {[caption]})
        Else
            progressPanel1.Caption = [caption]

        End If

    End Sub

    ''' <summary>
    ''' Does not marshal, so it must run on the UI thread, as it does through Setprog.
    ''' </summary>
    Public Sub SetDescription(ByVal description As String)
        Me.progressPanel1.Description = description

    End Sub



    ''' <summary>
    ''' Windows shutdown and Task Manager leave e.Cancel untouched and the form closes. Any other
    ''' close is cancelled while Vars.oktoclose is False.
    ''' </summary>
    Private Sub async_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown
            Case CloseReason.TaskManagerClosing
            Case Else
                If (Vars.oktoclose = False) Then e.Cancel = True
        End Select

    End Sub
    ''' <summary>
    ''' The flag is set before Application.Exit so the FormClosing handler lets the form close.
    ''' </summary>
    Public Sub safeclose()

        Vars.oktoclose = True
        Trace.Close()
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. The handover always follows userinit unless userinit throws.
    ''' </summary>
    Private Sub bw_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork
        userinit()
        userinithandover()
    End Sub

    ''' <summary>
    ''' On 64-bit, a "32bit" worker with no delay and a "normal" worker run in parallel. The normal
    ''' worker's Delay comes from Is64BitOperatingSystem, so it sleeps 3 s before its first async
    ''' entry. The method returns only after both threads are joined.
    ''' </summary>
    Private Sub runactivesetup()
        Dim threadasu As Threading.Thread = Nothing
        Dim threadasun As Threading.Thread = Nothing
        If Vars.GenerateArchitecture() = 64 Then
            Dim tasu As New ActiveSetupWorker("32bit", False, Me)
            threadasu = New Threading.Thread(AddressOf tasu.getasyncflags)
            threadasu.Priority = Threading.ThreadPriority.Highest
            threadasu.Start()
        End If

        Dim tasun As New ActiveSetupWorker("normal", Environment.Is64BitOperatingSystem, Me)
        threadasun = New Threading.Thread(AddressOf tasun.getasyncflags)
        threadasun.Priority = Threading.ThreadPriority.Highest
        threadasun.Start()

        ' threadasu stays Nothing when GenerateArchitecture does not return 64.
        If Not threadasu Is Nothing Then
            threadasu.Join()
        End If

        Try
            threadasun.Join()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, including when it ended with an exception.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted

        safeclose()

    End Sub

    ''' <summary>
    ''' Copies the previous activesetup.txt to activesetup1.txt, overwriting it, and then deletes
    ''' the original. Failures in either step are ignored. It then enables Debug3 file tracing. If
    ''' that fails, it writes an event log entry, and any error from that is swallowed too.
    ''' </summary>
    Public Sub starttrace()
        Dim tracepath = Environ("appdata") & "\PrileRex\ThinKiosk"

        If Directory.Exists(tracepath) = False Then
            Directory.CreateDirectory(tracepath)
        End If

        If File.Exists(tracepath & "\activesetup.txt") Then
            Try
                File.Copy((tracepath & "\activesetup.txt"), (tracepath & "\activesetup1.txt"), True)
            Catch ex As Exception

            End Try
            Try
                File.Delete((tracepath & "\activesetup.txt"))
            Catch ex As Exception

            End Try
        End If

        Try
            Logger.CLogger.LoggingSeverity = LoggingSeverity.Debug3
            Logger.CLogger.ProductName = "UserInitTK"
            Logger.CLogger.StackTracing = True

            Logger.CLogger.EnableFileTracing(tracepath & "\activesetup.txt", False)
        Catch ex As Exception
            Try
                EventLog.WriteEntry("UserInitTK", "Exception caught creating trace - " & ex.Message)
            Catch
            End Try
        End Try
    End Sub

End Class


''' <summary>
''' Each instance handles one registry view. OwnerForm is Shared, so every constructor call replaces
''' it for all instances.
''' </summary>
Public Class ActiveSetupWorker
    Private architecture As String
    Private Delay As Boolean
    Public Shared OwnerForm As StartupProgressForm

    ''' <summary>
    ''' istr "32bit" selects the wow6432node path. Any other value selects the native path. bol
    ''' enables the one-time 3 s delay.
    ''' </summary>
    Sub New(ByVal istr As String, ByVal bol As Boolean, ByRef pasgui As StartupProgressForm)
        architecture = istr
        Delay = bol
        OwnerForm = pasgui
    End Sub
    ''' <summary>
    ''' For each subkey of the user's installed components whose async value is 1, it finds a
    ''' display name and shows it. It then runs the stubpath from the machine hive and waiting for
    ''' it to exit, and deletes async. For example, "{X}" with an empty default value, no
    ''' ComponentID and no FeatureComponentID entry is shown as "{X}".
    ''' </summary>
    Public Sub getasyncflags()

        Dim mappingdelay As Boolean = False


        Dim apath As String
        If architecture = "32bit" Then
            apath = "SOFTWARE\wow6432node\Microsoft\Active Setup\installed components"
        Else
            apath = "SOFTWARE\Microsoft\Active Setup\installed components"
        End If


        Dim keys As RegistryKey = Nothing
        Dim akey2 As RegistryKey = Nothing
        Try


            ' Entries are listed from the user's hive, but their details are read from the machine
            ' hive under the same path. A missing key throws, and the Catch logs it and ends this pass.
            keys = My.Computer.Registry.CurrentUser.OpenSubKey(apath)
            For Each akey As String In keys.GetSubKeyNames()

                ' Opened writable because the async value is deleted from it later.
                akey2 = keys.OpenSubKey(akey, True)
                Dim anasyncvalue = akey2.GetValue("async", Nothing)

                ' An entry with no async value reads as Nothing, which does not equal 1, so it is
                ' skipped.
                If anasyncvalue = 1 Then

                    ' mappingdelay limits the sleep to once per pass, before the first async
                    ' entry.
                    If (Delay = True) AndAlso (mappingdelay = False) Then
                        Threading.Thread.Sleep(3000)
                        mappingdelay = True
                    End If

                    Dim akeycpnt As String
                    akeycpnt = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" & apath & "\" & akey, "", Nothing)
                    ' In VB, a string compared with Nothing also matches "", so an empty default
                    ' value falls through to ComponentID.
                    If akeycpnt = Nothing Then ' If Default value is nothing then look for ComponentID Value
                        akeycpnt = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" & apath & "\" & akey, "ComponentID", Nothing)
                        If akeycpnt = Nothing Then ' If Both the default value is nothing and ComponentID is nothing, check FeatureComponentID
                            If architecture = "32bit" Then
                                'HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Active Setup\FeatureComponentID
                                akeycpnt = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Active Setup\FeatureComponentID", akey, Nothing)
                            Else
                                'HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Active Setup\FeatureComponentID
                                akeycpnt = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Active Setup\FeatureComponentID", akey, Nothing)
                            End If
                            If akeycpnt = Nothing Then
                                akeycpnt = akey
                            End If
                        End If
                    End If
                    OwnerForm.Setprog(akeycpnt)
                    Dim stubpath As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" & apath & "\" & akey, "stubpath", Nothing)
                    ' An empty stubpath is skipped just like a missing one.
                    If Not stubpath = Nothing Then
                        Try
                            ' Wait = True with timeout -1 blocks until the stub exits. A failure
                            ' is logged and async is still deleted, so that entry is not retried.
                            Shell(stubpath, AppWinStyle.NormalFocus, True, -1)
                        Catch ex As Exception
                            ActiveSetup.writedebug("exception running stubpath for " & akey & ": " & ex.Message)
                        End Try
                    End If

                    akey2.DeleteValue("async", False)
                End If
                akey2.Close()
            Next

            keys.Close()
        Catch ex As Exception
            ' Any exception, including a missing installed components key, ends the whole pass.
            ' Entries not yet visited keep their async value.
            ActiveSetup.writedebug("exception reading active setup entries: " & ex.Message)
        Finally
            If akey2 IsNot Nothing Then akey2.Close()
            If keys IsNot Nothing Then keys.Close()
        End Try

    End Sub
End Class
