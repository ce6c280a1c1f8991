' Asks the user to install updates or restart, now or deferred, and passes the choice to a service
' over IPC. The constructor places the form and shows either the install controls or the restart
' controls. Each button and the countdown timer lead into DoAction, which sends one command,
' records whether a restart is needed, and then closes the form. Closing is refused until DoAction
' has run, so the form can only be dismissed by making a choice.
Imports DevExpress.XtraEditors
Imports ThinKiosk.UI.ProcessComms

Friend Class frmWindowsUpdate
    Inherits XtraForm

    ''' <summary>
    ''' Stays False until DoAction sets it, and FormClosing cancels every close attempt before then.
    ''' </summary>
    Private _canClose As Boolean = False
    ''' <summary>
    ''' Counts timer ticks, and the sixtieth tick triggers the automatic choice.
    ''' </summary>
    Private _countDown As Int32 = 0
    Private _canDefer As Boolean
    Private _isRestart As Boolean
    Private _performAction As Boolean
    Private _restartNeeded As Boolean = False

    ''' <summary>
    ''' Becomes True only after a restart that is not deferred, so callers should read it after the
    ''' form closes.
    ''' </summary>
    Public ReadOnly Property RestartNeeded As Object
        Get
            Return _restartNeeded
        End Get
    End Property

    Public Sub New(ByVal startup As Boolean, ByVal isRestart As Boolean, ByVal canDefer As Boolean, ByVal performAction As Boolean, ByVal parentLocation As Point)
        _isRestart = isRestart
        _canDefer = canDefer
        _performAction = performAction
        ' This call is required by the designer.
        InitializeComponent()
        If startup Then
            If parentLocation.IsEmpty Then
                StartPosition = FormStartPosition.CenterScreen
            Else
                ' Falls back to the active form when Parent is Nothing.
                Dim parentForm As Control = If(Parent, ActiveForm)
                If parentForm Is Nothing Then
                    StartPosition = FormStartPosition.CenterParent
                Else
                    StartPosition = FormStartPosition.Manual
                    Dim formLocation = New Point
                    ' Centres the form across the parent's width: with parentLocation.X 100, a
                    ' parent width of 800 and a form width of 400, X = 100 + 200 = 300.
                    formLocation.X = parentLocation.X + ((parentForm.Width - Width) / 2)
                    formLocation.Y = parentLocation.Y + (parentForm.Height / 2)
                    Me.Location = formLocation
                End If
            End If
        Else
            ' When not at startup, the form sits topmost and is placed from the working area's
            ' width and height, toward the bottom-right.
            StartPosition = FormStartPosition.Manual
            TopMost = True
            Dim workingarea As Rectangle = Screen.GetWorkingArea(Me)
            Location = New Point(workingarea.Width - Width, workingarea.Height - Height)
        End If
        If isRestart Then
            sbRestart.Visible = True
            lcRestart1.Visible = True
            lcRestart2.Visible = True
            ' Only one pair of buttons is shown, and its defer button appears only when deferral
            ' is allowed.
            sbDeferRestart.Visible = canDefer
        Else
            sbInstall.Visible = True
            lcInstall1.Visible = True
            lcInstall2.Visible = True
            sbDeferInstall.Visible = canDefer
        End If
    End Sub

    Private Sub frmWindowsUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tmrCountdown.Start()
    End Sub

    Private Sub tmrCountdown_Tick(sender As Object, e As EventArgs) Handles tmrCountdown.Tick
        _countDown = _countDown + 1
        If _countDown = 60 Then
            tmrCountdown.Stop()
            If _isRestart Then
                ' On timeout a deferral is sent when one is allowed, and otherwise the action goes
                ' ahead.
                If _canDefer Then DoAction(True, True) Else DoAction(True, False)
            Else
                If _canDefer Then DoAction(False, True) Else DoAction(False, False)
            End If
        Else
            ' For ticks 1 to 59 the progress bar drops by one step each tick.
            pbCountDown1.Increment(-1)
        End If
    End Sub

    Private Sub sbInstall_Click(sender As Object, e As EventArgs) Handles sbInstall.Click
        DoAction(False, False)
    End Sub

    Private Sub sbDeferInstall_Click(sender As Object, e As EventArgs) Handles sbDeferInstall.Click
        DoAction(False, True)
    End Sub

    Private Sub sbRestart_Click(sender As Object, e As EventArgs) Handles sbRestart.Click
        DoAction(True, False)
    End Sub

    Private Sub sbDeferRestart_Click(sender As Object, e As EventArgs) Handles sbDeferRestart.Click
        DoAction(True, True)
    End Sub

    Private Sub DoAction(restart As Boolean, defer As Boolean)
        If restart Then
            If defer Then
                ' The four combinations of restart and defer map to ddrestart, restart, ddupdate
                ' and doupdate, each sent with a 0 argument.
                ServiceComms.ClientSend2([Shared].Comms.IPCCommand.ddrestart, 0)
            Else
                ServiceComms.ClientSend2([Shared].Comms.IPCCommand.restart, 0)
                ' forcerestart runs only when the caller asked for the action to be performed,
                ' while _restartNeeded is set in either case.
                If _performAction Then
                    forcerestart()
                End If
                _restartNeeded = True
            End If
        Else
            If defer Then
                ServiceComms.ClientSend2([Shared].Comms.IPCCommand.ddupdate, 0)
            Else
                ServiceComms.ClientSend2([Shared].Comms.IPCCommand.doupdate, 0)
            End If
        End If
        ' This must be set before Close, or FormClosing would cancel the close.
        _canClose = True
        Close()
    End Sub

    Private Sub frmWindowsUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not _canClose Then e.Cancel = True
    End Sub
End Class
