Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Threading
Imports PrileRex.Connector.ClientEvents
Imports PrileRex.Connector.ClientEvents.RemoteRecording
Imports System.Web.HttpUtility
Imports DevExpress.XtraBars
Imports PrileRex.Connector.Broker
Imports System.Security.Cryptography
Imports ThinKiosk.Common
Imports System.Xml.Serialization
Imports ThinKiosk.Messaging

Imports ThinKiosk.Configuration.Profile.AudioandPower
Imports System.Diagnostics.Eventing
Imports ThinKiosk.EditorClient.IntegrationTester
Imports ThinKiosk.Networking.WiFi
Imports PrileRex.Core.Utils

Imports ThinKiosk.TaskSequence
Imports ThinKiosk.TaskSequencer
Imports ThinKiosk.Configuration.Agent
Imports PrileRex.Connector
Imports ThinKiosk.Configuration.Remoting

Imports ThinKiosk.Networking
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.Configuration
Imports ThinKiosk.Configuration.Profile.Application
Imports System.CodeDom
Imports ThinKiosk.Web.JSONPayload
Imports ThinKiosk.Connector
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.Data.Mask
Imports Newtonsoft.Json.Bson

Class RDPWatcherThread

    Dim threadid As Integer
    Dim eventy As ClientEventEngine
    Dim windowtitle As String

    ''' <summary>
    ''' The constructor runs go on the calling thread, so New returns only when no mstsc process is
    ''' left. t is matched against ParentProcessId.
    ''' </summary>
    Public Sub New(t As Integer, ByRef e As ClientEventEngine, wt As String)
        threadid = t
        eventy = e
        windowtitle = wt

        go()
    End Sub

    Sub go()

        Dim running As Boolean = True
        Dim remoteappmainwindowtitle As Integer = 0
        Dim initiatedprocess As Integer = 0

        ' The loop ends only when no process named mstsc exists at all, not just the child of
        ' threadid. It looks again once a second, and logs each child's desktop once.
        While running

            If Process.GetProcessesByName("mstsc").Length = 0 Then
                running = False
            Else
                Dim processSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_Process WHERE Name = 'mstsc.exe'")

                Dim hasprocess As Boolean = False

                For Each p As ManagementObject In processSearcher.Get()

                    ' Only an mstsc.exe whose parent process ID equals threadid is followed, and
                    ' the first match wins.
                    If CInt(p.Item("ParentProcessId").ToString) = threadid Then
                        remoteappmainwindowtitle = CInt(p.Item("processid").ToString())
                        hasprocess = True
                        Exit For
                    End If
                Next

                If hasprocess = True AndAlso remoteappmainwindowtitle <> initiatedprocess Then
                    ' Polls once a second until the child's main window title differs from
                    ' windowtitle. If the child exits first, GetProcessById throws and the
                    ' exception leaves go and the constructor.
                    While True
                        If Process.GetProcessById(remoteappmainwindowtitle).MainWindowTitle <> windowtitle Then
                            Misc.Writelog("Desktop was initiated", 3)
                            initiatedprocess = remoteappmainwindowtitle
                            Exit While
                        End If
                        Threading.Thread.Sleep(1000)
                    End While
                End If
                Threading.Thread.Sleep(1000)
            End If
        End While
    End Sub

End Class
