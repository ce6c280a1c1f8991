''' <summary>
''' Holds one log message with its severity and timestamp.
''' </summary>
Friend Structure DebugEntry
    Dim Severity As Integer
    Dim datetime As DateTime
    Dim Message As String
End Structure
