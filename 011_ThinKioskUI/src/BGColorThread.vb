Imports PrileRex.Connector.Broker
Imports System.Web.HttpUtility
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports PrileRex.Common.Utils
Imports System.ServiceProcess
Imports PrileRex.Common.Runtime
Imports PrileRex.Connector.ClientEvents
Imports PrileRex.Connector.ClientEvents.RemoteRecording
Imports System.Web
Imports DevExpress.XtraBars
Imports PrileRex.Common
Imports PrileRex.Connector.Broker.TaskSequence
Imports PrileRex.Connector
Imports PrileRex.Connector.ClientEvents.CommonTypes
Imports System.CodeDom

Imports ThinKiosk.Messaging
Imports System.Drawing.Imaging
Imports ThinKiosk.Common.Windows



Class BGColorThread
    ''' <summary>
    ''' This is Shared, so every New overwrites the colour that main uses, and the last one
    ''' constructed wins.
    ''' </summary>
    Public Shared p_bgcolor As System.Drawing.Color

    Public Sub New(bgcolor As System.Drawing.Color)
        p_bgcolor = bgcolor
    End Sub

    ''' <summary>
    ''' Takes no arguments so it fits a ThreadStart. Failures are logged, not rethrown.
    ''' </summary>
    Public Shared Sub main()

        Try

            WallpaperColorChanger.SetColor(p_bgcolor)

        Catch ex As Exception
            Writelog("Exception caught while setting background colour: " + ex.Message, 1)

        End Try


    End Sub

End Class
