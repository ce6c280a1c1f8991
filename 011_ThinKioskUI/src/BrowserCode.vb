' Handles URLs and downloads that the URL filter blocks, and passes a logoff request on to the
' active browser. CommonUrlBlockedHandler takes a title and message from the filter manager, or
' falls back to localized resource strings chosen by source. It runs both through
' FormatTextForSource. For a web page it renders an HTML block page; for other sources it shows a
' warning box. Every blocked event is then reported to the service process over IPC.
Imports [Shared].Comms
Imports ThinKiosk.UI.ProcessComms
Imports ThinKiosk.Configuration.Profile
Imports DevExpress.XtraEditors

Friend Class BrowserCode

    ''' <summary>
    ''' Does nothing when no browser is active, so it can be called before any page has opened.
    ''' </summary>
    Public Shared Sub WebInterfaceLogoff(ByRef frmwindow As frmWindow)
        If (frmwindow.WebBrowserControl.ActiveBrowser IsNot Nothing) Then
            frmwindow.WebBrowserControl.ActiveBrowser.WebInterfaceLogoff()
        End If
    End Sub

    Public Shared Sub CommonUrlBlockedHandler(ByVal parent As Form, ByVal eventArgs As Web.Controls.UrlBlockedEventArgs)
        Dim displayTitle As String = Web.UrlFiltering.UrlFilterManager.BlockedUrlTitle
        Dim displayMessage As String = Web.UrlFiltering.UrlFilterManager.BlockedUrlMessage

        If String.IsNullOrWhiteSpace(displayTitle) Then
            If eventArgs.Source = Web.Controls.UrlBlockedSourceEvent.FileDownload Then
                displayTitle = Resources.Language.Strings.DownloadBlockedTitle
            Else
                displayTitle = Resources.Language.Strings.UrlBlockedTitle
            End If
        End If

        If String.IsNullOrWhiteSpace(displayMessage) Then
            If eventArgs.Source = Web.Controls.UrlBlockedSourceEvent.FileDownload Then
                displayMessage = Resources.Language.Strings.DownloadBlockedMessage
            Else
                displayMessage = Resources.Language.Strings.UrlBlockedMessage
            End If
        End If

        ' Formatting runs after the fallbacks, so %URL% and macros work in both configured and
        ' resource texts.
        displayTitle = FormatTextForSource(displayTitle, eventArgs.Url, eventArgs.Source)
        displayMessage = FormatTextForSource(displayMessage, eventArgs.Url, eventArgs.Source)

        If eventArgs.Source = Web.Controls.UrlBlockedSourceEvent.WebPage Then
                Dim blockhtml = Resources.Language.Strings.url_blocked_template
                blockhtml = blockhtml.Replace("__URL_BLOCKED_TITLE__", displayTitle)
                blockhtml = blockhtml.Replace("__URL_BLOCKED_MESSAGE__", displayMessage)

                ' When a callback is supplied, it receives the HTML instead of the browser loading
                ' the page directly.
                If eventArgs.Callback IsNot Nothing Then
                    eventArgs.Callback.Invoke(blockhtml)
                Else
                    eventArgs.Browser.SetDocument(blockhtml)
                End If
        Else
            If parent IsNot Nothing Then
                XtraMessageBox.Show(parent, displayMessage, displayTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                XtraMessageBox.Show(displayMessage, displayTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        ' Sent for every source after the page or dialog; for dialogs this runs only once the user
        ' closes the modal box.
        ServiceComms.ClientSend2(New IPCData() With {.Command = IPCCommand.webevent, .i1 = 37, .s1 = eventArgs.Url}, 0)
    End Sub

    ''' <summary>
    ''' Replaces each %URL% case-insensitively, then expands macros, then HTML-encodes for the web
    ''' page source. Example: "Blocked %URL%." with url "a.com" finds index 8 and becomes "Blocked
    ''' a.com.". The next search starts at 13, past the inserted URL, so text inside the URL is
    ''' never replaced again.
    ''' </summary>
    Private Shared Function FormatTextForSource(ByVal text As String, ByVal url As String, ByVal source As Web.Controls.UrlBlockedSourceEvent) As String
        Dim index As Integer = -1
        Dim start As Integer = 0
        text = text.Trim()

        Do
            index = text.IndexOf("%URL%", start, System.StringComparison.CurrentCultureIgnoreCase)

            If index >= 0 Then
                text = text.Substring(0, index) + url + text.Substring(index + 5)
                start = index + Len(url)
            End If

        Loop While index >= 0

        text = Configuration.Macros.ExpandMacros(text)

        If source = Web.Controls.UrlBlockedSourceEvent.WebPage Then
            ' Carriage returns are swapped for a placeholder that HtmlEncode leaves unchanged, so
            ' they survive encoding and become line breaks, while any other markup in the text is
            ' shown literally.
            text = text.Replace(ControlChars.Cr, "__URL_BLOCKED_CR__")
            text = System.Web.HttpUtility.HtmlEncode(text)
            text = text.Replace("__URL_BLOCKED_CR__", "<br />")
        End If

        Return text
    End Function
End Class
