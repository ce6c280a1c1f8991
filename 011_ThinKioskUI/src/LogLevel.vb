''' <summary>Log levels as Writelog's severities (2 warning, 3 information, 5 verbose).</summary>
Public Enum LogLevel
    Warning = 2
    Info = 3
    Debug = 5
End Enum
