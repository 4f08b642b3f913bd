Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' Talks HTTP to the running site, whose address is in the SITE_URL environment variable, as a
''' browser does.
''' </summary>
Public Class ZipWindowTests

    ''' <summary>
    ''' Browser user-agent string sent with every request, so the site sees an ordinary browser
    ''' rather than a bare HTTP client.
    ''' </summary>
    Private Const BrowserAgent As String = "Mozilla/5.0 (X11; Linux x86_64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0 Safari/537.36"
    Private ReadOnly dialogUrl As String = Environment.GetEnvironmentVariable("SITE_URL") & "/upgrades/reencrypt7580/zipwindow.aspx"
    ''' <summary>
    ''' The shared cookie container sends cookies set by the GET back with the later POST.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})

    Public Sub New()
        client.DefaultRequestHeaders.UserAgent.ParseAdd(BrowserAgent)
    End Sub

    Private Function GetPage() As String
        Dim response = client.GetAsync(dialogUrl).Result
        Dim page = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, page)
        Return page
    End Function

    ''' <summary>Opens the dialog, then posts its form back as a click on Export Keys.</summary>
    Private Function ExportKeys(password As String) As String
        Dim fields As New Dictionary(Of String, String)
        ' Collects the page's hidden fields, such as the view state, so the post is accepted as a
        ' postback of this page; the pattern only matches inputs rendered as name, id, value in
        ' that order.
        For Each hidden As Match In Regex.Matches(GetPage(), "<input type=""hidden"" name=""([^""]+)"" id=""[^""]+"" value=""([^""]*)""")
            ' Attribute values arrive HTML-encoded; they are decoded here because
            ' FormUrlEncodedContent encodes them again.
            fields(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        ' Naming ExportButton as the event target makes the page raise that button's click on the
        ' postback.
        fields("__EVENTTARGET") = "ExportButton"
        fields("Password") = password
        Dim response = client.PostAsync(dialogUrl, New FormUrlEncodedContent(fields)).Result
        Dim page = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, page)
        Return page
    End Function

    Private Shared Function CSSStylingSetting() As String
        Dim folder = New DirectoryInfo(AppContext.BaseDirectory)
        ' Walks up from the test output folder to the first ancestor holding src/web.config.
        Do Until File.Exists(Path.Combine(folder.FullName, "src", "web.config"))
            folder = folder.Parent
        Loop
        Dim config = XDocument.Load(Path.Combine(folder.FullName, "src", "web.config"))
        Return config.Descendants("add").First(Function(setting) setting.@key = "CSSStyling").@value
    End Function

    <Fact>
    Public Sub OpeningTheDialogShowsThePasswordBoxWithTheSiteStylingAndFocus()
        Dim page = GetPage()
        Assert.Contains("<input type=""password"" maxlength=""100"" name=""Password"" id=""Password""", page)
        ' Expects the setting wrapped exactly as Common.ReturnCSSStyling builds it.
        Assert.Contains("<style type=""text/css"">" & CSSStylingSetting() & "</style>", page)
        Assert.Contains("WebForm_AutoFocus('Password');", page)
    End Sub

    ''' <summary>
    ''' The markup-containing password checks that such input still posts back and closes the
    ''' dialog.
    ''' </summary>
    <Theory>
    <InlineData("secret")>
    <InlineData("<b>x</b>")>
    Public Sub ExportKeysWithAPasswordClosesTheDialog(password As String)
        Dim page = ExportKeys(password)
        Assert.Contains("CloseWindow();", page)
        Assert.DoesNotContain("You must first specify a password.", page)
    End Sub

    <Fact>
    Public Sub ExportKeysWithAnEmptyPasswordAlertsAndStays()
        Dim page = ExportKeys("")
        ' RadAjaxManager.Alert JSON-encodes the message, so it appears double-quoted inside
        ' alert().
        Assert.Contains("alert(""You must first specify a password."");", page)
        Assert.DoesNotContain("CloseWindow();", page)
    End Sub

End Class
