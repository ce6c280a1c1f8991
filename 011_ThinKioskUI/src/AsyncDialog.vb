' Runs one cancellable async action while this modal form is shown, and turns the action's outcome
' into the DialogResult. ShowDialogWithAction stores the action and a new token source, then
' blocks in ShowDialog. The Shown handler awaits the action with that token. Clicking cancel
' cancels the token, and the result becomes Cancel.
Imports System.Threading

Friend Class AsyncDialog
    Inherits DevExpress.XtraEditors.XtraForm

    Public Delegate Function AsyncAction(ByVal ct As CancellationToken) As Task(Of Boolean)

    Protected _asyncAction As AsyncAction = Nothing
    Protected _hasRun As Boolean = False
    Protected _cts As CancellationTokenSource
    Protected _isCancelled As Boolean = False
    Protected _btnCancel As DevExpress.XtraEditors.SimpleButton = Nothing
    ''' <summary>
    ''' Holds the cancel-button state requested while _btnCancel is still Nothing, so that Shown can
    ''' apply it later.
    ''' </summary>
    Private _cancelVisible As Boolean = False
    Private _cancelEnable As Boolean = True

    Protected Sub btnCancel_Click(sender As Object, e As EventArgs)
        ' Leaves the button visible but disabled so it cannot be clicked twice.
        ShowCancel(True, False)
        _isCancelled = True
        If _cts IsNot Nothing Then _cts.Cancel()
        MyBase.DialogResult = DialogResult.Cancel
    End Sub

    Public Sub ShowCancel(visible As Boolean, enabled As Boolean)
        If _btnCancel IsNot Nothing Then
            If visible Then
                _btnCancel.Visible = True
            Else
                _btnCancel.Visible = False
            End If
            If enabled Then
                _btnCancel.Enabled = True
            Else
                _btnCancel.Enabled = False
            End If
        Else
            If visible Then
                _cancelVisible = True
            Else
                _cancelVisible = False
            End If
            If enabled Then
                _cancelEnable = True
            Else
                _cancelEnable = False
            End If
        End If
    End Sub

    Public Function ShowDialogWithAction(ByVal action As AsyncAction,
                                         ByVal owner As IWin32Window,
                                         Optional ByVal cancelDelay As Integer = 0) As DialogResult
        ' A dialog instance runs at most one action, so any later call returns Abort without
        ' showing the form.
        If _hasRun Then Return DialogResult.Abort
        _hasRun = True
        _cts = New CancellationTokenSource
        _isCancelled = False
        _asyncAction = action
        ' With a positive delay in milliseconds, tmrCancel_Tick shows and enables the cancel
        ' button once that time has passed.
        If cancelDelay > 0 Then
            Me.tmrCancel.Interval = cancelDelay
            Me.tmrCancel.Start()
        End If
        If owner Is Nothing Then Return ShowDialog() Else Return ShowDialog(owner)
    End Function

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub tmrCancel_Tick(sender As System.Object, e As System.EventArgs) Handles tmrCancel.Tick
        tmrCancel.Stop()
        ShowCancel(True, True)
    End Sub

    Private Async Sub AsyncDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ShowCancel(_cancelVisible, _cancelEnable)
        If _asyncAction IsNot Nothing Then
            Dim result = Await _asyncAction(_cts.Token)
            ' A cancel click decides the result whatever the action returned. Otherwise false
            ' gives Abort and true gives OK.
            If Not result Then
                If _isCancelled Then
                    MyBase.DialogResult = DialogResult.Cancel
                Else
                    MyBase.DialogResult = DialogResult.Abort
                End If
            Else
                If _isCancelled Then
                    MyBase.DialogResult = DialogResult.Cancel
                Else
                    MyBase.DialogResult = DialogResult.OK
                End If
            End If
        End If
        _asyncAction = Nothing
    End Sub

End Class
