''' <summary>
''' Starts the site through ./start in a session of its own, and ends that whole session afterwards.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly PageUri As New Uri("http://127.0.0.1:8080/WebSite/Default.aspx")
    Public ReadOnly Page As String
    Private ReadOnly site As Process

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        ' Running start under setsid gives it a session and process group whose id matches this
        ' process's id, which is what Dispose signals to stop the site and all its children.
        site = Process.Start(New ProcessStartInfo("setsid", Path.Combine(root, "start")) With {.UseShellExecute = False})
        ' Startup is retried for at most three minutes.
        Dim deadline = DateTime.Now.AddMinutes(3)
        Try
            Do
                Try
                    ' Retries each second only while there is no response or a 502, the deadline
                    ' has not passed and the site is still running; any other error ends startup.
                    Page = New WebClient().DownloadString(PageUri)
                    Exit Do
                Catch ex As WebException When (ex.Response Is Nothing OrElse CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.BadGateway) AndAlso DateTime.Now < deadline AndAlso Not site.HasExited
                    Threading.Thread.Sleep(1000)
                End Try
            Loop
        Catch
            ' Stops the started site before rethrowing, so a failed startup leaves no processes
            ' running.
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The "-- -id" form signals the whole process group rather than one process.
        Process.Start("kill", "-- -" & site.Id).WaitForExit()
        site.WaitForExit()
    End Sub
End Class

Public Class SiteTests
    Implements IClassFixture(Of SiteFixture)

    ''' <summary>
    ''' Each name must appear both as a row class in the page and as a selector in the grid
    ''' stylesheet.
    ''' </summary>
    Private Shared ReadOnly RowClasses As String() = {"HeaderRow", "SelectedRow", "AlternatingRow", "Row", "PagerRow"}
    Private ReadOnly site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.site = site
    End Sub

    <Fact>
    Public Sub DefaultSkinStylesEveryGrid()
        Assert.Contains("cellpadding=""3""", site.Page)
        For Each style In {"background-color:White;", "border-color:#999999;", "border-width:1px;", "border-style:Solid;"}
            Assert.Contains(style, site.Page)
        Next
        For Each row In RowClasses
            Assert.Contains("<tr class=""" & row & """>", site.Page)
        Next
    End Sub

    <Fact>
    Public Sub ThemeLinksBothStyleSheetsInOrder()
        Dim sheets = Regex.Matches(site.Page, "<link href=""([^""]+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
        ' Exactly these two links, in this order, must be present.
        Assert.Equal({"App_Themes/Default/Common.css", "App_Themes/Default/SmartGridView.css"}, sheets)
        Dim client As New WebClient()
        ' The first sheet is fetched only to show it is served; a failed download fails the test.
        client.DownloadString(New Uri(site.PageUri, sheets(0)))
        Dim gridCss = client.DownloadString(New Uri(site.PageUri, sheets(1)))
        For Each row In RowClasses
            Assert.Matches("\." & row & "\s*\{", gridCss)
        Next
    End Sub
End Class
