' A single message shape for inter-process calls: Command selects the operation, Success reports
' its outcome, and the numbered string, boolean, integer and long slots carry command-specific
' values.
Imports [Shared].Comms

Class IPCData
    Public Property Command As IPCCommand
    Public Property Success As Boolean
    Public Property s1 As String
    Public Property s2 As String
    Public Property s3 As String
    Public Property s4 As String
    Public Property s5 As String
    Public Property s6 As String
    Public Property b1 As Boolean
    Public Property b2 As Boolean
    Public Property b3 As Boolean
    Public Property b4 As Boolean
    Public Property b5 As Boolean
    Public Property b6 As Boolean
    Public Property i1 As Integer
    Public Property i2 As Integer
    Public Property i3 As Integer
    Public Property i4 As Integer
    Public Property l1 As Long
End Class
