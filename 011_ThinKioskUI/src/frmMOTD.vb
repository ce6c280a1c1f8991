''' <summary>
''' Shows a notice that the user must accept. Its title and text come from the caller.
''' </summary>
Friend Class frmMOTD
    Dim _title As String = ""
    Dim _message As String = ""

    Public Sub New(title As String, message As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _title = title
        _message = message
    End Sub

    ''' <summary>
    ''' The caller's title and message replace the designer placeholder text when the form loads.
    ''' </summary>
    Private Sub frmMOTD_Load(sender As Object, e As EventArgs) Handles Me.Load

        meMOTD.Text = _message
        Me.Text = _title


    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal dialog and returns OK to the caller.
    ''' </summary>
    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
