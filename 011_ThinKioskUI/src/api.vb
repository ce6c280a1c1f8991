''' <summary>
''' Marks a power action as in progress and then asks Common.PowerActions to restart or shut down,
''' passing force unless the profile's DontForce option is set.
''' </summary>
Module api
    Public Sub forcerestart()
        Variables.PowerActionInProgress = True
        ' The argument is the inverse of DontForce: DontForce True passes False, so a non-forced
        ' restart is requested.
        If Common.Globals.TKProfile.ComputerSettings.PowerOptions.DontForce = True Then
            Common.PowerActions.Restart(False)
        Else
            Common.PowerActions.Restart(True)
        End If
    End Sub

    Public Sub forceshutdown()
        Variables.PowerActionInProgress = True
        If Common.Globals.TKProfile.ComputerSettings.PowerOptions.DontForce = True Then
            Common.PowerActions.Shutdown(False)
        Else
            Common.PowerActions.Shutdown(True)
        End If
    End Sub
End Module
