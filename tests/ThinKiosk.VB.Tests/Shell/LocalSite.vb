Imports System.Net
Imports System.Windows.Forms

Namespace Shell

    ' A web site on 127.0.0.1 for the browser's tests: a path answers with its page, a redirect and a
    ' cookie as added, any other path with an empty page; each request is written down with the
    ' cookies it carried.
    Public Class LocalSite
        Implements IDisposable

        Private ReadOnly _listener As New HttpListener()
        Private ReadOnly _answers As New Dictionary(Of String, (Html As String, Location As String, SetCookie As String))
        Private ReadOnly _requests As New List(Of (Path As String, Cookie As String))
        Private _seen As Integer

        Public Sub New()
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            _listener.Prefixes.Add(Url("/"))
            _listener.Start()
            _listener.BeginGetContext(AddressOf Answer, Nothing)
        End Sub

        Public ReadOnly Property Port As Integer

        Public Function Url(path As String) As String
            Return $"http://127.0.0.1:{Port}{path}"
        End Function

        Public Sub Add(path As String, Optional html As String = "", Optional location As String = Nothing, Optional setCookie As String = Nothing)
            _answers(path) = (html, location, setCookie)
        End Sub

        Private Sub Answer(result As IAsyncResult)
            Dim context As HttpListenerContext
            Try
                context = _listener.EndGetContext(result)
                _listener.BeginGetContext(AddressOf Answer, Nothing)
            Catch ex As Exception
                Return ' the site is closed
            End Try
            Dim path = context.Request.Url.AbsolutePath
            SyncLock _requests
                _requests.Add((path, If(context.Request.Headers("Cookie"), "")))
            End SyncLock
            Dim page As (Html As String, Location As String, SetCookie As String) = Nothing
            _answers.TryGetValue(path, page)
            If page.SetCookie IsNot Nothing Then context.Response.AppendHeader("Set-Cookie", page.SetCookie)
            If page.Location IsNot Nothing Then
                context.Response.StatusCode = 302
                context.Response.RedirectLocation = page.Location
            End If
            Dim body = Text.Encoding.UTF8.GetBytes(If(page.Html, ""))
            context.Response.ContentType = "text/html"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        End Sub

        Public Function Times(path As String) As Integer
            SyncLock _requests
                Return _requests.FindAll(Function(r) r.Path = path).Count
            End SyncLock
        End Function

        ' Waits, pumping the window's messages, for the next request of the path; returns the cookies it
        ' carried, or Nothing when none came within 60 s.
        Public Function WaitForRequest(path As String) As String
            Dim deadline = Date.Now.AddSeconds(60)
            Do
                SyncLock _requests
                    For i = _seen To _requests.Count - 1
                        If _requests(i).Path = path Then
                            _seen = i + 1
                            Return _requests(i).Cookie
                        End If
                    Next
                End SyncLock
                If Date.Now > deadline Then Return Nothing
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub

    End Class

End Namespace
