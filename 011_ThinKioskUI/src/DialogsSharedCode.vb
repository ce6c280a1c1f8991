' Keeps a dialog's OK button enabled only while the name box holds text, and presses that button
' when Enter is pressed while it is enabled.
Imports DevExpress.XtraEditors

Module DialogsSharedCode

    Public Sub DialogKeyDown(ByRef teObjectName As TextEdit, ByRef BtnOk As SimpleButton, ByRef e As System.Windows.Forms.KeyEventArgs)
        If teObjectName.Text.Length = 0 Then
            BtnOk.Enabled = False
        ElseIf teObjectName.Text.Length > 0 Then
            BtnOk.Enabled = True
        End If
        If e.KeyData = Keys.Enter Then
            If BtnOk.Enabled Then
                BtnOk.PerformClick()
            End If
        End If
    End Sub

End Module
