''' <summary>The severities RaiseMsgBox takes (1 error, 2 warning, 3 information).</summary>
Public Enum DialogTypeEnum
    MSGBoxError = 1
    MSGBoxWarning = 2
    MSGBoxInformation = 3
End Enum
