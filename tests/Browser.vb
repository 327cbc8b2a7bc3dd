' Uses the running site as a browser does: one session, and the page's postbacks.
Public Class Browser

    Public Const PagePath As String = "/passwords/shared/viewpendingaccessrequests.aspx"
    Private Shared ReadOnly Root As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")

    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})

    ' The last response: its page and where it redirects to.
    Public Property Html As String
    Public Property Location As String

    Public Sub Open(ByVal path As String, Optional ByVal form As Dictionary(Of String, String) = Nothing)
        Dim response As HttpResponseMessage = If(form Is Nothing, client.GetAsync(Root & path), client.PostAsync(Root & path, New FormUrlEncodedContent(form))).Result
        Html = response.Content.ReadAsStringAsync().Result
        Location = If(response.Headers.Location Is Nothing, Nothing, response.Headers.Location.ToString())
        Assert.True(response.IsSuccessStatusCode OrElse Location IsNot Nothing, Html)
    End Sub

    Public Sub SignIn(ByVal userId As String, Optional ByVal userCulture As String = "")
        Open("/signin.aspx?ReturnUrl=" & Uri.EscapeDataString(PagePath), New Dictionary(Of String, String) From {
            {"UserID", userId}, {"CultureInfo", "en-US"}, {"UserCultureInfo", userCulture}})
        Assert.EndsWith(PagePath, Location)
        Open(PagePath)
    End Sub

    ' Posts the page back as __doPostBack(target, argument) does.
    Public Sub PostBack(ByVal target As String, ByVal argument As String)
        Dim form As New Dictionary(Of String, String)
        For Each field As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]+"" value=""([^""]*)""")
            form(field.Groups(1).Value) = System.Web.HttpUtility.HtmlDecode(field.Groups(2).Value)
        Next
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        Open(PagePath, form)
    End Sub

    ' The markup of "Access Requests For Me To Approve" and of "My Pending Access Requests".
    Public ReadOnly Property Grid1 As String
        Get
            Return Regex.Match(Html, "id=""RadGrid1"".*?id=""RadGrid2""", RegexOptions.Singleline).Value
        End Get
    End Property

    Public ReadOnly Property Grid2 As String
        Get
            Return Regex.Match(Html, "id=""RadGrid2"".*?id=""PopUpMessage""", RegexOptions.Singleline).Value
        End Get
    End Property

End Class
