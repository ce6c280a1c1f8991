Imports System.IO
Imports System.Runtime.InteropServices

Namespace iconextract
Class utils

    Private Structure ICONFILE
        Public ICON As Icon
        Public HEIGHT As Integer
        Public WIDTH As Integer
        Public DEPTH As Integer
    End Structure
    Public Shared Function GetIconBitDepth(ByVal icon As Icon) As Integer
        If icon Is Nothing Then
            Throw New ArgumentNullException("icon")
        End If

        Dim data As Byte() = Nothing

        Using stream As New MemoryStream()
            icon.Save(stream)

            data = stream.ToArray()
        End Using

        ' In a saved .ico stream the 6-byte header is followed by 16-byte directory entries, and
        ' the bit count sits 6 bytes into an entry. Offset 12 is therefore the bit depth of the
        ' first entry.
        Return BitConverter.ToInt16(data, 12)
    End Function

    Shared Function getbesticon(Iconpath As String) As Bitmap
        Dim working As Boolean = False
        Dim bestico As Nullable(Of ICONFILE) = Nothing
        Dim score As Integer = 0

        Try
            Dim icons As Icon()
            Using extractor As New IconExtractor(Iconpath)
                icons = extractor.SplitIcon(extractor.GetIcon(0))

            End Using

            Dim iconfiles As New List(Of ICONFILE)
            For Each currentIcon As Icon In icons
                Dim data As Size = currentIcon.Size
                ' Frames shorter than 48 pixels are never candidates.
                If data.Height >= 48 Then
                    Dim bitDepth As Integer = GetIconBitDepth(currentIcon)
                    Dim iconEntry As New ICONFILE
                    iconEntry.ICON = currentIcon
                    iconEntry.HEIGHT = currentIcon.Height
                    iconEntry.WIDTH = currentIcon.Width
                    iconEntry.DEPTH = bitDepth

                    iconfiles.Add(iconEntry)
                End If

            Next

            ' A lower score wins. 1 means exactly 48 high at 32 bits, 2 means any other 32-bit or
            ' deeper frame, and 3 means a shallower frame. A later 48-high 32-bit frame always
            ' replaces the current pick.
            For Each icofile As ICONFILE In iconfiles
                If icofile.HEIGHT = 48 And icofile.DEPTH = 32 Then
                    bestico = icofile
                    score = 1
                ElseIf icofile.DEPTH >= 32 Then
                    If bestico Is Nothing Then
                        bestico = icofile
                        score = 2
                    Else
                        If score > 2 Then
                            bestico = icofile
                            score = 2
                        End If
                    End If
                Else ' <=16bit
                    If bestico Is Nothing Then
                        bestico = icofile
                        score = 3
                    Else
                        If score >= 3 Then
                            ' Within score 3 the pick changes only to a frame that is both deeper
                            ' and shorter than the current one.
                            If bestico.Value.DEPTH < icofile.DEPTH AndAlso bestico.Value.HEIGHT > icofile.HEIGHT Then
                                bestico = icofile
                            End If
                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            ' Any failure while extracting or splitting falls through to the shell icon below.
            working = True

        End Try

        Dim bmp As Bitmap
        If working = False And bestico.HasValue Then
            ' Frames wider or taller than 48 are stretched to exactly 48x48 without keeping the
            ' aspect ratio.
            If bestico.Value.HEIGHT > 48 Or bestico.Value.WIDTH > 48 Then

                bmp = New Bitmap(bestico.Value.ICON.ToBitmap, New Size(48, 48))
            Else
                bmp = bestico.Value.ICON.ToBitmap()
            End If

        Else

            ' This also runs when no frame reached 48 pixels high.
            bmp = Common.IconHelper.GetIconForFilename(Iconpath)

        End If

        Return bmp

    End Function

End Class
End Namespace
