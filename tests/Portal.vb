''' <summary>A portal user's browser on the site that start.sh serves: one session, cookies kept, redirects followed.</summary>
Public Class Portal
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {
        .BaseAddress = New Uri("http://127.0.0.1:8080/")}

    ''' <summary>The page that the last request landed on.</summary>
    Public Property Url As Uri

    Public Function Open(ByVal path As String) As String
        Return Answer(_client.GetAsync(path).Result)
    End Function

    ''' <summary>Fills in and submits the login form of this login page.</summary>
    Public Function Login(ByVal page As String, ByVal loginId As String, ByVal password As String) As String
        Dim fields As New Dictionary(Of String, String) From {{"txtLoginId", loginId}, {"txtPassword", password}, {"btnLogin", "Login"}}
        For Each hidden As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            fields(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(page, "action=""([^""]*)""").Groups(1).Value)
        Return Answer(_client.PostAsync(New Uri(Url, action), New FormUrlEncodedContent(fields)).Result)
    End Function

    Private Function Answer(ByVal response As HttpResponseMessage) As String
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Url = response.RequestMessage.RequestUri
        Return response.Content.ReadAsStringAsync.Result
    End Function

    ''' <summary>Logs the sample user in and returns the print area of this booking's slip.</summary>
    Public Shared Function Slip(ByVal serial As Integer, ByVal hospital As String) As String
        Dim portal As New Portal
        portal.Login(portal.Open("PortalLogin.aspx"), "portal", "portal123")
        Dim page As String = portal.Open("portalprintpreview.aspx?AppSerial=" & serial & "&AppHospital=" & hospital)
        Return Regex.Match(page, "<div id=""PrintAreaDiv"">(.*)</div>\s*</form>", RegexOptions.Singleline).Groups(1).Value
    End Function
End Class
