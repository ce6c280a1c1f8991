' Collects diagnostic files into a staging folder under the roaming AppData and zips that folder
' to the path the caller gives. gatherfiles fills the folder in a fixed sequence: debug lines, log
' and trace copies, a dump of the device inventory and the exported profile. It then hands the
' folder to compressdirectory. The folder path is kept in a module field that is reset at the
' start of every call. A guarded step that fails shows an error box and returns False before any
' archive is written, so a True result means the zip was built.
Imports PrileRex.Core.DataModel.Xml
Imports PrileRex.Core.DataModel
Imports PrileRex.Management.Interface.Client
Imports PrileRex.Core.Utils
Imports ThinKiosk.Configuration
Imports ThinKiosk.Resources

Module CaptureLogs

    ''' <summary>
    ''' Set at the start of every gatherfiles call; compressdirectory does not read it and takes the
    ''' folder as a parameter instead.
    ''' </summary>
    Dim templocation As String = ""

    ''' <summary>
    ''' destination is only read and passed on as the zip path. Nothing here empties the staging
    ''' folder, so files left from an earlier run are zipped again.
    ''' </summary>
    Function gatherfiles(ByRef destination As String) As Boolean
        templocation = Environ("Appdata") & "\ThinKiosk\Logs"

        If Not IO.Directory.Exists(templocation) Then

            Try
                IO.Directory.CreateDirectory(templocation)

            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorGatherFilesDIR & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False
            End Try

        End If

        ' Debug lines come from one source only. In debug mode they are the items of the debug
        ' window, and only while that window is visible. Otherwise they are Misc.DebugLog entries
        ' formatted as "time - [severity] - message". In debug mode with the window hidden, the
        ' list stays empty and no debugwindow.txt is written.
        Dim DebugWindowContents As New List(Of String)

        If DebugMode Then

            If frmDebug.Visible Then
                For Each dbline In frmDebug.lstLog.Items
                    DebugWindowContents.Add(dbline)
                Next
            End If

        ElseIf Misc.DebugLog.Count > 0 Then
            Try

                ' The shared log is locked while it is enumerated. Any exception is swallowed,
                ' keeping whatever lines were already added.
                SyncLock Misc.DebugLog

                    For Each de In Misc.DebugLog
                        DebugWindowContents.Add(de.datetime & " - [" & de.Severity & "] - " & de.Message)
                    Next

                End SyncLock

            Catch ex As Exception

            End Try

        End If

        If DebugWindowContents.Count > 0 Then

            Try
                ' WriteAllLines replaces any debugwindow.txt left from a previous run.
                IO.File.WriteAllLines(templocation & "\debugwindow.txt", DebugWindowContents)

            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.DebugSaveError & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False
            End Try

        End If

        ' These copies have no Try block, so an IO error here leaves gatherfiles as an exception
        ' rather than a message box and a False result.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\MachineService.log") Then
            IO.File.Copy(My.Application.Info.DirectoryPath & "\MachineService.log", templocation & "\MachineService.log", True)
        End If

        If IO.File.Exists(My.Application.Info.DirectoryPath & "\machineservice.log_old") Then
            IO.File.Copy(My.Application.Info.DirectoryPath & "\MachineService.log_old", templocation & "\MachineService.log_old", True)
        End If

        ' The expanded name gets a leading backslash so it can be appended directly to both the
        ' application folder and the staging folder.
        Dim setuplogfile As String = "\" & Macros.ExpandMacros("%SETUP_LOG_NAME%")

        If IO.File.Exists(My.Application.Info.DirectoryPath & setuplogfile) Then
            IO.File.Copy(My.Application.Info.DirectoryPath & setuplogfile, templocation & setuplogfile, True)
        End If
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\SoftwareUpdate.log") Then
            IO.File.Copy(My.Application.Info.DirectoryPath & "\SoftwareUpdate.log", templocation & "\SoftwareUpdate.log", True)
        End If


        If IO.File.Exists(Environ("localappdata") & "\PrileRex\MagicFilter\Debug\Debug.log") Then
            Try
                ' Stored under a different name, magicfilter.log, so it is recognisable inside the
                ' archive.
                IO.File.Copy(Environ("localappdata") & "\PrileRex\MagicFilter\Debug\Debug.log", templocation & "\magicfilter.log", True)
            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorMagicFilterLog & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False

            End Try

        End If


        If IO.File.Exists(Environ("appdata") & "\prilerex\thinkiosk\trace.txt") Then
            Try
                IO.File.Copy(Environ("appdata") & "\prilerex\thinkiosk\trace.txt", templocation & "\SysTrace.txt", True)
            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorCommitSaveTrace & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False

            End Try

        End If

        If IO.File.Exists(Environ("appdata") & "\prilerex\thinkiosk\trace1.txt") Then
            Try
                IO.File.Copy(Environ("appdata") & "\prilerex\thinkiosk\trace1.txt", templocation & "\SysTrace1.txt", True)
            Catch ex As Exception
                ' The "(1)" separates this failure from the trace.txt failure, since both use the
                ' same message text.
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorCommitSaveTrace & "(1)" & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False

            End Try

        End If

        Try
            ' Every readable property of the inventory that is not Nothing becomes one
            ' "Name:value" line built from ToString. The output is plain lines even though the
            ' file is named .xml.
            Dim devinv As PrileRex.Management.DataObjects.DeviceInventory = GetDeviceInventory.Retrieve(Nothing)
            Dim xmlData As New System.Text.StringBuilder

            For Each pi In devinv.GetType().GetProperties()

                If pi.CanRead Then
                    Dim value = pi.GetValue(devinv)

                    If value IsNot Nothing Then

                        xmlData.Append(pi.Name)
                        xmlData.Append(":")
                        xmlData.AppendLine(pi.GetValue(devinv).ToString())

                    End If

                End If

            Next

            IO.File.WriteAllText(templocation & "\systemdetails.xml", xmlData.ToString)


        Catch ex As Exception
            Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorSaveSysDetails & " " & ex.Message, DialogTypeEnum.MSGBoxError)
            Return False

        End Try

        Try
            ' The current profile is exported to text and saved as JSON.
            IO.File.WriteAllText(templocation & "\LocalProfile.json", Profile.TKProfile.Export(Common.Globals.TKProfile))
        Catch ex As Exception
            Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorCopyProfile & " " & ex.Message, DialogTypeEnum.MSGBoxError)
            Return False

        End Try


        If IO.File.Exists(Environ("appdata") & "\prilerex\thinkiosk\activesetup.txt") Then
            Try
                IO.File.Copy(Environ("appdata") & "\prilerex\thinkiosk\activesetup.txt", templocation & "\Sysactivesetup.txt", True)
            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorCommitActivesetup & " " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False
            End Try

        End If

        If IO.File.Exists(Environ("appdata") & "\prilerex\thinkiosk\activesetup1.txt") Then
            Try
                IO.File.Copy(Environ("appdata") & "\prilerex\thinkiosk\activesetup1.txt", templocation & "\Sysactivesetup1.txt", True)
            Catch ex As Exception
                Misc.RaiseMsgBox("ThinKiosk", Language.Strings.ErrorCommitActivesetup & "(1) " & ex.Message, DialogTypeEnum.MSGBoxError)
                Return False
            End Try

        End If


        ' Runs last so the archive holds every file written above. It has no Try block, so its
        ' failures propagate to the caller.
        compressdirectory(templocation, destination)

        Return True

    End Function


    ''' <summary>
    ''' FileMode.Create overwrites an existing archive. Only top-level files are added, because
    ''' GetFiles is not recursive, and each entry is named by file name alone. FileShare.ReadWrite
    ''' lets a file still held open for writing by another process be read.
    ''' </summary>
    Public Sub compressdirectory(ByVal fileslocation As String, ByVal destination As String)

        Using fsOut As New IO.FileStream(destination, IO.FileMode.Create)
            Using archive As New IO.Compression.ZipArchive(fsOut, IO.Compression.ZipArchiveMode.Create)

                For Each fileToZip In IO.Directory.GetFiles(fileslocation)

                    Using sourceStream As IO.Stream = archive.CreateEntry(IO.Path.GetFileName(fileToZip)).Open()

                        Using fsInputStream As New IO.FileStream(fileToZip, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                            fsInputStream.CopyTo(sourceStream)
                        End Using

                    End Using

                Next

            End Using

        End Using

    End Sub


End Module
