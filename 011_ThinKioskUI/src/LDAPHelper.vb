Imports System.DirectoryServices

''' <summary>Reads a user's account state from the directory with the profile's LDAP account.</summary>
Friend Class LDAPHelper

    ''' <summary>True when the user must change the password before logging on (pwdLastSet is 0).</summary>
    Public Shared Function HasADAccountExpired(username As String, ldapUsername As String, ldapPassword As String, domain As String, secure As Boolean) As Boolean
        Dim auth As AuthenticationTypes = AuthenticationTypes.Secure
        If secure Then auth = auth Or AuthenticationTypes.Encryption
        Using root As New DirectoryEntry("LDAP://" & domain, ldapUsername, ldapPassword, auth)
            Using searcher As New DirectorySearcher(root, "(sAMAccountName=" & username & ")", {"pwdLastSet"})
                Dim result As SearchResult = searcher.FindOne()
                If result Is Nothing OrElse result.Properties("pwdLastSet").Count = 0 Then Return False
                Return CLng(result.Properties("pwdLastSet")(0)) = 0
            End Using
        End Using
    End Function

End Class
