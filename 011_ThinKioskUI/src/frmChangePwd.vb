' Collects a username, current password, new password and domain, then changes the directory
' password on a background task. The Load handler fills the domain list and policy text from the
' kiosk profile, then moves the buttons and resizes the form to fit the controls left visible.
' Every edit re-runs validation, which gates the OK button. The click handler runs the change,
' shows the outcome in a message box, then reports it to the local kiosk app over IPC.
Imports PrileRex.Core
Imports PrileRex.Core.Windows
Imports PrileRex.Connector.Agent.Messages
Imports DevExpress.XtraEditors

Imports ThinKiosk.Utils
Imports ThinKiosk.Display
Imports ThinKiosk.Common
Imports ThinKiosk.Resources
Imports [Shared].Comms
Imports ThinKiosk.Config
Friend Class frmChangePwd
    ''' <summary>
    ''' These results are written by the background task and read on the UI thread after the Await;
    ''' they are not reset between attempts.
    ''' </summary>
    Dim bwresult As Boolean = False
    Dim bwresultextended As String = ""
    Dim bwresultextendedcode As String = ""
    ''' <summary>
    ''' Set True only after a successful change, just before the form closes, so the caller can
    ''' check it.
    ''' </summary>
    Public changed As Boolean = False

    Private Sub frmChangePwd_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        For Each domain As String In Common.Globals.TKProfile.Applications.LDAPIntegration.Domains
            cbeDomain.Properties.Items.Add(domain)
        Next
        ' Setting index 0 throws when the profile lists no domains; the empty Catch leaves the box
        ' with no selection.
        Try
            cbeDomain.SelectedIndex = 0
        Catch ex As Exception

        End Try

        lcPolicy.Text = ""

        If Common.Globals.TKProfile.Applications.LDAPIntegration.PasswordPolicy.Count > 0 Then

            Dim NewDC As String = ""

            ' Each policy line is followed by a newline, so the label shows one rule per line.
            For Each pwdc As String In Common.Globals.TKProfile.Applications.LDAPIntegration.PasswordPolicy
                NewDC &= pwdc & vbNewLine
            Next

            lcPolicy.Text = NewDC

        End If

        If Common.Globals.TKProfile.Applications.LDAPIntegration.HideDomainList = True Then
            cbeDomain.Visible = False
            lcDNSDomain.Visible = False
        End If

        If String.IsNullOrEmpty(lcPolicy.Text) Then
            lcPolicy.Visible = False
        End If

        ' The label is placed 12 pixels under the domain box only when that box is shown;
        ' otherwise it keeps its designer position.
        If cbeDomain.Visible Then
            lcPolicy.Location = New Point(lcPolicy.Location.X, cbeDomain.Location.Y + cbeDomain.Height + 12)
        End If

        Dim NewY As Integer

        ' NewY is the bottom of the lowest visible control plus 20, e.g. domain box at Y 150 with
        ' height 20 and no policy gives 190. A hidden domain box with a visible policy falls to
        ' the Else branch.
        If cbeDomain.Visible = False And lcPolicy.Visible = False Then

            NewY = tenewpassword2.Location.Y + tenewpassword2.Size.Height + 20

        ElseIf cbeDomain.Visible = True And lcPolicy.Visible = False Then

            NewY = cbeDomain.Location.Y + cbeDomain.Size.Height + 20

        Else
            NewY = lcPolicy.Location.Y + lcPolicy.Size.Height + 20

        End If

        sbOk.Location = New Point(sbOk.Location.X, NewY)

        sbCancel.Location = New Point(sbCancel.Location.X, NewY)

        mpgcrunning.Location = New Point(mpgcrunning.Location.X, NewY)

        Dim oldheight As Integer = Me.Height

        ' Adds the border and title height (Height minus ClientSize.Height) so the client area
        ' ends 20 pixels below the OK button.
        Me.Height = sbOk.Location.Y + sbOk.Size.Height + 20 + (Me.Height - Me.ClientSize.Height)
        ' Moves the form up by half the height change to keep it centred where it was, e.g.
        ' growing by 40 moves it up 20.
        Me.Location = New Point(Me.Location.X, CInt(Me.Location.Y - (Me.Height - oldheight) / 2))

    End Sub

    Sub validatebox()

        Dim valid As Boolean = False

        ' All four boxes must be filled, both new entries must match, and the new password must
        ' differ from the current one.
        If teusername.Text.Length > 0 AndAlso tecurpassword.Text.Length > 0 AndAlso tenewpassword.Text.Length > 0 AndAlso tenewpassword2.Text.Length > 0 Then
            If tenewpassword.Text = tenewpassword2.Text AndAlso tenewpassword.Text <> tecurpassword.Text Then
                valid = True
            End If
        End If

        sbOk.Enabled = valid

    End Sub

    Private Sub teusername_EditValueChanged(sender As Object, e As EventArgs) Handles tenewpassword2.EditValueChanged, tenewpassword.EditValueChanged, tecurpassword.EditValueChanged, teusername.EditValueChanged

        validatebox()

    End Sub

    Private Sub sbCancel_Click(sender As Object, e As EventArgs) Handles sbCancel.Click

        Me.Close()

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape closes the form from any focused control; returning True stops further handling
        ' of the key.
        If keyData = Keys.Escape Then
            Me.Close()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frmChangePwd_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' When the caller has prefilled username and current password, focus starts on the new
        ' password box.
        If tecurpassword.Text.Length > 0 And teusername.Text.Length > 0 Then
            tenewpassword.Focus()
        End If

    End Sub

    Private Async Sub sbOk_Click(sender As Object, e As EventArgs) Handles sbOk.Click

        ' The spinner shows and OK is disabled so the change cannot be submitted twice while it
        ' runs.
        mpgcrunning.Properties.Stopped = False
        mpgcrunning.Visible = True
        sbOk.Enabled = False

        Dim username As String = teusername.Text
        Dim curpassword As String = tecurpassword.Text
        Dim newpassword As String = tenewpassword.Text
        ' The domain the box shows: the one picked from the profile's list, or with none listed the
        ' one the caller filled in.
        Dim domain As String = cbeDomain.Text
        ' Control values are copied to locals first so the background task touches no controls; an
        ' exception becomes a failed result carrying its message.
        Await Task.Factory.StartNew(Sub()
                                        Try

                                            bwresult = PrileRex.Core.Security.Ldap.ChangeUserADPassword(username, curpassword, newpassword, Common.Globals.TKProfile.Applications.LDAPIntegration.Username, Common.Globals.TKProfile.Applications.LDAPIntegration.Password, bwresultextended, bwresultextendedcode, domain, Common.Globals.TKProfile.Applications.LDAPIntegration.Secure)

                                        Catch ex As Exception
                                            bwresult = False
                                            bwresultextended = ex.Message
                                        End Try

                                    End Sub)

        mpgcrunning.Properties.Stopped = True
        mpgcrunning.Visible = False
        sbOk.Enabled = True

        ' The message marks a completed password change action and carries user, domain and
        ' outcome text in s1 to s3.
        Dim v As New IPCData

        v.Command = IPCCommand.RunActionComplete
        v.i1 = IPCCommand.PasswordChange

        v.s1 = teusername.Text
        v.s2 = domain

        If bwresult Then

            v.s3 = "Success"

            Misc.RaiseMsgBox(Language.Strings.PasswordChangeResult, ThinKiosk.Resources.Language.Strings.PasswordChangeSuccess, DialogTypeEnum.MSGBoxInformation)
            changed = True
            Me.Close()
        Else

            ' A CONSTRAINT code shows the localized policy-violation text and keeps the entries;
            ' other failures show the returned text and clear all password boxes.
            If bwresultextendedcode = "CONSTRAINT" Then
                v.s3 = Language.Strings.PasswordChangeViolation
                Misc.RaiseMsgBox(Language.Strings.PasswordChangeFail, ThinKiosk.Resources.Language.Strings.PasswordChangeViolation, DialogTypeEnum.MSGBoxError)
            Else
                v.s3 = bwresultextended
                Misc.RaiseMsgBox(Language.Strings.PasswordChangeFail, bwresultextended, DialogTypeEnum.MSGBoxError)
                tecurpassword.Text = ""
                tenewpassword.Text = ""
                tenewpassword2.Text = ""

            End If

        End If

        ProcessComms.ServiceComms.ClientSend2(v, IPCSession.Local) 'send local kiosk app result

    End Sub

End Class
