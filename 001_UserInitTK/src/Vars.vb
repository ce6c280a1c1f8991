''' <summary>
''' State shared by the form and the Active Setup pass of one sign-in.
''' </summary>
Public Module Vars

    ''' <summary>Active Setup component keys not to run (from My.Settings.Exclude).</summary>
    Public exclusionlist As New List(Of String)

    Public username As String

    ''' <summary>Set by ActiveSetup.comparekeys when an entry was flagged to run.</summary>
    Public HasWorkToDo As Boolean = False

    ''' <summary>Set by safeclose; until then the form refuses to close.</summary>
    Public oktoclose As Boolean = False

    ''' <summary>
    ''' 64 on a 64-bit system, where Active Setup entries also stand in the 32-bit
    ''' (wow6432node) view; 32 otherwise.
    ''' </summary>
    Public Function GenerateArchitecture() As Integer
        If Environment.Is64BitOperatingSystem Then
            Return 64
        End If
        Return 32
    End Function

End Module
