Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Win32
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports PrileRex.Connector.ClientEvents
Imports PrileRex.Connector.ClientEvents.RemoteRecording
Imports System.IO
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

Namespace Utils
Class CommandLine
    ''' <summary>
    ''' Returns a LogonAPIObject only when -login or -l is present and username, password and domain
    ''' are all non-empty; otherwise it returns Nothing. Switch names ignore case, values keep
    ''' theirs, and a repeated switch keeps its last value.
    ''' </summary>
    Public Shared Function processCommandLineLogin(CommandLineArgs() As String) As LogonAPIObject

        Dim loglogon As Boolean = False
        Dim returnlogon As New LogonAPIObject

        Dim access As Boolean = False
        Dim param As String = ""

        Dim paramlowercase As String = ""
        Dim paramcasesensitive As String = ""
        Dim value As String = ""
        Dim valuelowercase As String = ""

        For Each parameter As String In CommandLineArgs

            Try

                ' Splits at the first "=", so a value may itself contain "=". For example -p=a=b
                ' gives the password a=b.
                Dim splitLocation As Integer = parameter.IndexOf("=")
                If splitLocation >= 0 Then
                    param = parameter.Substring(0, splitLocation)
                    value = parameter.Substring(splitLocation + 1)

                Else
                    param = parameter
                End If

                Select Case param.ToLowerInvariant


                    Case "-login", "-l"
                        loglogon = True

                    Case "-username", "-u"
                        returnlogon.username = value

                    Case "-password", "-p"
                        returnlogon.password = value

                    Case "-domain", "-d"
                        returnlogon.domain = value

                End Select

            Catch ex As Exception
                ' A failing argument is logged and skipped, and the remaining arguments are still
                ' read.
                Writelog("processCommandLineLogin exception: " + ex.Message, 5)
            End Try

        Next

        ' And does not short-circuit, so the Length checks sit in a nested If that runs only after
        ' all three Nothing checks pass.
        If loglogon = True And returnlogon.username IsNot Nothing And returnlogon.password IsNot Nothing And returnlogon.domain IsNot Nothing Then
            If returnlogon.username.Length > 0 And returnlogon.password.Length > 0 And returnlogon.domain.Length > 0 Then
                Writelog("processCommandLineLogin: command line contains a valid login arguments", 3)
                Return returnlogon
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

End Class

Class IniFile
    Public path As String

    Private Declare Function WritePrivateProfileString Lib "kernel32" _
Alias "WritePrivateProfileString" (ByVal section As String,
ByVal key As String, ByVal val As String, ByVal filePath As String) As Long
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
    Alias "GetPrivateProfileString" (ByVal section As String,
    ByVal key As String, ByVal def As String, ByVal retVal As System.Text.StringBuilder,
    ByVal size As Integer, ByVal filePath As String) As Integer

    ''' <summary>
    ''' Windows resolves a path with no folder against the Windows directory, not the working
    ''' directory.
    ''' </summary>
    Public Sub New(ByVal INIPath As String)
        path = INIPath
    End Sub

    ''' <summary>
    ''' Under the Win32 API, a Nothing Value removes the key and a Nothing Key removes the whole
    ''' section.
    ''' </summary>
    Public Sub IniWriteValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)

        WritePrivateProfileString(Section, Key, Value, path)

    End Sub

    ''' <summary>
    ''' A missing key or file gives an empty string. The buffer holds 255 characters including the
    ''' terminator, so longer values come back cut to 254.
    ''' </summary>
    Public Function IniReadValue(ByVal Section As String, ByVal Key As String) As String
        Dim temp As New System.Text.StringBuilder(255)
        Dim i As Integer = GetPrivateProfileString(Section, Key, "", temp,
        255, path)
        Return temp.ToString()
    End Function


End Class
End Namespace
