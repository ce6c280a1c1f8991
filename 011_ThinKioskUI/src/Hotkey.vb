' Wraps user32's RegisterHotKey and UnregisterHotKey. A form receives WM_HOTKEY when a registered
' key is pressed, and KeyModifier flags are combined with Or to form fsModifiers.
Imports System
Imports System.Windows.Forms

Class Hotkey
    Public Const WM_HOTKEY As Integer = &H312

    Private Const VK_DOWN As Integer = &H28

    Public Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer

    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

    ''' <summary>
    ''' Releases hotkey ids 1 to 5 on the form's handle; these must match the ids used at
    ''' registration, and return values are ignored.
    ''' </summary>
    Public Shared Sub unregisterHotkeys(ByRef sourceForm As Form)
        UnregisterHotKey(sourceForm.Handle, 1)
        UnregisterHotKey(sourceForm.Handle, 2)
        UnregisterHotKey(sourceForm.Handle, 3)
        UnregisterHotKey(sourceForm.Handle, 4)
        UnregisterHotKey(sourceForm.Handle, 5)
    End Sub

    Public Enum KeyModifier
        None = &H0
        Alt = &H1
        Control = &H2
        Shift = &H4
        Winkey = &H8
    End Enum
End Class
