' Collects a username, password and domain for a connector logon, either as a standalone modal
' dialog or embedded inside a parent control. The constructor decides the mode, and the mode
' governs positioning, which events are subscribed and how OK and Cancel finish. On load, the
' domain list and any retained values come from the profile and registry. Every edit re-runs
' ValidateForm to gate the OK button. On OK, the typed user text is split into user and domain. An
' embedded form then closes itself and raises a LogonApiCall event, while a modal caller reads the
' Username, Password and Domain properties after DialogResult is OK.
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports ThinKiosk.WebClient
Imports ThinKiosk.Common
Imports PrileRex.Core.Utils
Imports PrileRex.Core.Security

Friend Class frmConnectorLogin

    ''' <summary>
    ''' Shared by all instances, so it shows whether any login dialog is currently open, not this
    ''' one.
    ''' </summary>
    Public Shared FormVisible As Boolean = False
    Private _parentControl As Control = Nothing
    ''' <summary>
    ''' Filled through AddDomain, which must be called before Load, since Load copies this list into
    ''' the domain combo only once.
    ''' </summary>
    Private _additionalDomains As New List(Of String)

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Escape closes the form as a cancel unless the profile disables the cancel button, in
        ' which case the key passes on to the base handling.
        If keyData = Keys.Escape And Globals.TKProfile.Applications.LoginOptions.DisableLoginCancelButton = False Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            frmConnectorLogin.FormVisible = False
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    Public ReadOnly Property Username() As String
        Get
            Return _Username
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return _Password
        End Get
    End Property

    Public ReadOnly Property Domain() As String
        Get
            Return _Domain
        End Get
    End Property

    ''' <summary>
    ''' Set only in sbOk_Click, so the public properties stay Nothing until OK has been pressed with
    ''' a username and password.
    ''' </summary>
    Private _Username As String
    Private _Password As String
    Private _Domain As String

    Public Sub New(parentControl As Control)

        ' set parent control
        _parentControl = parentControl

        InitializeComponent()

        If _parentControl IsNot Nothing Then
            ' A form must stop being top-level before it can be given a control as its Parent.
            Me.TopLevel = False
            Me.Parent = _parentControl
            SetPosition()
        End If
        Me.CloseBox = False
    End Sub

    Public Sub New()

        ' set parent control
        _parentControl = Nothing

        InitializeComponent()

        Me.CloseBox = False
    End Sub

    ''' <summary>
    ''' Centres the form in the parent, plus any configured offset; for example a 800x600 parent, a
    ''' 400x200 form and offset (10,-20) give location (210,180).
    ''' </summary>
    Private Sub SetPosition()

        Try

            Dim x As Integer = 0
            Dim y As Integer = 0

            If Globals.TKProfile.Applications.LoginOptions.LoginDialogOffset.Enabled = True Then
                x = Globals.TKProfile.Applications.LoginOptions.LoginDialogOffset.Data.X
                y = Globals.TKProfile.Applications.LoginOptions.LoginDialogOffset.Data.Y
            End If

            ' Put the form in the middle of the parent control
            If Not _parentControl Is Nothing Then

                Me.Location = New Point(CInt(((_parentControl.Width / 2) - (Me.Width / 2)) + x), CInt(((_parentControl.Height / 2) - (Me.Height / 2)) + y))

            Else

                ' With no parent, the offset is added to wherever the form already sits.
                If (x <> 0) Or (y <> 0) Then
                    Me.Location = New Point(Me.Location.X + x, Me.Location.Y + y)
                End If
            End If

        Catch ex As Exception
            Misc.Writelog("exception caught moving logon connector dialog : " & ex.Message, 3)
        End Try

    End Sub

    ''' <summary>
    ''' The payload is ignored; both event handlers route through the hidden button's Click so that
    ''' DoClose always runs on the UI thread.
    ''' </summary>
    Private Sub logonApiReceived(logonobject As Object)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() sbHiddenCancel.PerformClick())
        Else
            sbHiddenCancel.PerformClick()
        End If
    End Sub

    Private Sub closeevent()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() sbHiddenCancel.PerformClick())
        Else
            sbHiddenCancel.PerformClick()
        End If
    End Sub

    Public Sub AddDomain(domain As String)
        _additionalDomains.Add(domain)
    End Sub

    Private Sub frmConnectorLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        AddHandler Variables.Eventy.LogonApiCall, AddressOf logonApiReceived
        AddHandler Variables.Eventy.DesktopStart, AddressOf closeevent
        ' Only the standalone dialog subscribes to CloseModalDialogs, and FormClosing mirrors this
        ' condition when unsubscribing.
        If _parentControl Is Nothing Then AddHandler Variables.Eventy.CloseModalDialogs, AddressOf closeevent

        frmConnectorLogin.FormVisible = True

        ' Set position
        If _parentControl Is Nothing Then SetPosition()

        ' add additional domains
        For Each additionalDomain As String In _additionalDomains
            ' Added domains come before configured ones, so the first added domain becomes the
            ' default selection below.
            teDomain.Properties.Items.Add(additionalDomain)
        Next

        ' get all domains allowed
        For Each configuredDomain As String In Globals.TKProfile.Applications.LoginOptions.Domains
            teDomain.Properties.Items.Add(configuredDomain)
        Next

        If teDomain.Properties.Items.Count > 0 Then teDomain.Text = CStr(teDomain.Properties.Items(0))
        teDomain.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        ' Typing is locked only when there is at least one domain to choose from; with an empty
        ' list the field stays editable even if only configured domains are allowed.
        If teDomain.Properties.Items.Count > 0 AndAlso Globals.TKProfile.Applications.LoginOptions.OnlyAllowConfiguredDomains Then teDomain.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' A retained domain replaces the default chosen above; any failure to read it is swallowed
        ' and the default stays.
        If Globals.TKProfile.Applications.LoginOptions.RetainLastDomainname = True Then
            Try
                Dim retainedDomainname As String = ""
                retainedDomainname = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(False, Variables.UserAppPath, "LastDomain", False)
                teDomain.Text = retainedDomainname
            Catch ex As Exception
            End Try
        End If

        If Globals.TKProfile.Applications.LoginOptions.RetainLastUsername = True Then
            Try
                Dim retainedUsername As String = ""
                retainedUsername = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(False, Variables.UserAppPath, "LastUserName", False)
                txtuser.Text = retainedUsername
            Catch ex As Exception
            End Try
        End If

        If Globals.TKProfile.Applications.LoginOptions.RetainLastUserPassword = True Then
            Try
                ' Setup security
                Dim password_enc_key As System.Security.Cryptography.AesCryptoServiceProvider = Squiggles2.SymDeserialiseKey(Globals.TKIconData)
                Dim retainedPassword As String = ""
                retainedPassword = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(False, Variables.UserAppPath, "LastUserPassword", False)
                txtpassword.Text = Squiggles2.SymDecrypt(retainedPassword, password_enc_key)
            Catch ex As Exception
            End Try
        End If

        If Globals.TKProfile.Applications.LoginOptions.DisableLoginCancelButton = True Then
            sbCancel.Enabled = Not Globals.TKProfile.Applications.LoginOptions.DisableLoginCancelButton
        End If

        ' Runs once here because retained values may already fill every field before the user
        ' types.
        ValidateForm()

    End Sub

    Private Sub sbCancel_Click(sender As Object, e As EventArgs) Handles sbCancel.Click
        DoClose()
    End Sub

    Private Sub sbHiddenCancel_Click(sender As Object, e As EventArgs) Handles sbHiddenCancel.Click
        DoClose()
    End Sub

    ''' <summary>
    ''' In modal mode, setting DialogResult closes the dialog by itself; only the embedded form
    ''' needs an explicit Close.
    ''' </summary>
    Private Sub DoClose()

        FormVisible = False
        Me.DialogResult = DialogResult.Cancel
        If _parentControl IsNot Nothing Then Me.Close()

    End Sub

    Private Sub sbOk_Click(sender As Object, e As EventArgs) Handles sbOk.Click

        If txtuser.Text.Length > 0 And txtpassword.Text.Length > 0 Then
            If txtuser.Text.Contains("@") Then
                Dim AllParts() As String = txtuser.Text.Split("@"c)
                _Username = AllParts(0)
                _Domain = AllParts(1)
            ElseIf txtuser.Text.Contains("\") Then
                Dim AllParts() As String = txtuser.Text.Split("\"c)
                _Username = AllParts(1)
                _Domain = AllParts(0)
            Else
                _Username = txtuser.Text
                _Domain = teDomain.Text
            End If

            _Password = txtpassword.Text

            ' make sure domain is longer than 0 characters
            If _Domain.Length > 0 Then
                frmConnectorLogin.FormVisible = False
                Me.DialogResult = DialogResult.OK

                If _parentControl IsNot Nothing Then
                    ' Close runs FormClosing first, which unsubscribes logonApiReceived, so
                    ' raising LogonApiCall afterwards does not loop back into this form.
                    Me.Close()
                    ' Raise a login info event
                    Variables.Eventy.RaiseLogonApiCall(New Variables.LogonAPIObject(_Username, _Password, _Domain))
                End If
            End If

        End If

    End Sub

    Private Sub ValidateForm()

        ' The domain field counts as satisfied when it is disabled, which happens when the user
        ' text already carries a domain.
        If txtuser.Text.Length > 0 And txtpassword.Text.Length > 0 AndAlso (teDomain.Text.Length > 0 Or teDomain.Enabled = False) Then
            sbOk.Enabled = True
        Else
            sbOk.Enabled = False
        End If
    End Sub

    Private Sub txtpassword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtpassword.KeyDown, teDomain.KeyDown
        If e.KeyCode = Keys.Enter Then sbOk.PerformClick()
    End Sub

    Private Sub txtuser_KeyDown(sender As Object, e As KeyEventArgs) Handles txtuser.KeyDown
        If e.KeyCode = Keys.Enter Then sbOk.PerformClick()
    End Sub

    Private Sub txtuser_EditValueChanged(sender As Object, e As EventArgs) Handles txtuser.EditValueChanged

        ' An "@" or "\" in the user text means sbOk_Click will take the domain from it, so the
        ' combo is switched off.
        If txtuser.EditValue.Contains("@") Or txtuser.EditValue.Contains("\") Then
            teDomain.Enabled = False
        Else
            teDomain.Enabled = True
        End If
        ValidateForm()
    End Sub

    Private Sub txtpassword_EditValueChanged(sender As Object, e As EventArgs) Handles txtpassword.EditValueChanged
        ValidateForm()
    End Sub


    Private Sub teDomain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles teDomain.SelectedIndexChanged
        ValidateForm()
    End Sub


    ''' <summary>
    ''' Removes the same handlers Load added so the closed form no longer receives global events.
    ''' </summary>
    Private Sub frmSFLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        RemoveHandler Variables.Eventy.LogonApiCall, AddressOf logonApiReceived
        RemoveHandler Variables.Eventy.DesktopStart, AddressOf closeevent
        If _parentControl Is Nothing Then RemoveHandler Variables.Eventy.CloseModalDialogs, AddressOf closeevent
    End Sub

    Private Sub txtuser_Enter(sender As Object, e As EventArgs) Handles txtuser.Enter
        txtuser.SelectAll()
    End Sub

    Private Sub frmConnectorLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' With a prefilled username, focus goes straight to the password.
        If txtuser.Text.Length > 0 Then
            txtpassword.Focus()
        End If
        If _parentControl IsNot Nothing Then
            ' An embedded form sets focus later through a timer, after it has been placed in its
            ' parent.
            tmrFocus.Enabled = True
        End If
    End Sub

    Private Sub teDomain_TextChanged(sender As Object, e As EventArgs) Handles teDomain.TextChanged
        ValidateForm()
    End Sub

    ''' <summary>
    ''' Runs once: the timer disables itself after choosing the password box if a username exists,
    ''' otherwise the username box.
    ''' </summary>
    Private Sub tmrFocus_Tick(sender As Object, e As EventArgs) Handles tmrFocus.Tick
        If txtuser.Text.Length > 0 Then
            txtpassword.Focus()
        Else
            txtuser.Focus()
        End If
        tmrFocus.Enabled = False
    End Sub

End Class
