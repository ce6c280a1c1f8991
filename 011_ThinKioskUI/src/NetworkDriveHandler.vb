' Maps and unmaps drive letters to network shares through the Windows networking API in mpr.dll.
' It also holds the interop enums and the NETRESOURCE structure those calls need. MapNetworkDrive
' fills a NETRESOURCE with the disk type, local name and remote path, calls WNetAddConnection2 and
' returns its result code. DisconnectNetworkDrive wraps WNetCancelConnection2. WNetGetConnection
' and FormatMessage are public declarations for looking up a mapped path or the text of an error
' code.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Class NetworkDriveHandler

    ''' <summary>
    ''' No CharSet is given, so strings in the structure and arguments are marshaled with the
    ''' default ANSI setting.
    ''' </summary>
    <DllImport("mpr.dll")>
    Private Shared Function WNetAddConnection2(ByRef oNetworkResource As NETRESOURCE, ByVal sPassword As String, ByVal sUserName As String, ByVal iFlags As Integer) As Integer
    End Function


    ''' <summary>
    ''' The flags come from Format_Message; the message text is written into lpBuffer, which must be
    ''' sized through nSize.
    ''' </summary>
    <DllImport("Kernel32", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Public Shared Function FormatMessage(ByVal dwFlags As Format_Message, ByVal lpSource As IntPtr, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As Text.StringBuilder, ByVal nSize As Integer, ByVal Arguments As IntPtr) As Integer
    End Function

    <DllImport("mpr.dll")>
    Private Shared Function WNetCancelConnection2(ByVal sLocalName As String, ByVal iFlags As UInteger, ByVal iForce As Integer) As Integer
    End Function


    ''' <summary>
    ''' Returns 0 on success or the Win32 error code otherwise. It returns -1 when an exception
    ''' occurs before the native call, for example an empty or Nothing path failing in Substring.
    ''' One trailing backslash is trimmed, so "\\server\share\" becomes "\\server\share".
    ''' </summary>
    Public Shared Function MapNetworkDrive(ByVal sDriveLetter As String, ByVal sNetworkPath As String, Optional ByVal sUsername As String = Nothing, Optional ByVal sPassword As String = Nothing) As Integer

        Dim iReturnCode As Integer = -1

        Try

            If sNetworkPath.Substring(sNetworkPath.Length - 1, 1) = "\" Then sNetworkPath = sNetworkPath.Substring(0, sNetworkPath.Length - 1)

            Dim oNetworkResource As New NETRESOURCE With {
                .oResourceType = ResourceType.Disk,
                .sLocalName = sDriveLetter,
                .sRemoteName = sNetworkPath
            }

            ' Passing Nothing for the flags sends 0. Password comes before user name to match the
            ' native parameter order.
            iReturnCode = WNetAddConnection2(oNetworkResource, sPassword, sUsername, Nothing)

            ' An Integer compared with Nothing compares with 0, so any nonzero code throws. The
            ' throw is caught just below and only logged, so callers see failure only through the
            ' returned code.
            If iReturnCode <> Nothing Then
                Throw New Win32Exception(iReturnCode, $"{iReturnCode.ToString()} : WNetAddConnection2 failed")
            End If

        Catch ex As Exception
            Writelog($"Error code: {iReturnCode}", 1)
        End Try

        Return iReturnCode

    End Function


    Public Shared Function DisconnectNetworkDrive(ByVal sDriveLetter As String) As Integer

        ' Flag 1 equals CONNECT_UPDATE_PROFILE in the DWORD enum, and the nonzero last argument
        ' asks Windows to force the disconnect.
        Return WNetCancelConnection2(sDriveLetter, 1UI, 1)

    End Function

    ''' <summary>
    ''' length holds the buffer size going in and may be updated by the call; remoteName receives
    ''' the share path.
    ''' </summary>
    <DllImport("mpr.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Public Shared Function WNetGetConnection(<MarshalAs(UnmanagedType.LPTStr)> ByVal localName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal remoteName As Text.StringBuilder, ByRef length As Integer) As Integer
    End Function


    Enum Format_Message

        FORMAT_MESSAGE_IGNORE_INSERTS = &H200
        FORMAT_MESSAGE_FROM_SYSTEM = &H1000
        FORMAT_MESSAGE_FROM_HMODULE = &H800

    End Enum


    ''' <summary>
    ''' Values mirror the native constants, so they must not be renumbered.
    ''' </summary>
    Public Enum ResourceScope

        RESOURCE_CONNECTED = 0
        RESOURCE_GLOBALNET = 1
        RESOURCE_REMEMBERED = 2
        RESOURCE_RECENT = 3
        RESOURCE_CONTEXT = 4

    End Enum

    ' The following enumeration provides for the ResourceType of a net resource.
    '
    ' REF:   http://msdn.microsoft.com/library/default.asp?url=/library/en-us/netmgmt/netmgmt/managing_resources.asp
    Public Enum ResourceType

        Any = &H0
        Disk = &H1
        Print = &H2
        Reserved = &H8

    End Enum

    ' The following enumeration provides for values to be returned based on the Net Resource Usage connections available.
    '
    ' REF:   http://msdn.microsoft.com/library/default.asp?url=/library/en-us/netmgmt/netmgmt/managing_resources.asp
    Public Enum ResourceUsage

        RESOURCEUSAGE_CONNECTABLE = 0
        RESOURCEUSAGE_CONTAINER = 1
        RESOURCEUSAGE_NOLOCALDEVICE = 2
        RESOURCEUSAGE_SIBLING = 3
        RESOURCEUSAGE_ATTACHED = 4

    End Enum

    ' The following enumeration provides for the definition of resource types for display purposes.
    '
    ' REF:   http://msdn.microsoft.com/library/default.asp?url=/library/en-us/netmgmt/netmgmt/managing_resources.asp
    Public Enum ResourceDisplayType

        ''' <summary>
        ''' These members carry no explicit values, so they are numbered 0 upward in declaration
        ''' order, and that order must stay as listed.
        ''' </summary>
        RESOURCEDISPLAYTYPE_GENERIC
        RESOURCEDISPLAYTYPE_DOMAIN
        RESOURCEDISPLAYTYPE_SERVER
        RESOURCEDISPLAYTYPE_SHARE
        RESOURCEDISPLAYTYPE_FILE
        RESOURCEDISPLAYTYPE_GROUP
        RESOURCEDISPLAYTYPE_NETWORK
        RESOURCEDISPLAYTYPE_ROOT
        RESOURCEDISPLAYTYPE_SHAREADMIN
        RESOURCEDISPLAYTYPE_DIRECTORY
        RESOURCEDISPLAYTYPE_TREE
        RESOURCEDISPLAYTYPE_NDSCONTAINER

    End Enum

    ' The following structure defines the 'top level' NETRESOURCE structure required for performing all the required net actions via DLL calls. 
    '
    ' REF:   http://msdn.microsoft.com/library/default.asp?url=/library/en-us/apcsdk/apcugcollectingnetworkinformation.asp
    '        http://msdn.microsoft.com/library/default.asp?url=/library/en-us/netmgmt/netmgmt/netresource_str.asp
    <StructLayout(LayoutKind.Sequential)> Public Structure NETRESOURCE

        ''' <summary>
        ''' Sequential layout makes field order part of the native contract; reordering or inserting
        ''' fields would corrupt the structure passed to WNetAddConnection2.
        ''' </summary>
        Public oResourceScope As ResourceScope
        Public oResourceType As ResourceType
        Public oDisplayType As ResourceDisplayType
        Public oResourceUsage As ResourceUsage
        Public sLocalName As String
        Public sRemoteName As String
        Public sComments As String
        Public sProvider As String

    End Structure

    ''' <summary>
    ''' Connection flag bits that can be combined with Or; none of them are passed by name in this
    ''' class.
    ''' </summary>
    Public Enum DWORD

        CONNECT_UPDATE_PROFILE = &H1
        CONNECT_UPDATE_RECENT = &H2
        CONNECT_TEMPORARY = &H4
        CONNECT_INTERACTIVE = &H8
        CONNECT_PROMPT = &H10
        CONNECT_REDIRECT = &H80
        CONNECT_CURRENT_MEDIA = &H200
        CONNECT_COMMANDLINE = &H800
        CONNECT_CMD_SAVECRED = &H1000
        CONNECT_CRED_RESET = &H2000

    End Enum

End Class
