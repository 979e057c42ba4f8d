Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Starts ./serve on a free loopback port, and stops it at the end.
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' One client serves every request; its BaseAddress is set in the constructor, so tests pass
    ''' paths relative to the server root.
    ''' </summary>
    ReadOnly Client As New HttpClient()
    ReadOnly Server As Process

    Public Sub New()
        ' Binding port 0 makes the OS pick a free loopback port; the listener is stopped at once
        ' so serve can bind that port.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' The serve script is found four directories above the test output directory, run through
        ' bash, and told its port through PORT.
        Dim start As New ProcessStartInfo("bash", IO.Path.Combine(AppContext.BaseDirectory, "../../../../serve"))
        start.Environment("PORT") = port.ToString()
        Server = Process.Start(start)
        Client.BaseAddress = New Uri($"http://127.0.0.1:{port}/")
        ' Polls up to 300 times, one second apart, until invalidkey.aspx answers with a success
        ' status; refused connections surface from .Result as AggregateException and are ignored
        ' while the server starts.
        For i = 1 To 300
            Try
                If Client.GetAsync("invalidkey.aspx").Result.IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(1000)
        Next
        Throw New TimeoutException("serve did not answer")
    End Sub

    ' Sends the request, asserts 200 and the content type, and returns the body.
    Public Function Answer(path As String, type As String, Optional form As Dictionary(Of String, String) = Nothing) As String
        ' A missing form means GET, and a form means a URL-encoded POST; .Result blocks until the
        ' response arrives.
        Dim response = If(form Is Nothing, Client.GetAsync(path), Client.PostAsync(path, New FormUrlEncodedContent(form))).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        ' Only the media type is compared, so a charset parameter such as text/html; charset=utf-8
        ' still matches text/html.
        Assert.Equal(type, response.Content.Headers.ContentType.MediaType)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing True kills the whole process tree, so whatever bash started ends too.
        Server.Kill(True)
    End Sub
End Class

''' <summary>
''' IClassFixture gives all tests in this class one shared Site, and so one server, disposed after
''' they finish.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of Site)

    ReadOnly Site As Site

    Public Sub New(site As Site)
        Me.Site = site
    End Sub

    Shared Sub AssertStyledHead(html As String)
        ' Only text before the first </head> is searched; if there is none, IndexOf gives -1 and
        ' Substring throws.
        Assert.Contains("<style type=""text/css"">body {", html.Substring(0, html.IndexOf("</head>")))
    End Sub

    <Fact>
    Public Sub PageShowsTheErrorStyled()
        Dim html = Site.Answer("invalidkey.aspx", "text/html")
        Assert.Contains("Invalid Registration Details", html)
        Assert.Matches("id=""RetryButton""[^>]*window.history.go\(-1\)", html)
        AssertStyledHead(html)
        Site.Answer("App_Themes/stylesheet-8000.css", "text/css")
        Site.Answer("images/black-error-16.png", "image/png")
    End Sub

    <Fact>
    Public Sub PostbackKeepsTheStylingFromViewState()
        Dim html = Site.Answer("invalidkey.aspx", "text/html")
        ' Replays a postback of RetryButton, copying the hidden state fields from the first
        ' response; a missing field becomes an empty value.
        Dim form As New Dictionary(Of String, String) From {{"__EVENTTARGET", "RetryButton"}, {"__EVENTARGUMENT", ""}}
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form(name) = Regex.Match(html, $"id=""{name}"" value=""([^""]*)""").Groups(1).Value
        Next
        AssertStyledHead(Site.Answer("invalidkey.aspx", "text/html", form))
    End Sub

    <Fact>
    Public Sub ScriptManagerStartsTheAjaxClientFramework()
        Dim html = Site.Answer("invalidkey.aspx", "text/html")
        Assert.Contains("Sys.Application.initialize();", html)
        ' Script URLs are HTML-encoded in the page, so each is decoded before it is requested.
        Dim scripts = Regex.Matches(html, "src=""(/ScriptResource\.axd[^""]+)""")
        Assert.NotEmpty(scripts)
        For Each script As Match In scripts
            Assert.Contains("Sys.", Site.Answer(WebUtility.HtmlDecode(script.Groups(1).Value), "application/x-javascript"))
        Next
    End Sub

    <Fact>
    Public Sub ShellFrameHidesTheLoadingPanel()
        ' The root page must hold a frame named shell_frame, whose src is then fetched.
        Dim frame = Regex.Match(Site.Answer("", "text/html"), "name=""shell_frame"" src=""([^""]+)""")
        Assert.True(frame.Success)
        Dim shell = Site.Answer(frame.Groups(1).Value, "text/html")
        Assert.Contains("function HideLoadingPanel()", shell)
        Assert.Contains("src=""invalidkey.aspx""", shell)
    End Sub
End Class
