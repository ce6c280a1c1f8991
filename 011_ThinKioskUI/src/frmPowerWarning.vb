''' <summary>
''' Warns of a pending power-management shutdown. On load, the form reads the warning duration from
''' the profile, sizes the progress bar to it and starts the timer. Each tick advances the bar until
''' the count passes the duration, then forces shutdown. The button or Escape logs the suppression,
''' stops the timer and closes the form.
''' </summary>
Friend Class frmPowerWarning
    Inherits DevExpress.XtraEditors.XtraForm

    ' length of the timeout in seconds
    Private timeout As Integer = 0
    Private countdown As Integer = 0


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As Keys) As Boolean


        If keyData = Keys.Escape Then
            ' Escape goes through the button's click, so keyboard cancellation also logs and stops
            ' the timer.
            SimpleButton1.PerformClick()

        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function
    Private Sub XtraForm1_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        timeout = ThinKiosk.Common.Globals.TKProfile.ComputerSettings.PowerOptions.WarningDuration
        pbcProgress.Properties.Maximum = timeout
        tmrPowerWarning.Enabled = True


        ThinKiosk.Configuration.WinFormsExtensions.ExpandMacros(Me)
    End Sub

    Private Sub tmrPowerWarning_Tick(sender As Object, e As System.EventArgs) Handles tmrPowerWarning.Tick



        ' With a duration of 5, six ticks fill the bar to 6, and the seventh tick forces shutdown.
        If countdown <= timeout Then
            countdown = countdown + 1
            pbcProgress.EditValue = countdown

        ElseIf countdown > timeout Then
            AllowedToClose = True
            forceshutdown()

        End If

    End Sub


    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click

        Writelog("A power Management job was supressed by the user.", 3)

        tmrPowerWarning.Stop()
        countdown = 0
        Me.Close()

    End Sub


End Class
