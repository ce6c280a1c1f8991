''' <summary>
''' Hides the form one timer interval after the mouse leaves it; moving back in before the tick
''' stops the timer and cancels the hide.
''' </summary>
Class frmTaskBar
    Private Sub frmTaskBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    Private Sub frmTaskBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Not tmrHide.Enabled Then tmrHide.Start()
    End Sub

    Private Sub frmTaskBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If tmrHide.Enabled Then tmrHide.Stop()
    End Sub

    Private Sub tmrHide_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrHide.Tick
        ' The timer is left running, so later ticks repeat this until MouseEnter stops it.
        Me.Visible = False
    End Sub

End Class
