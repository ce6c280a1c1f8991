' Checks whether the current Windows user counts as an administrator. HasAdmin only tests
' membership of the built-in Administrators role. isadmin runs the same test first; if that fails
' on Windows NT version 6 or later, it reads the token's UAC elevation type through the
' GetTokenInformation P/Invoke into a small unmanaged buffer. The private enums supply the numeric
' values that this native call expects and returns.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Security.Principal

Class Admin
    Public Shared Function HasAdmin() As Boolean
        ' The identity is disposed when the Using block ends, so the principal is used only inside
        ' it.
        Using identity As WindowsIdentity = WindowsIdentity.GetCurrent()
            Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)
            Return principal.IsInRole(WindowsBuiltInRole.Administrator)
        End Using
    End Function

    Public Shared Function isadmin() As Boolean
        Using wi As WindowsIdentity = WindowsIdentity.GetCurrent()
        ' A missing identity is treated as an error rather than a non-admin answer.
        If wi Is Nothing Then Throw New InvalidOperationException("Couldn't get the current user identity")

        ' Check for the local well-known admin group
        Dim wp As WindowsPrincipal = New WindowsPrincipal(wi)
        ' A token that already includes the Administrators group answers at once, with no native
        ' call.
        If wp.IsInRole(WindowsBuiltInRole.Administrator) Then Return True

        ' Try UACing on Vista and later.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse
           Environment.OSVersion.Version.Major < 6 Then
            ' Off Win32NT, or below major version 6, there are no elevation types to read, so only
            ' the role test applies.
            Return HasAdmin()
        End If

        ' The elevation type is a 4-byte Int32, so a 4-byte buffer is enough. dwSize is passed
        ' both as the buffer length and as the ByRef return length, so the call overwrites it with
        ' the bytes written.
        Dim dwSize = Marshal.SizeOf(GetType(Int32))
        Dim pTokenType As IntPtr = Marshal.AllocHGlobal(dwSize)

        Try
            If Not GetTokenInformation(wi.Token, TokenInformationClass.TokenElevationType, pTokenType, dwSize, dwSize) Then
                ' The last Win32 error is captured here, before any other call can replace it, and
                ' is wrapped as the inner exception.
                Dim ex = Marshal.GetExceptionForHR(Marshal.GetHRForLastWin32Error())
                Throw New InvalidOperationException("Couldn't get token information", ex)
            End If

            ' A Limited token is a UAC-filtered token whose user also has a full admin token, so
            ' it counts as admin here. Default means there is no split token, and the role test
            ' above already failed.
            Select Case CType(Marshal.ReadInt32(pTokenType), TokenElevationType)
                Case TokenElevationType.TokenElevationTypeDefault
                    Return False
                Case TokenElevationType.TokenElevationTypeFull
                    Return True
                Case TokenElevationType.TokenElevationTypeLimited
                    Return True
                Case Else
                    Return False
            End Select
        Finally
            ' Running in Finally frees the buffer on every return and on the throw above.
            If pTokenType <> IntPtr.Zero Then Marshal.FreeHGlobal(pTokenType)
        End Try
        End Using
    End Function

    <DllImport("advapi32.dll", SetLastError:=True)>
    Private Shared Function GetTokenInformation(
                           ByVal tokenHandle As IntPtr,
                           ByVal tokenInformationClass As TokenInformationClass,
                           ByVal tokenInformation As IntPtr,
                           ByVal tokenInformationLength As Integer,
                           ByRef returnLength As Integer) _
    As Boolean : End Function

    ''' <summary>
    ''' Only TokenUser is given a value; the others count up from 1 in order, so TokenElevationType
    ''' comes out as 18. Reordering or inserting members would change the class number sent to
    ''' Windows.
    ''' </summary>
    Private Enum TokenInformationClass
        TokenUser = 1

        TokenGroups

        TokenPrivileges

        TokenOwner
        TokenPrimaryGroup
        TokenDefaultDacl
        TokenSource
        TokenType
        TokenImpersonationLevel
        TokenStatistics
        TokenRestrictedSids
        TokenSessionId
        TokenGroupsAndPrivileges
        TokenSessionReference
        TokenSandBoxInert
        TokenAuditPolicy
        TokenOrigin
        TokenElevationType
        TokenLinkedToken
        TokenElevation
        TokenHasRestrictions
        TokenAccessInformation
        TokenVirtualizationAllowed
        TokenVirtualizationEnabled
        TokenIntegrityLevel
        TokenUiAccess
        TokenMandatoryPolicy
        TokenLogonSid
        MaxTokenInfoClass
    End Enum

    ''' <summary>
    ''' Values 1, 2 and 3 are the raw Int32 that GetTokenInformation writes, which is why the Select
    ''' in isadmin can cast it directly.
    ''' </summary>
    Private Enum TokenElevationType
        TokenElevationTypeDefault = 1
        TokenElevationTypeFull
        TokenElevationTypeLimited
    End Enum
End Class
