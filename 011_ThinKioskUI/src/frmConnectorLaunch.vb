' A launch dialog whose caption, description and picture other code can set, with label text moved
' onto the UI thread when needed. While open it listens to three Eventy events, each of which
' closes it, and it detaches them on closing.
Imports ThinKiosk.SharedProcedures

Friend Class frmConnectorLaunch

    Public Sub SetCaption(text As String)
        If Me.lblCaption.InvokeRequired Then
            ' When called from a worker thread, the assignment is handed to the label's UI thread
            ' through Invoke.
            Me.lblCaption.Invoke(Sub() Me.lblCaption.Text = text)
        Else
            Me.lblCaption.Text = text
        End If
    End Sub

    Public Sub SetDescription(text As String)
        If Me.lblDescription.InvokeRequired Then
            Me.lblDescription.Invoke(Sub() Me.lblDescription.Text = text)
        Else
            Me.lblDescription.Text = text
        End If

    End Sub

    Public Sub SetImage(imageData As Byte())
        Try
            ' Unreadable bytes make FromStream throw; the failure is only logged and the old
            ' picture remains.
            Me.PictureBox1.Image = Image.FromStream(New System.IO.MemoryStream(imageData))
        Catch ex As Exception
            Misc.Writelog("Failed to set launch dialog picture: " & ex.Message, 3)
        End Try

    End Sub

    Private Sub CloseMeLogon(LAO As Object)
        CloseModel()
    End Sub
    Private Sub CloseMe(quit As Boolean)
        CloseModel()
    End Sub

    Private Sub CloseModel()
        If Me.InvokeRequired Then
            ' Re-enters on the UI thread, where the Else branch closes the form.
            Me.Invoke(Sub() CloseModel())
        Else
            Me.Close()
            Return
        End If

    End Sub


    Private Sub frmSfLaunch_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        AddHandler Eventy.LogonApiCall, AddressOf CloseMeLogon
        AddHandler Eventy.LogOffApiCall, AddressOf CloseMe
        AddHandler Eventy.CloseModalDialogs, AddressOf CloseModel
        Me._btnCancel = Me.sbCancel
    End Sub

    Private Sub frmSfLaunch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Without this, later events would still reach the closed form.
        RemoveHandler Eventy.LogonApiCall, AddressOf CloseMeLogon
        RemoveHandler Eventy.LogOffApiCall, AddressOf CloseMe
        RemoveHandler Eventy.CloseModalDialogs, AddressOf CloseModel

    End Sub


    Private Sub sbCancel_Click(sender As Object, e As EventArgs) Handles sbCancel.Click
        Me.btnCancel_Click(sender, e)
    End Sub
End Class
