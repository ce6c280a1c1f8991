Imports DevExpress.XtraEditors.Repository
Imports System.Drawing.Imaging
Imports System.Threading
Imports ThinKiosk.EditorClient.Classes
Imports ThinKiosk.EditorClient.UI
Imports [Shared].Comms

Partial Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Members are numbered from 1, so a variable of this type left at its default value of 0
    ''' matches none of them.
    ''' </summary>
    Private Enum UnlockReason
        Drac = 1
        [Group] = 2
        Manual = 3
        Mgmt = 4
    End Enum


    Private Delegate Sub delegateSub()
    ''' <summary>
    ''' The ByRef parameter lets the invoked method replace the caller's own state variable, not
    ''' just change the object it points to.
    ''' </summary>
    Private Delegate Sub remotecontroldelegatesub(ByRef state As Object)

    Private Delegate Sub DelLogOffApiCallReceived()

    Partial Friend NotInheritable Class LaunchClosure
        ''' <summary>
        ''' Returns True on success or cancellation. Returns False after the last failed attempt or
        ''' an exception, with ErrorReason set.
        ''' </summary>
        Friend Async Function LaunchAsync(ct As CancellationToken) As Task(Of Boolean)
            ' The Try covers the whole retry loop. An exception from the broker call, from
            ' starting the resource or from detection therefore leaves the loop and ends in the
            ' final Return False.
            Try
                ' Each pass makes exactly one broker call. The loop ends only through a Return or
                ' through the Exit Do in the final failure branch.
                Do
                    ' This check runs at the top of every pass, so a cancel made during a retry
                    ' countdown stops the method here, before another broker call.
                    If ct.IsCancellationRequested Then
                        Return True
                    End If

                    Progress.SetCaption(ThinKiosk.Resources.Language.Strings.Launching & " " & Resource.Name)
                    Progress.SetDescription(ThinKiosk.Resources.Language.Strings.PleaseWait)
                    Writelog("Calling Connector Launch", 5)
                    ' The Result of this call picks the branch below: Retry, Success, a counted
                    ' retry, or final failure.
                    Dim launchData As PrileRex.Connector2.LaunchData = Await ParentWindow._thinkioskConector.LaunchResourceAsync(Resource)
                    Writelog("Connector Launch result - " & launchData.Result.ToString(), 5)

                    ' Checked again after the broker call, so a cancel during the await discards
                    ' the result without starting anything.
                    If ct.IsCancellationRequested Then
                        Return True
                    End If

                    ' A broker Retry waits RetryWaitHint seconds and does not use up RetryCount.
                    ' Cancellation is only seen after the countdown ends. A hint of zero or less
                    ' retries at once.
                    If launchData.Result = PrileRex.Connector2.LaunchResult.Retry Then
                        Progress.ShowCancel(True, True)
                        Dim retryWait As Integer = launchData.RetryWaitHint
                        ' For example, a RetryWaitHint of 3 shows 3, 2 and 1 for about a second
                        ' each, then goes back to the top of the loop.
                        Do While retryWait > 0
                            Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchRetry & " " & retryWait.ToString() & " " & ThinKiosk.Resources.Language.Strings.Seconds & ".")
                            ' Sleeping on a pool thread and awaiting keeps the UI thread free to
                            ' repaint the countdown.
                            Await Task.Factory.StartNew(Sub() Thread.Sleep(1000))
                            retryWait -= 1
                        Loop

                    ElseIf launchData.Result = PrileRex.Connector2.LaunchResult.Success Then
                        ' The success is sent to the service as an event-log request carrying the
                        ' connector and resource names. The failure branch uses the same command
                        ' with a different i1 and adds the reason in s3.
                        Dim launchedData As New IPCData With {.Command = IPCCommand.WriteEventLog, .i1 = 14, .s1 = Resource.Connector.ConnectorName, .s2 = Resource.Name}
                        ProcessComms.ServiceComms.ClientSend2(launchedData, 0)

                        ' Connector types not listed below keep this class name.
                        Dim windowClass As String = "InvalidClass"
                        Dim checkDesktop As Boolean = False
                        ' The class chosen here is used both for the pre-launch snapshot and for
                        ' detection. For example, an RDS application maps to RAIL_WINDOW and an
                        ' RDS desktop to TscShellContainerClass. RDmi and WVDV2 use the same
                        ' mapping as RDS.
                        If TypeOf Resource.Connector Is PrileRex.Connector2.HorizonConnector Then
                            windowClass = "VMwareUnityHostWndClass"
                        ElseIf TypeOf Resource.Connector Is PrileRex.Connector2.StoreFrontConnector Then
                            If Resource.ResourceType = PrileRex.Connector2.ResourceType.Application Then
                                windowClass = "Transparent Windows Client"
                            Else
                                windowClass = "CtxICADisp"
                                ' Only StoreFront desktops pass checkDesktop.
                                checkDesktop = True
                            End If
                        ElseIf TypeOf Resource.Connector Is PrileRex.Connector2.RDSConnector Then
                            If Resource.ResourceType = PrileRex.Connector2.ResourceType.Application Then
                                windowClass = "RAIL_WINDOW"
                            Else
                                windowClass = "TscShellContainerClass"
                            End If
                        ElseIf TypeOf Resource.Connector Is PrileRex.Connector2.RDmiConnector Then
                            If Resource.ResourceType = PrileRex.Connector2.ResourceType.Application Then
                                windowClass = "RAIL_WINDOW"
                            Else
                                windowClass = "TscShellContainerClass"
                            End If
                        ElseIf TypeOf Resource.Connector Is PrileRex.Connector2.WVDV2Connector Then
                            If Resource.ResourceType = PrileRex.Connector2.ResourceType.Application Then
                                windowClass = "RAIL_WINDOW"
                            Else
                                windowClass = "TscShellContainerClass"
                            End If
                        End If

                        Writelog("Setting Launch Params", 5)
                        ' Launch parameters are applied before the snapshot and before
                        ' StartResource, so they are in place when the client starts.
                        ParentWindow.ConnectorSetLaunchParams(launchData, Resource)
                        Writelog("Launch Params configured", 5)
                        Writelog("Launch detection, class:" & windowClass, 5)

                        ' The snapshot is taken before starting, so detection can tell new windows
                        ' from ones already open. If listing throws, the list stays empty.
                        Dim preLaunchWindows As New List(Of ThinKiosk.Common.Windows.LaunchWindow)
                        Try
                            preLaunchWindows = ThinKiosk.Common.Windows.LaunchDetection.GetWindows(windowClass, checkDesktop)
                        Catch listEx As Exception
                            Writelog("Exception in getting PreLaunch Windows List - " & listEx.Message, 3)
                        End Try

                        Writelog("Launch detection, class:" & windowClass, 5)
                        If Resource Is Nothing Then
                            Writelog("Resource Is nothing!!!!!!!!", 5)
                        Else
                            Writelog("Resource Not nothing", 5)
                            Writelog("Resource type - " & Resource.ResourceType.ToString(), 5)
                        End If

                        ' Every resource type other than Desktop gets the application wording.
                        If Resource.ResourceType = PrileRex.Connector2.ResourceType.Desktop Then
                            Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchStartDesktop & "...")
                        Else
                            Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchStartApplication & "...")
                        End If

                        Writelog("Starting Resource", 5)
                        ' If StartResource returns False, detection is skipped but the method
                        ' still returns True.
                        If ParentWindow._thinkioskConector.StartResource(launchData, Variables.ConnectionFileLocation) Then
                            If Resource.ResourceType = PrileRex.Connector2.ResourceType.Desktop Then
                                Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchWaitDesktop & "...")
                            Else
                                Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchWaitApplication & "...")
                            End If
                            ' Detection is awaited with the same class, desktop flag and snapshot
                            ' used above. The form is sent to the back only after detection
                            ' completes.
                            Await ParentWindow.ConnectorLaunchDetection(windowClass, checkDesktop, preLaunchWindows)
                            ParentWindow.SendFormToBack()
                        End If

                        Return True

                    ElseIf RetryCount > 1 Or RetryForever Then
                        If Not RetryForever Then
                            RetryCount -= 1
                        End If
                        Progress.ShowCancel(True, True)
                        ' The wait here comes from RetryInterval rather than from the broker. It
                        ' uses the same one-second countdown, so a value of zero or less retries
                        ' at once.
                        Dim retryWait As Integer = RetryInterval
                        Do While retryWait > 0
                            Progress.SetDescription(ThinKiosk.Resources.Language.Strings.LaunchRetry & " " & retryWait.ToString() & " " & ThinKiosk.Resources.Language.Strings.Seconds & ".")
                            Await Task.Factory.StartNew(Sub() Thread.Sleep(1000))
                            retryWait -= 1
                        Loop

                    Else
                        ' ErrorReason takes the broker's own reason here, whereas the Catch stores
                        ' the exception message.
                        ErrorReason = launchData.ResultReason
                        Dim failedData As New IPCData With {.Command = IPCCommand.WriteEventLog, .i1 = 16, .s1 = Resource.Connector.ConnectorName, .s2 = Resource.Name, .s3 = ErrorReason}
                        ProcessComms.ServiceComms.ClientSend2(failedData, 0)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                ' Any exception ends the loop and the method returns False.
                ErrorReason = ex.Message
            End Try

            ' Reached only through the Exit Do after the last failed attempt or through the Catch.
            ' Both paths set ErrorReason first.
            Return False
        End Function
    End Class

End Class
