''' <summary>
''' Counts down before the workspace-control resource starts: OK when the count ends, Cancel when the
''' user stops it.
''' </summary>
Friend Class frmSFAutoLaunch
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly _resource As PrileRex.Connector2.IResource
    Private _remaining As Integer
    Private ReadOnly _label As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents _cancel As New DevExpress.XtraEditors.SimpleButton With {.Text = "Cancel", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
    Private WithEvents _timer As New Timer With {.Interval = 1000}

    Public Sub New(resource As PrileRex.Connector2.IResource, delaySeconds As Integer)
        _resource = resource
        _remaining = delaySeconds
        Text = resource.Name
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(360, 140)
        Controls.Add(_label)
        Controls.Add(_cancel)
        CancelButton = _cancel
        ShowCount()
        _timer.Start()
    End Sub

    Private Sub ShowCount()
        _label.Text = ThinKiosk.Resources.Language.Strings.Launching & " " & _resource.Name & " - " & _remaining.ToString() & " " & ThinKiosk.Resources.Language.Strings.Seconds
    End Sub

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        _remaining -= 1
        If _remaining > 0 Then
            ShowCount()
        Else
            _timer.Stop()
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmSFAutoLaunch_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _timer.Stop()
    End Sub

End Class
