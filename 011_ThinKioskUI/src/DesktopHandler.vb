' Watches remote-desktop client processes and raises start and end events for a desktop session.
' ProcessDesktops is the polling step. It first calls scrubdesktopslist, which drops ended
' processes and can raise the end event. It then records newly seen client processes through
' AddDesktop, which raises the start event, and finally re-runs registered apps whose process has
' exited. The desktops list, haslauncheddesktop and HasTimeElapsed are shared module state, and
' the lists are changed under SyncLock. CloseDesktops kills the clients in the current session and
' can reset the tracking.
Imports System.Management

Module DesktopHandler
    ''' <summary>
    ''' A tracked client's process ID and the local time it was first seen.
    ''' </summary>
    Structure DesktopObject
        Dim DesktopID As Integer
        Dim LaunchedTime As Date
    End Structure
    ''' <summary>
    ''' When an entry's process exits, ProcessDesktops removes the entry and clicks its tile, or its
    ''' button if there is no tile. Each registration therefore triggers one relaunch.
    ''' </summary>
    Public relaunchAppList As New List(Of AppRelaunch)
    Public desktops As New List(Of DesktopObject)
    ''' <summary>
    ''' Process IDs that ProcessDesktops never passes to AddDesktop.
    ''' </summary>
    Public ignorelist As New List(Of Integer)
    Class AppRelaunch
        Public tile As DevExpress.XtraEditors.TileItem
        Public button As DevExpress.XtraBars.BarButtonItem
        Public process As Process
    End Class

    ''' <summary>
    ''' Names are lowercase without extension; CloseDesktops lowercases each ProcessName before
    ''' comparing.
    ''' </summary>
    Function GetManagedDesktopProcesslist() As List(Of String)
        Return New List(Of String) From {"mstsc", "cdviewer", "wfica32", "vmware-view", "wswc", "pntsc", "msrdc", "horizon-protocol"}
    End Function

    ''' <summary>
    ''' Only processes in the caller's session are killed. The whole loop is in one Try block, so an
    ''' exception from one Kill ends the loop and leaves the remaining clients running.
    ''' </summary>
    Sub CloseDesktops(Optional removedesktopList As Boolean = False)

        Try

            Dim pnames As List(Of String) = GetManagedDesktopProcesslist()

            Dim mySessionid = Process.GetCurrentProcess.SessionId

            For Each p In Process.GetProcesses()
                If p.SessionId = mySessionid Then
                    If pnames.Contains(p.ProcessName.ToLowerInvariant) Then

                        p.Kill()

                    End If
                End If
            Next

            ' Clearing the list and the flag together means the next scrub finds nothing tracked
            ' and raises no end event for the killed clients.
            If removedesktopList Then

                SyncLock desktops

                    desktops.Clear()

                End SyncLock

                haslauncheddesktop = False

            End If

        Catch ex As Exception
            Misc.Writelog("An exception was caught while attempting to force close desktops: " & ex.Message, 5)
        End Try

    End Sub

    Public Sub ProcessDesktops()
        Dim foundDesktops As New List(Of DesktopObject)

        scrubdesktopslist()

        Dim processnames = GetManagedDesktopProcesslist()

        SyncLock desktops

            For Each p In processnames

                ' Unlike CloseDesktops, this lookup does not filter by session.
                For Each rdp In Process.GetProcessesByName(p)
                    Dim foundProcess As Boolean = False

                    For Each d In desktops
                        If d.DesktopID = rdp.Id Then
                            foundProcess = True
                            Exit For
                        End If
                    Next

                    If Not foundProcess Then
                        Dim n As New DesktopObject
                        n.DesktopID = rdp.Id
                        n.LaunchedTime = DateTime.Now

                        foundDesktops.Add(n)

                    End If

                Next

            Next

        End SyncLock

        ' AddDesktop accepts only one desktop while haslauncheddesktop is set. If two new clients
        ' appear in one pass, the first is added and the second is dropped. The second is found
        ' again on later passes but is dropped each time until the flag clears.
        If foundDesktops.Count > 0 Then

            For Each fn In foundDesktops

                If Not ignorelist.Contains(fn.DesktopID) Then

                    AddDesktop(fn)

                End If

            Next

        End If

        Dim appsthatneedtorelaunch As New List(Of AppRelaunch)

        ' Exited entries are collected first and removed in a second loop, because removing from a
        ' list during For Each over it throws.
        SyncLock relaunchAppList

            For Each a In relaunchAppList
                If a.process.HasExited Then
                    appsthatneedtorelaunch.Add(a)
                End If
            Next

            For Each a In appsthatneedtorelaunch
                relaunchAppList.Remove(a)

                If a.tile IsNot Nothing Then
                    a.tile.PerformItemClick()

                ElseIf a.button IsNot Nothing Then
                    a.button.PerformClick()

                End If

            Next

        End SyncLock


    End Sub


    ''' <summary>
    ''' The desktops list gains an entry only while no desktop is flagged, so it holds at most one
    ''' entry added here.
    ''' </summary>
    Public Sub AddDesktop(Dobj As DesktopObject)

        If haslauncheddesktop Then
            Exit Sub

        End If

        SyncLock desktops
            desktops.Add(Dobj)
        End SyncLock

        Misc.Writelog("Flagging a desktop session has started", 4)
        haslauncheddesktop = True

        Variables.Eventy.RaiseDesktopStart()

    End Sub

    ''' <summary>
    ''' LastDesktopEnded is stored in UTC, while LaunchedTime is local time. DesktopElapsedTime is a
    ''' threshold in seconds.
    ''' </summary>
    Public LastDesktopEnded As Date
    Public HasTimeElapsed As Boolean = False
    Public LastDesktopEndedValid As Boolean = False
    Public DesktopElapsedTime As Integer = 50

    ''' <summary>
    ''' A process ID that can no longer be found, or whose process has exited, counts as ended. Removal happens after the loop, so
    ''' the end event fires on a later call, once the list is empty.
    ''' </summary>
    Sub scrubdesktopslist()
        Dim scrubbed As New List(Of DesktopObject)

        SyncLock desktops

            If desktops.Count > 0 Then

                For Each dsk In desktops

                    Dim remoteprocess As Process

                    Try

                        remoteprocess = Process.GetProcessById(dsk.DesktopID)

                    Catch ex As Exception
                        remoteprocess = Nothing
                    End Try

                    If remoteprocess Is Nothing OrElse remoteprocess.HasExited Then

                        Misc.Writelog("Scrubbed process: " & dsk.DesktopID & " From desktop list", 3)

                        scrubbed.Add(dsk)

                        If Not HasTimeElapsed Then

                            Dim tslength As New TimeSpan

                            tslength = Date.Now - dsk.LaunchedTime

                            Misc.Writelog("A Desktop ended, it's elapse time was: " & tslength.TotalSeconds, 5)

                            ' Strictly greater: a desktop ended 60 seconds after being first seen
                            ' sets the flag; one ended at exactly 50 seconds does not. Nothing in
                            ' this module sets HasTimeElapsed back to False.
                            If tslength.TotalSeconds > DesktopElapsedTime Then

                                Misc.Writelog("It was running longer than " & DesktopElapsedTime & " seconds, raising event", 5)

                                HasTimeElapsed = True

                            End If

                        End If

                    End If

                Next


            ElseIf haslauncheddesktop Then

                Misc.Writelog("Raising All Desktops Have ended event", 5)

                If HasTimeElapsed Then
                    Misc.Writelog("Raising a suitable desktop was found event", 5)

                End If

                haslauncheddesktop = False

                LastDesktopEnded = Date.UtcNow
                LastDesktopEndedValid = True
                Variables.Eventy.RaiseDesktopEnd(HasTimeElapsed)

            End If

        End SyncLock

        ' Removal happens under a second lock because the list could not be changed while it was
        ' being enumerated above.
        If scrubbed.Count > 0 Then

            SyncLock desktops

                For Each toberemoved In scrubbed
                    desktops.Remove(toberemoved)
                Next

            End SyncLock

        End If

    End Sub

    Public haslauncheddesktop As Boolean = False

End Module
