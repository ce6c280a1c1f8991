Namespace My

    ''' <summary>
    ''' The shell runs as a single-instance Windows Forms application: ThinKioskStartup builds the
    ''' main window, and a later instance hands its arguments to the running one.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = ThinKioskStartup.Start(Me.CommandLineArgs.ToArray())
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ThinKioskStartup.NextInstance(e.CommandLine.ToArray())
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            ThinKioskStartup.AfterClose()
        End Sub

    End Class

End Namespace
