' Presents a modal choice whose three buttons map to the OK, Cancel and Abort results, with Escape
' also mapping to Cancel. While the form is open it listens to the shared event engine, and a
' logon call, logoff call or desktop start closes it with Cancel. Handlers are attached on Load
' and detached on FormClosing, so no subscriptions remain once the form has closed.
Imports ThinKiosk.Configuration

Friend Class frmAdminChoice

    Private Sub sbClose_Click(sender As Object, e As EventArgs) Handles sbClose.Click

        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub sbdonothing_Click(sender As Object, e As EventArgs) Handles sbdonothing.Click

        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub sbunlock_Click(sender As Object, e As EventArgs) Handles sbunlock.Click

        Me.DialogResult = DialogResult.Abort

    End Sub

    Private Sub frmAdminChoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Expands macros in the control texts before the form is shown.
        WinFormsExtensions.ExpandMacros(Me)

        ' Subscribes on the shared Variables.Eventy engine, which outlives the form. Without the
        ' matching removal, the engine would keep the closed form reachable and keep calling into
        ' it.
        AddHandler Variables.Eventy.LogonApiCall, New ClientEventEngine.LogonApiCallEventHandler(AddressOf logonapihandle)
        AddHandler Variables.Eventy.LogOffApiCall, New ClientEventEngine.LogOffApiCallEventHandler(AddressOf logoffapihandle)
        AddHandler Variables.Eventy.DesktopStart, New ClientEventEngine.DesktopStartEventHandler(AddressOf desktopstarthandle)

    End Sub

    Private Sub logonapihandle(o As Object)

        ' Setting DialogResult on a modal form closes it, so an outside session change dismisses
        ' the choice.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
    Private Sub logoffapihandle(quit As Boolean)

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
    Private Sub desktopstarthandle()

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmAdminChoice_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' A new delegate over the same instance and method still removes the earlier one, because
        ' delegates compare by target and method.
        RemoveHandler Variables.Eventy.LogonApiCall, New ClientEventEngine.LogonApiCallEventHandler(AddressOf logonapihandle)
        RemoveHandler Variables.Eventy.LogOffApiCall, New ClientEventEngine.LogOffApiCallEventHandler(AddressOf logoffapihandle)
        RemoveHandler Variables.Eventy.DesktopStart, New ClientEventEngine.DesktopStartEventHandler(AddressOf desktopstarthandle)

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Intercepts Escape before any control sees it, giving the same result as the do-nothing
        ' button.
        If keyData = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
