' Shows a dialog that refuses to close until a countdown timer has ticked eleven times, then
' enables its close button.
Imports ThinKiosk.Configuration

Friend Class frmLicenseExpired

    Private _canClose As Boolean = False
    Private _countDown As Integer = 0

    Private Sub frmLicenseExpired_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.sbClose.Enabled = False

        Me.ExpandMacros

        ' Moves the label right by the bar's width minus its own, so its right edge lines up one
        ' bar-width from its original left.
        Me.lcInstall1.Location = New Point(Me.lcInstall1.Left + (Me.pbCountDown1.Width - Me.lcInstall1.Width), Me.lcInstall1.Top)
        Me.tmrCountdown.Start
    End Sub

    Private Sub tmrCountdown_Tick(sender As Object, e As EventArgs) Handles tmrCountdown.Tick
        Me._countDown += 1
        ' Ticks one to ten each lower the bar by one; the eleventh unlocks closing.
        If Me._countDown = 11 Then
            Me.tmrCountdown.Stop
            Me._canClose = True
            Me.sbClose.Enabled = True

        Else
            Me.pbCountDown1.Increment(-1)
        End If

    End Sub

    Private Sub sbClose_Click(sender As Object, e As EventArgs) Handles sbClose.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmLicenseExpired_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Blocks every close attempt until the countdown ends.
        If Me._canClose = False Then e.Cancel = True
	End Sub

End Class
