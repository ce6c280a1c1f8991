' The shell's display helpers: scaling requests go to the machine service through the pipe message
' that frmWindow hands in; watermarks are the windows WatermarkManager has put up.
Namespace Global.ThinKiosk.Display

    Public Delegate Function SendPipeMessage(command As String, displayName As String, value As Integer, ByRef success As Boolean) As String

    Public Class DpiScalingClientHelper2
        Public Shared _sendPipeMessage As SendPipeMessage

        ''' <summary>Asks the service to scale the display; False when no sender is set or the service refuses.</summary>
        Public Shared Function SetScaling(displayName As String, percent As Integer) As Boolean
            Dim success As Boolean = False
            If _sendPipeMessage IsNot Nothing Then _sendPipeMessage("SET", displayName, percent, success)
            Return success
        End Function
    End Class

    Public Class WatermarkManager
        Friend Shared ReadOnly Watermarks As New List(Of Form)

        Public Shared Sub HideWatermarks()
            For Each w In Watermarks.ToArray()
                If Not w.IsDisposed Then w.Hide()
            Next
        End Sub
    End Class

    ''' <summary>The shell's own display settings dialog: a display and its scaling.</summary>
    Public Class ChangeDisplaySettings
        Inherits DevExpress.XtraEditors.XtraForm

        Private ReadOnly _display As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly _scale As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private WithEvents _apply As New DevExpress.XtraEditors.SimpleButton With {.Text = "Apply", .Dock = DockStyle.Bottom}

        Public Sub New()
            Text = "Display Settings"
            StartPosition = FormStartPosition.CenterScreen
            Size = New Size(320, 150)
            For Each s In Screen.AllScreens
                _display.Items.Add(s.DeviceName)
            Next
            _scale.Items.AddRange(New Object() {100, 125, 150, 175, 200})
            If _display.Items.Count > 0 Then _display.SelectedIndex = 0
            _scale.SelectedIndex = 0
            Controls.Add(_apply)
            Controls.Add(_scale)
            Controls.Add(_display)
        End Sub

        Private Sub _apply_Click(sender As Object, e As EventArgs) Handles _apply.Click
            If DpiScalingClientHelper2.SetScaling(CStr(_display.SelectedItem), CInt(_scale.SelectedItem)) Then Close()
        End Sub
    End Class

End Namespace
