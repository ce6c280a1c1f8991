''' <summary>
''' Shows a progress dialog whose caption and description can be set from any thread, and sends its
''' visible button into a shared cancel handler. A plain action can also be wrapped so that it runs
''' through the task-based dialog overload.
''' </summary>
Friend Class frmAction

    Public Sub SetCaption(text As String)

        ' Updates usually come from the worker running the action. Invoke moves the assignment
        ' onto the control's thread and waits until it is done.
        If Me.ProgressPanel1.InvokeRequired Then

            Me.ProgressPanel1.Invoke(Sub()
                                         Me.ProgressPanel1.Caption = text
                                     End Sub)

        Else

            Me.ProgressPanel1.Caption = text

        End If

    End Sub

    Public Sub SetDescription(text As String)

        ' Uses the same marshalling as SetCaption, applied to the description line.
        If Me.ProgressPanel1.InvokeRequired Then

            Me.ProgressPanel1.Invoke(Sub()
                                         Me.ProgressPanel1.Description = text
                                     End Sub)

        Else

            Me.ProgressPanel1.Description = text

        End If

    End Sub

    ''' <summary>
    ''' Forwards to btnCancel_Click, so this button and any other caller share one cancel path.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Me.btnCancel_Click(sender, e)
    End Sub

    Private Sub frmAction_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Binds the designer button to the field the cancel logic uses; this happens at Load, not
        ' at construction.
        Me._btnCancel = Me.SimpleButton1
    End Sub
End Class

Partial Class frmAction
    ''' <summary>Raised with the reason and code of the unlock the dialog ran.</summary>
    Public Event FinishedAction(reason As Integer, code As String)

    ''' <summary>Runs a plain action on a worker thread while the dialog shows; an action that sets Abort ends it with Abort.</summary>
    Public Overloads Function ShowDialogWithAction(action As Action, owner As IWin32Window, Optional cancelDelay As Integer = 0) As DialogResult
        ' The token ct is ignored, so cancelling cannot interrupt a plain action. The Boolean is
        ' read only after action returns: an action that sets DialogResult to Abort yields False,
        ' and any other value yields True.
        Return ShowDialogWithAction(Function(ct) Task.Run(Function()
                                                              action()
                                                              Return DialogResult <> DialogResult.Abort
                                                          End Function), owner, cancelDelay)
    End Function
End Class
