''' <summary>
''' Forwards notifications between parts of the program: a caller invokes a public Raise method,
''' which fires the matching event, and every subscribed handler runs synchronously on the caller's
''' thread before that method returns, so an exception thrown in a handler reaches the caller.
''' </summary>
Friend Class ClientEventEngine

    Public Event CloseHorizonLaunchForm()
    Public Event CloseModalDialogs()
    Public Event CloseLaunchForm(ByVal launchstring As String)
    Public Event EnableCancelOnLaunchForm(ByVal launchstring As String)
    Public Event CloseDown()
    Public Event DesktopStart()
    Public Event debuglog(ByVal msg As String)
    Public Event DesktopEnd(ByVal process As Boolean)
    Public Event ResizeMainForm()
    Public Event Unlock()
    Public Event Lock()
    Public Event ShowWaitForm(ByVal show As Boolean)
    Public Event WaitFormCaptionUpdate(ByVal caption As String)
    Public Event WaitFormDescriptionUpdate(ByVal caption As String)
    Public Event BrowserURLRequest(ByVal url As String)
    Public Event LogOffApiCall(ByVal quit As Boolean)
    Public Event SetConnectionState(ByVal connected As Boolean)
    Public Event PowerManagementShutdown()
    Public Event SendToBack()
    Public Event RefreshConnector()

    Public Sub RaiseCloseModalDialogs()
        RaiseEvent CloseModalDialogs()
    End Sub

    Public Sub RaiseSendToBack()
        RaiseEvent SendToBack()
    End Sub

    Public Sub RaiseRefreshConnector()
        RaiseEvent RefreshConnector()
    End Sub

    Public Sub RaiseSetConnectionState(ByVal connected As Boolean)
        RaiseEvent SetConnectionState(connected)
    End Sub

    Public Sub raisePowerManagementShutdown()
        RaiseEvent PowerManagementShutdown()
    End Sub

    Public Sub RaiseCloseHorizonLaunchForm()
        RaiseEvent CloseHorizonLaunchForm()
    End Sub

    ''' <summary>
    ''' The URL is passed unchanged as the event's launchstring argument;
    ''' RaiseEnableCancelOnLaunchForm below does the same.
    ''' </summary>
    Public Sub RaiseCloseLaunchForm(launchurl As String)
        RaiseEvent CloseLaunchForm(launchurl)
    End Sub

    Public Sub RaiseEnableCancelOnLaunchForm(launchurl As String)
        RaiseEvent EnableCancelOnLaunchForm(launchurl)
    End Sub

    ''' <summary>
    ''' When the caller omits quit, subscribers receive LogOffApiCall(False).
    ''' </summary>
    Public Sub RaiseLogOffApiCall(Optional ByVal quit As Boolean = False)
        RaiseEvent LogOffApiCall(quit)
    End Sub

    Public Sub raiseBrowserURLRequest(url As String)
        RaiseEvent BrowserURLRequest(url)
    End Sub

    ''' <summary>
    ''' With no subscribers, RaiseEvent does nothing, so the message is dropped without error.
    ''' </summary>
    Public Sub RaiseDebugLog(msg As String)
        RaiseEvent debuglog(msg)
    End Sub

    ''' <summary>
    ''' The argument is typed Object and its reference is passed straight through, so each handler
    ''' must cast it, and a wrong type fails only inside the handler.
    ''' </summary>
    Public Event LogonApiCall(LAO As Object)
    Public Sub RaiseLogonApiCall(LAO As Object)
        RaiseEvent LogonApiCall(LAO)
    End Sub

    Public Sub RaiseCloseDown()
        RaiseEvent CloseDown()
    End Sub

    Public Sub RaiseUnlock()
        RaiseEvent Unlock()
    End Sub

    Public Sub RaiseLock()
        RaiseEvent Lock()
    End Sub

    ''' <summary>
    ''' The method and event names differ: this raises ResizeMainForm.
    ''' </summary>
    Public Sub RaiseResize()
        RaiseEvent ResizeMainForm()
    End Sub

    ''' <summary>
    ''' The process flag reaches DesktopEnd handlers unchanged; this class attaches no meaning to
    ''' it.
    ''' </summary>
    Public Sub RaiseDesktopEnd(ByVal process As Boolean)
        RaiseEvent DesktopEnd(process)
    End Sub

    Public Sub RaiseDesktopStart()
        RaiseEvent DesktopStart()
    End Sub

End Class
