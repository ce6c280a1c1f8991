' Shows a live debug log. While the form is open it sets the shared DebugMode flag and appends
' each message raised by the engine's debuglog event to a list, optionally scrolling to the newest
' entry. The Pause and Resume button toggles DebugMode, and closing the form clears the flag and
' unsubscribes. The list can be cleared or written to a text file, one item per line.
Imports PrileRex.Core
Imports System.Collections.Generic
Imports System.IO

Friend Class frmDebug

    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Messages may arrive on other threads, so the method re-invokes itself on the UI thread
    ''' through the delegate and the list is only touched there.
    ''' </summary>
    Private Sub HandleDebugLog(msg As String)
        If Me.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf HandleDebugLog)
            Me.Invoke(d, New Object() {msg})

        Else
            Me.lstLog.Items.Add(msg)

            If Me.ceFollowTail.Checked Then
                ' Selecting the last index scrolls to the newest message; with 5 items, index 4 is
                ' selected.
                Me.lstLog.SelectedIndex = Me.lstLog.Items.Count - 1
            End If

        End If
    End Sub

    Private Sub frmDebug_Load(sender As Object, e As EventArgs) Handles Me.Load
        
        DebugMode = True
        AddHandler Eventy.debuglog, New ClientEventEngine.debuglogEventHandler(AddressOf HandleDebugLog)

        If DebugMode Then
            Me.sbPauseResume.Text = "Pause"

        Else
            Me.sbPauseResume.Text = "Resume"

        End If

    End Sub

    Private Sub sbPauseResume_Click(sender As Object, e As EventArgs) Handles sbPauseResume.Click

        ' The button text doubles as the state: "Pause" means logging is currently on.
        If Me.sbPauseResume.Text = "Pause" Then
            Me.sbPauseResume.Text = "Resume"
            DebugMode = False

        Else
            Me.sbPauseResume.Text = "Pause"
            DebugMode = True

        End If
    End Sub

    Private Sub sbClear_Click(sender As Object, e As EventArgs) Handles sbClear.Click

        SyncLock Me.lstLog
            Me.lstLog.Items.Clear()
        End SyncLock

    End Sub

    Private Sub ceAlwaysOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles ceAlwaysOnTop.CheckedChanged
        Me.TopMost = Me.ceAlwaysOnTop.Checked
    End Sub

    Private Sub frmDebug_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DebugMode = False
        RemoveHandler Eventy.debuglog, New ClientEventEngine.debuglogEventHandler(AddressOf HandleDebugLog)

    End Sub

    Private Sub sbSave_Click(sender As Object, e As EventArgs) Handles sbSave.Click

        ' The write happens in the FileOk handler, so cancelling the dialog writes nothing.
        Me.sfd.ShowDialog()

    End Sub

    Private Sub sfd_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles sfd.FileOk

        Try
            Dim logLines As New List(Of String)
            For Each line As Object In lstLog.Items
                logLines.Add(CStr(line))
            Next
            File.WriteAllLines(sfd.FileName, logLines)

        Catch ex As Exception
            ' Reports write failures to the user instead of letting them propagate.
            RaiseMsgBox("ThinKiosk", Resources.Language.Strings.DebugSaveError & " " & ex.Message, DialogTypeEnum.MSGBoxError)

        End Try

    End Sub
End Class
