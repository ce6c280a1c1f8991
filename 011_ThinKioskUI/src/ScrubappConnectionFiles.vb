''' <summary>
''' Strips credential lines from connection-file text held as one string per line, with one function
''' for each file format. Each function copies the input, collects the lines whose lowercase form
''' starts with one of that format's prefixes, and then removes them from the copy. The caller's
''' list is left as it was, and the filtered copy is returned.
''' </summary>
Module ScrubappConnectionFiles

    Public Function scrubviewfile(ByVal file As List(Of String)) As List(Of String)

        Dim _filecontents As New List(Of String)
        Dim _filescrubdetails As New List(Of String)

        ' Working on a copy means only the returned list is scrubbed; the caller's list keeps its
        ' credential lines.
        _filecontents.AddRange(file)

        For Each _item In _filecontents

            ' Matching runs on a lowercased copy of each line, so "-UserName" and "-username" both
            ' match.
            If _item.ToLowerInvariant.StartsWith("-username") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("-password") Then
                _filescrubdetails.Add(_item)
            End If

        Next

        ' Removal is done in a second pass because changing a list inside its own For Each raises
        ' an exception. Remove drops one equal line per call, and a repeated credential line is
        ' collected once per occurrence, so every copy goes.
        For Each _item In _filescrubdetails
            _filecontents.Remove(_item)
        Next

        Return _filecontents

    End Function

    Public Function scrubicafile(ByVal file As List(Of String)) As List(Of String)

        Dim _filecontents As New List(Of String)
        Dim _filescrubdetails As New List(Of String)

        _filecontents.AddRange(file)

        For Each _item In _filecontents

            If _item.ToLowerInvariant.StartsWith("password=") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("username=") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("clearpassword=") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("domain=") Then
                _filescrubdetails.Add(_item)
            End If

        Next

        For Each _item In _filescrubdetails
            _filecontents.Remove(_item)
        Next

        Return _filecontents

    End Function

    Public Function scrubrdpfile(ByVal file As List(Of String)) As List(Of String)

        Dim _filecontents As New List(Of String)
        Dim _filescrubdetails As New List(Of String)

        _filecontents.AddRange(file)

        For Each _item In _filecontents

            If _item.ToLowerInvariant.StartsWith("domain:s:") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("username:s:") Then
                _filescrubdetails.Add(_item)
            ElseIf _item.ToLowerInvariant.StartsWith("password 51:b:") Then
                _filescrubdetails.Add(_item)
            End If

        Next

        For Each _item In _filescrubdetails
            _filecontents.Remove(_item)
        Next

        Return _filecontents

    End Function

End Module
