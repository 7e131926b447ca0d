' Talks to the site that site.sh serves, as a browser would; puts its own rows into its database.
Imports System.Security.Cryptography
Imports MySqlConnector

Public Class LoginTests
    ''' <summary>
    ''' PORT must hold the port that site.sh serves on; the trailing slash lets page names be
    ''' appended directly.
    ''' </summary>
    Private ReadOnly Site As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("PORT") & "/"
    Private ReadOnly Cookies As New CookieContainer
    ''' <summary>
    ''' Redirects are not followed, so a successful sign-in shows up as a 302 whose Location the
    ''' tests check; the shared cookie container keeps one session across requests.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False})

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the rows are reset every time: TEST1 is
    ''' testdoctor with DoctorCode D1, TEST2 is DSOFT and TEST3 is testclerk, both with an empty
    ''' code; INSERT IGNORE stops reruns failing on an existing TESTH.
    ''' </summary>
    Public Sub New()
        Using objConnection As New MySqlConnection("Server=127.0.0.1;Database=emr;User ID=emr;Password=emr")
            objConnection.Open()
            Dim objCommand As New MySqlCommand("INSERT IGNORE INTO Hospital VALUES ('TESTH'); DELETE FROM UserProfile WHERE UserCode LIKE 'TEST%';" &
                "INSERT INTO UserProfile (UserCode, UserName, UserPassword, DoctorCode) VALUES ('TEST1', @Doctor, 'pw', 'D1'), ('TEST2', 'DSOFT', 'pw', ''), ('TEST3', @Clerk, 'pw', '')", objConnection)
            objCommand.Parameters.AddWithValue("@Doctor", "testdoctor")
            objCommand.Parameters.AddWithValue("@Clerk", "testclerk")
            objCommand.ExecuteNonQuery()
        End Using
    End Sub

    Private Function GetPage(sQuery As String) As HttpResponseMessage
        Return Client.GetAsync(Site & "DoctorLogin.aspx" & sQuery).Result
    End Function

    Private Function Login(sUserName As String, sPassword As String) As HttpResponseMessage
        Dim objFields As New Dictionary(Of String, String) From {{"txtUsername", sUserName}, {"txtPassword", sPassword}, {"btnLogin", "Login"}}
        ' Copies the page's hidden ASP.NET fields such as __VIEWSTATE into the post, so the site
        ' treats it as a postback of the Login button; the pattern expects name before id, both
        ' with the same value.
        For Each objMatch As Match In Regex.Matches(GetPage("").Content.ReadAsStringAsync().Result, "name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
            objFields(objMatch.Groups(1).Value) = objMatch.Groups(2).Value
        Next
        Return Client.PostAsync(Site & "DoctorLogin.aspx", New FormUrlEncodedContent(objFields)).Result
    End Function

    Private Shared Function Encrypt(sText As String, sKey As String) As String
        Using objAes As Aes = Aes.Create(), objSha As SHA256 = SHA256.Create()
            objAes.Key = objSha.ComputeHash(Encoding.UTF8.GetBytes(sKey))
            Dim bytText As Byte() = Encoding.UTF8.GetBytes(sText)
            ' Output has the layout GetDecriptData expects: the random IV from Aes.Create followed
            ' by the ciphertext, all in Base64.
            Return Convert.ToBase64String(objAes.IV.Concat(objAes.CreateEncryptor().TransformFinalBlock(bytText, 0, bytText.Length)).ToArray())
        End Using
    End Function

    ' The other application posts the data, encrypted with the key SignOnKey of src/web.config, which doesn't travel.
    Private Shared Function HandOverData(sUserName As String) As FormUrlEncodedContent
        Const sKey As String = "change-this-shared-key"
        ' Each field is encrypted separately, each with its own IV.
        Return New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"txtUData", Encrypt(sUserName, sKey)}, {"txtPData", Encrypt("pw", sKey)}})
    End Function

    Private Function HandOver(sUserName As String) As HttpResponseMessage
        Return Client.PostAsync(Site & "DoctorLogin.aspx", HandOverData(sUserName)).Result
    End Function

    Private Shared Sub AssertSignedIn(objResponse As HttpResponseMessage)
        ' Found is HTTP 302; the redirect target must end with EMR/DoctorHome.aspx.
        Assert.Equal(HttpStatusCode.Found, objResponse.StatusCode)
        Assert.EndsWith("EMR/DoctorHome.aspx", objResponse.Headers.Location.ToString())
    End Sub

    Private Function SessionId() As String
        ' Returns Nothing until the site has set a session cookie.
        Return Cookies.GetCookies(New Uri(Site))("ASP.NET_SessionId")?.Value
    End Function

    <Fact>
    Public Sub PageOpensWithItsForm()
        Dim sPage As String = GetPage("").Content.ReadAsStringAsync().Result
        For Each sPart In {"id=""txtUsername""", "id=""txtPassword""", "id=""btnLogin""", "<body>", "function btnLogin_onclick()"}
            Assert.Contains(sPart, sPage)
        Next
        ' The Login button posts the whole page, so that divMessage outside the update panel shows its message.
        Assert.Contains("[], ['btnLogin']", sPage)
    End Sub

    <Fact>
    Public Sub LogoutAbandonsTheSession()
        GetPage("")
        Dim sBefore As String = SessionId()
        ' Signing out answers 200 with the login form itself, not a redirect.
        Dim objResponse = GetPage("?Logout=1")
        Assert.Equal(HttpStatusCode.OK, objResponse.StatusCode)
        Assert.Contains("id=""txtUsername""", objResponse.Content.ReadAsStringAsync().Result)
        ' Mono hands the abandoned session's successor out on the request after the sign-out.
        GetPage("")
        ' Comparing with the cookie taken before the sign-out shows that a different session id
        ' was issued.
        Assert.NotEqual(sBefore, SessionId())
    End Sub

    <Fact>
    Public Sub DoctorAndDsoftSignIn()
        ' Both accounts must reach DoctorHome, DSOFT even though its DoctorCode is empty.
        AssertSignedIn(Login("testdoctor", "pw"))
        AssertSignedIn(Login("DSOFT", "pw"))
    End Sub

    <Fact>
    Public Sub UserWhoIsNoDoctorIsRefusedAndLogged()
        Dim sMessage As String = "You have no right to login as a doctor"
        ' Goes from the test binary's folder back to src/Log under the site root, and builds the
        ' file name from today's date the way AddToLogFile does.
        Dim sLog As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/Log", Now.ToString("yyyyMMdd") & ".log")
        ' Only text appended after this point is searched, so entries from earlier runs cannot
        ' satisfy the check.
        Dim sLogBefore As String = If(File.Exists(sLog), File.ReadAllText(sLog), "")
        Dim objResponse = Login("testclerk", "pw")
        Assert.Equal(HttpStatusCode.OK, objResponse.StatusCode)
        Assert.Contains(">" & sMessage & "</div>", objResponse.Content.ReadAsStringAsync().Result)
        Assert.Contains(sMessage, File.ReadAllText(sLog).Substring(sLogBefore.Length))
    End Sub

    <Fact>
    Public Sub WrongPasswordStaysOnThePage()
        Dim objResponse = Login("testdoctor", "PW")
        Assert.Equal(HttpStatusCode.OK, objResponse.StatusCode)
        ' The failed login leaves divMessage empty.
        Assert.Contains("<div id=""divMessage"" class=""divMessage""></div>", objResponse.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub HandedOverSignOn()
        AssertSignedIn(HandOver("testdoctor"))
        ' Credentials in a query string are not taken.
        Assert.Equal(HttpStatusCode.OK, GetPage("?" & HandOverData("testdoctor").ReadAsStringAsync().Result).StatusCode)
        ' The refused hand-over shows the login page with the user name filled in; the pattern
        ' allows value either before or after id.
        Dim sPage As String = HandOver("testclerk").Content.ReadAsStringAsync().Result
        Assert.Matches("id=""txtUsername""[^>]*value=""testclerk""|value=""testclerk""[^>]*id=""txtUsername""", sPage)
        Assert.Contains("You have no right to login as a doctor", sPage)
    End Sub
End Class
