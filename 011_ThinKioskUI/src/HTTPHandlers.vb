Imports Microsoft.Win32

Class HTTPHandlers

    Public Shared Sub breakhttp(key As String)
        Dim keydata As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key)
        If keydata Is Nothing Then
            ' A missing key is created under HKCU with an empty default value.
            My.Computer.Registry.SetValue("hkey_current_user\" & key, "", "")
        Else
            ' An existing key is rewritten only when its default value is non-empty.
            If Not CStr(keydata.GetValue("")) = Nothing Then
                My.Computer.Registry.SetValue("hkey_current_user\" & key, "", "")
            End If
        End If
    End Sub

    Public Shared Sub fixhttp(key As String)
        Dim keydata As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key)
        If Not keydata Is Nothing Then
            ' DeleteSubKey throws if the key has subkeys of its own.
            My.Computer.Registry.CurrentUser.DeleteSubKey(key)
        End If
    End Sub

End Class
