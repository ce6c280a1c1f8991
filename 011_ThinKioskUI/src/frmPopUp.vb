' Hosts one browser page in its own window, used when a page asks to open a new window. The
' constructor builds a restricted browser configuration and docks the page, and RegisterAsPopUp
' then hands it the requested URL. The form's size and maximized state are read from the registry
' on load and written on resize end and on closing. Popup requests from inside this window create
' further instances of this form unless the default window is used. The page's title, size and
' close requests are applied to the form.
Imports DevExpress.Utils.Gesture
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports PrileRex.Core.Utils
Imports PrileRex.Core.Windows
Imports ThinKiosk.Configuration
Imports ThinKiosk.Web
Imports ThinKiosk.Web.Controls
Imports ThinKiosk.Web.UI.Browser

Friend Class frmPopUp

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the page's events; the field is set to
    ''' Nothing on closing.
    ''' </summary>
    Private WithEvents browserControl As WebLayoutPage = Nothing


    Public Sub New(engine As Profile.BrowserEngineTypes)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim config As BrowserConfiguration = WebManager.DefaultConfiguration.Clone()
        ' The popup gets no site list and no home, close, clear or download buttons, and its
        ' address bar is read-only.
        config.Sites.Clear()
        config.BrowserEngine = engine
        config.ReadOnlyAddressBar = True
        config.HideHomeButton = True
        config.HideCloseButton = True
        config.ShowClearButton = False
        config.HideDownloadButton = True


        browserControl = New WebLayoutPage(config) With {
        .Name = "browserControl",
        .Location = Point.Empty,
        .Size = ClientSize,
        .Dock = DockStyle.Fill,
        .TabIndex = 0
        }

        Me.Controls.Add(browserControl)

    End Sub

    ''' <summary>
    ''' Declared without As, so it returns Object: the page's own result, or Nothing once the page
    ''' has been disposed. The caller in BeforePopUp stores it in e.State.
    ''' </summary>
    Public Function RegisterAsPopUp(url As String)

        Return browserControl?.RegisterAsPopUp(url)

    End Function
    Private Sub frmPopUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim height As Integer = RegistryHandler.GetValue.GetIntValue(False, "Software\ThinKiosk", "Popupheight")
            Dim width As Integer = RegistryHandler.GetValue.GetIntValue(False, "Software\ThinKiosk", "Popupwidth")
            ' Registry key names are case-insensitive, so the lowercase path reads the same key as
            ' the others.
            Dim ismaximised = RegistryHandler.GetValue.GetIntValue(False, "software\thinkiosk", "Popupismaximised")

            ' The maximized flag takes priority over the stored size. A size is applied only when
            ' both values are positive, so with a height of 0 the designer size is kept. Any read
            ' error is swallowed and the form keeps its defaults.
            If ismaximised = 1 Then
                WindowState = FormWindowState.Maximized
            ElseIf height > 0 And width > 0 Then
                Me.Size = New Size(width, height)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmPopUp_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Try
            If Me.Visible = True Then
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupheight", Me.Height)
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupwidth", Me.Width)
                If Me.WindowState = FormWindowState.Maximized Then
                    RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupismaximised", 1)
                Else
                    RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupismaximised", 0)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmPopUp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' A minimized form's size is not saved, so the next load does not restore a minimized
            ' window's bounds.
            If Me.WindowState <> FormWindowState.Minimized Then
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupheight", Me.Height)
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupwidth", Me.Width)
            End If
            If Me.WindowState = FormWindowState.Maximized Then
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupismaximised", 1)
            Else
                RegistryHandler.SetValue.SetIntValue(False, "Software\ThinKiosk", "Popupismaximised", 0)
            End If

        Catch ex As Exception

        End Try
        ' The page is removed and disposed only after placement is saved, and later
        ' RegisterAsPopUp calls get Nothing.
        Try
            Controls.Remove(browserControl)
            browserControl?.Dispose()
            browserControl = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub browserControl_TitleChanged(sender As Object, e As BrowserTitleChangedEventArgs) Handles browserControl.TitleChanged
        Try
            Me.Text = e.Title
        Catch ex As Exception

        End Try
    End Sub

    Private Sub browserControl_BeforePopUp(sender As Object, e As BrowserPopUpEventArgs) Handles browserControl.BrowserPopUp
        Misc.Writelog($"A popup was requested on a popup dialog, engine:{e.Browser.Engine}, title: " & Me.Text, 3)

        ' When the default window is used, no form is created here.
        If e.UseDefaultWindow Then
            Misc.Writelog("Default popup window is being used", 3)
            Return
        End If
        Misc.Writelog("Creating popup window", 3)
        Dim window As New frmPopUp(e.Browser.Engine)
        ' Shown with this form as owner, and the page's registration result is passed back through
        ' e.State.
        window.Show(Me)
        e.State = window.RegisterAsPopUp(e.Url)

    End Sub

    Private Sub browserControl_WindowSetWidth(sender As Object, e As BrowserSetWidthEventArgs) Handles browserControl.WindowSetWidth
        Try
            ' This adds the frame difference to the requested size. For a form 1016 wide with a
            ' page 1000 wide, a request for 800 makes the form 816, so the filled page becomes
            ' 800. Height works the same way.
            Me.Width = e.Width + (Me.Width - browserControl.Width)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub browserControl_WindowSetHeight(sender As Object, e As BrowserSetHeightEventArgs) Handles browserControl.WindowSetHeight
        Try
            Me.Height = e.Height + (Me.Height - browserControl.Height)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub browserControl_UrlBlocked(sender As Object, e As UrlBlockedEventArgs) Handles browserControl.UrlBlocked
        BrowserCode.CommonUrlBlockedHandler(Me, e)
    End Sub

    Private Sub browserControl_WindowClosing(sender As Object, e As CancelEventArgs) Handles browserControl.WindowClosing
        Misc.Writelog("popup close request received in window: " & Me.Text, 3)
        ' The page's own close is cancelled and the form is closed instead, so FormClosing saves
        ' placement and disposes the page.
        e.Cancel = True
        Me.Close()
    End Sub

End Class
