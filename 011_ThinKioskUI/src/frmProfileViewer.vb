' Displays a caller-supplied profile text in a window titled by the caller.
Imports System
Friend Class frmProfileViewer


    Public Sub New(ByVal title As String, ByVal profile As String)
        InitializeComponent()

        Me.Text = title
        Me.meProfile.Text = profile
        
    End Sub

    Private Sub frmProfileViewer_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
