' Talks to the running site as a browser does and arranges the queue in PostgreSQL: start the site
' first (bash site.sh test does both). SITE_URL names the site, http://127.0.0.1:8080 by default.
Public Class QueuedEmailsPageTests
    ''' <summary>
    ''' SITE_URL overrides the base address; every request these tests make goes to it.
    ''' </summary>
    Private Shared ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Private Const Page As String = "/help/queuedemails.aspx"
    Private Const Database As String = "Host=localhost;Database=queuedemails;Username=queuedemails;Password=queuedemails"

    Public Sub New()
        ' xUnit creates the class anew for each test, so every Fact starts from an empty queue.
        ' Tests of one class run one after another, so they never see each other's rows.
        Execute("DELETE FROM QueuedEmails")
    End Sub

    ''' <summary>
    ''' Adds each value as a positional parameter, in order, to match $1, $2 and so on in the SQL.
    ''' Returns the first column of the first row, or Nothing when the statement yields no rows.
    ''' </summary>
    Private Shared Function Execute(sql As String, ParamArray values As Object()) As Object
        Using connection As New NpgsqlConnection(Database)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For Each value As Object In values
                    command.Parameters.Add(New NpgsqlParameter() With {.Value = value})
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The minute both orders the rows by EmailDate and names the recipient, so Rows can read back
    ''' which emails the grid shows. For example, Queue(7, ...) stores an address beginning user7,
    ''' seven minutes after the fixed base time.
    ''' </summary>
    Private Shared Sub Queue(minute As Integer, category As String)
        Execute("INSERT INTO QueuedEmails (EmailDate, Category, ToEmailAddress) VALUES ($1, $2, $3)",
                New DateTime(2026, 12, 1).AddMinutes(minute), category, "user" & minute & "@example.com")
    End Sub

    ''' <summary>
    ''' Redirects are off so the sign-in's 302 itself can be checked. The cookie container keeps the
    ''' session cookie for later requests on this client. An unchecked box is left out of the form,
    ''' as a browser does.
    ''' </summary>
    Private Shared Function SignIn(administrator As Boolean, Optional passive As Boolean = False) As HttpClient
        Dim client As New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Site)}
        Dim fields As New Dictionary(Of String, String) From {{"UserName", "tester"}, {"ReturnUrl", Page}}
        If administrator Then fields("Administrator") = "on"
        If passive Then fields("PassiveNode") = "on"
        Assert.Equal(HttpStatusCode.Found, client.PostAsync("/signin.aspx", New FormUrlEncodedContent(fields)).Result.StatusCode)
        Return client
    End Function

    ''' <summary>
    ''' Fails the test unless the page answers 200, so a redirect to sign-in or to an error page is
    ''' caught here.
    ''' </summary>
    Private Shared Function Open(client As HttpClient) As String
        Dim response As HttpResponseMessage = client.GetAsync(Page).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ' Posts the page back as __doPostBack does: its hidden fields, the event and the given fields.
    Private Shared Function PostBack(client As HttpClient, html As String, target As String, Optional argument As String = "", Optional fields As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String)
        ' Picks up only hidden inputs whose attributes come in the order name, id, value. View
        ' state and the other hidden fields must be written that way to travel back.
        For Each field As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(field.Groups(1).Value) = WebUtility.HtmlDecode(field.Groups(2).Value)
        Next
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        If fields IsNot Nothing Then
            For Each field In fields
                form(field.Key) = field.Value
            Next
        End If
        Return client.PostAsync(Page, New FormUrlEncodedContent(form)).Result
    End Function

    Private Shared Function Filter(client As HttpClient, html As String, column As String, value As String) As String
        ' Always chooses Contains, so every filter in these tests is a substring match. The field
        ' names follow the grid's RadGrid1$Filter$ prefix for its filter row controls.
        Return PostBack(client, html, "RadGrid1", "Filter$" & column, New Dictionary(Of String, String) From {
            {"RadGrid1$Filter$FilterTextBox_" & column, value}, {"RadGrid1$Filter$FilterFunction_" & column, "Contains"}}).Content.ReadAsStringAsync().Result
    End Function

    ' The minutes of the rows the grid shows, in its order.
    Private Shared Function Rows(html As String) As String()
        ' Counts rows by recipient addresses in the HTML, so any other place on the page that
        ' showed such an address would be counted too.
        Return Regex.Matches(html, "user(\d+)@example\.com").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub GridShowsQueuedEmailsHtmlEncodedTenToAPage()
        ' Eleven emails at a page size of 10 give (11 + 9) \ 10 = 2 pages, with 10 rows on the
        ' first. The markup in the category must come out encoded.
        Queue(0, "<b>Expiry</b>")
        For minute As Integer = 1 To 10
            Queue(minute, "Password Reset")
        Next
        Dim html As String = Open(SignIn(True))
        Assert.Equal(10, Rows(html).Length)
        Assert.Contains("&lt;b&gt;Expiry&lt;/b&gt;", html)
        Assert.DoesNotContain("<b>Expiry</b>", html)
        Assert.Contains("Page 1 of 2, 11 items", html)
    End Sub

    <Fact>
    Public Sub GridPagesAndSortsByHeader()
        ' Minute Mod 3 puts 3, 6 and 9 in Category 0; 1, 4, 7 and 10 in Category 1; and 2, 5, 8
        ' and 11 in Category 2.
        For minute As Integer = 1 To 11
            Queue(minute, "Category " & (minute Mod 3))
        Next
        Dim client As HttpClient = SignIn(True)
        Dim html As String = PostBack(client, Open(client), "RadGrid1", "Sort$Category").Content.ReadAsStringAsync().Result
        ' The first sort is ascending, so the Category 0 rows lead. Their order within the group
        ' is not fixed, hence Order().
        Assert.Equal({3, 6, 9}, Rows(html).Take(3).Select(Function(m) CInt(m)).Order())
        html = PostBack(client, html, "RadGrid1", "Sort$Category").Content.ReadAsStringAsync().Result
        ' The second click on the same header sorts descending, so the four Category 2 rows lead.
        Assert.Equal({2, 5, 8, 11}, Rows(html).Take(4).Select(Function(m) CInt(m)).Order())
        html = PostBack(client, html, "RadGrid1", "Page$1").Content.ReadAsStringAsync().Result
        ' Page 1 of the descending order holds only the eleventh row, which is one of the Category
        ' 0 rows.
        Assert.Contains(Assert.Single(Rows(html)), {"3", "6", "9"})
    End Sub

    <Fact>
    Public Sub SignedOutGoesToSignInAndNonAdministratorTo404()
        ' A client with no cookies has no session and is sent to sign-in. The return path is
        ' encoded with lower-case hex, as HttpUtility.UrlEncode writes it.
        Dim response As HttpResponseMessage = New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False}).GetAsync(Site & Page).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/signin.aspx?ReturnUrl=%2fhelp%2fqueuedemails.aspx", response.Headers.Location.OriginalString)
        response = SignIn(False).GetAsync(Page).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/error/404.aspx", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub PassiveNodeDisablesPurge()
        ' Takes only the opening tag of the PurgeButton anchor, so the class and attributes
        ' checked are those of the link itself.
        Dim purge As String = Regex.Match(Open(SignIn(True, True)), "<a id=""PurgeButton""[^>]*>").Value
        Assert.Contains("stLink_Disabled", purge)
        Assert.DoesNotContain("onclick", purge)
        Assert.DoesNotContain("href", purge)
    End Sub

    <Fact>
    Public Sub PurgeEmptiesQueueAndGrid()
        Queue(1, "Password Reset")
        Dim client As HttpClient = SignIn(True)
        Dim html As String = PostBack(client, Open(client), "PurgeButton").Content.ReadAsStringAsync().Result
        ' count(*) is bigint in PostgreSQL, so the scalar comes back as a Long and is compared
        ' with 0L.
        Assert.Equal(0L, Execute("SELECT count(*) FROM QueuedEmails"))
        Assert.Empty(Rows(html))
        Assert.Contains("displayMessage('Queued emails have been purged.');", html)
    End Sub

    <Fact>
    Public Sub RefreshShowsEmailQueuedSinceOpening()
        Dim client As HttpClient = SignIn(True)
        Dim html As String = Open(client)
        ' The email is queued after the page has loaded, so it can only appear through the refresh
        ' postback.
        Queue(7, "Password Reset")
        html = PostBack(client, html, "RefreshGridButton").Content.ReadAsStringAsync().Result
        Assert.Equal({"7"}, Rows(html))
        Assert.Contains("displayMessage('Grid has been refreshed.');", html)
    End Sub

    <Fact>
    Public Sub ReturnGoesToAdministration()
        Dim client As HttpClient = SignIn(True)
        Dim response As HttpResponseMessage = PostBack(client, Open(client), "ReturnButton")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/admin/default.aspx", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub FilterBoxFiltersByContainsIgnoringCaseAndMenuKeepsElevenFunctions()
        Queue(1, "Password Reset")
        Queue(2, "Expiry Notice")
        Dim client As HttpClient = SignIn(True)
        Dim html As String = Open(client)
        Dim menu As String = Regex.Match(html, "<select name=""RadGrid1\$Filter\$FilterFunction_Category"".*?</select>", RegexOptions.Singleline).Value
        ' The expected list stops at LessThanOrEqualTo, so the page must leave exactly these
        ' eleven functions, in enum order, in each column's menu.
        Assert.Equal({"NoFilter", "Contains", "DoesNotContain", "StartsWith", "EndsWith", "EqualTo", "NotEqualTo", "GreaterThan", "LessThan", "GreaterThanOrEqualTo", "LessThanOrEqualTo"},
                     Regex.Matches(menu, "value=""(\w+)""").Select(Function(m) m.Groups(1).Value))
        ' "eXPIRY" must match "Expiry Notice", so the Contains filter has to ignore case.
        Assert.Equal({"2"}, Rows(Filter(client, html, "Category", "eXPIRY")))
    End Sub

    <Fact>
    Public Sub FiltersOfTwoColumnsHoldTogetherAndClearOneByOne()
        Queue(1, "Password Reset")
        Queue(2, "Expiry Notice")
        Queue(12, "Expiry Notice")
        Dim client As HttpClient = SignIn(True)
        Dim html As String = Filter(client, Open(client), "Category", "Expiry")
        html = Filter(client, html, "ToEmailAddress", "user1")
        ' The Category filter keeps 2 and 12, and the ToEmailAddress filter keeps 1 and 12.
        ' Together they leave only 12.
        Assert.Equal({"12"}, Rows(html))
        html = Filter(client, html, "Category", "")
        ' Clearing Category drops only its clause; the address filter stays and leaves 1 and 12.
        Assert.Equal({"1", "12"}, Rows(html))
    End Sub

    <Fact>
    Public Sub FilterIsInForceAgainWhenComingBack()
        Queue(1, "Password Reset")
        Queue(2, "Expiry Notice")
        Dim client As HttpClient = SignIn(True)
        Filter(client, Open(client), "Category", "Reset")
        ' Plain GETs after the filtering postback, twice, must still show the filter. The page has
        ' to restore it on a fresh load, not only on a postback.
        For Each visit As Integer In {1, 2}
            Dim html As String = Open(client)
            Assert.Equal({"1"}, Rows(html))
            Assert.Matches("<input type=""text"" value=""Reset"" name=""RadGrid1\$Filter\$FilterTextBox_Category""", html)
        Next
    End Sub

    <Fact>
    Public Sub UnreadableQueueOpensEmptyAndIsLogged()
        Queue(1, "Password Reset")
        ' Climbs from the test output folder to the site's App_Data log, so the tests must run
        ' from the same checkout the site serves.
        Dim log As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../../src/App_Data/DebugInfo.log")
        ' Splitting on "General Error" gives one more piece than there are occurrences, so one
        ' more piece afterwards means one new entry.
        Dim before As Integer = If(IO.File.Exists(log), IO.File.ReadAllText(log), "").Split("General Error").Length
        ' Renaming the table makes the page's query fail without losing rows. Finally renames it
        ' back even when an assertion fails, so later tests find the table.
        Execute("ALTER TABLE QueuedEmails RENAME TO QueuedEmailsHidden")
        Try
            Dim html As String = Open(SignIn(True))
            Assert.Empty(Rows(html))
            Assert.Contains("Queued Emails", html)
        Finally
            Execute("ALTER TABLE QueuedEmailsHidden RENAME TO QueuedEmails")
        End Try
        Assert.Equal(before + 1, IO.File.ReadAllText(log).Split("General Error").Length)
    End Sub
End Class
