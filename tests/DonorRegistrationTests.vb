' The donor registration page's jobs, through the site that "./site test" starts, as a browser posts its form.
Public Class DonorRegistrationTests
    ''' <summary>
    ''' The SITE_PORT environment variable overrides the port; port 8080 is used when it is unset.
    ''' </summary>
    Private Shared ReadOnly SiteRoot As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SITE_PORT"), "8080")
    Private Shared ReadOnly PageUrl As String = SiteRoot & "/PP/DonorRegistration.aspx"
    Private Shared ReadOnly SourceFolder As String = FindSourceFolder(AppContext.BaseDirectory)
    ''' <summary>
    ''' The cookie container keeps the session cookie from SignIn for later requests. xUnit builds a
    ''' new instance for each test, so each test starts signed out.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})

    Private Shared Function FindSourceFolder(ByVal folder As String) As String
        ' The search walks up from the test binaries until it finds src/web.config. TrimEnd keeps
        ' a trailing slash from returning the same folder. If no folder matches, GetDirectoryName
        ' reaches Nothing and Path.Combine throws.
        Return If(File.Exists(Path.Combine(folder, "src", "web.config")), Path.Combine(folder, "src"), FindSourceFolder(Path.GetDirectoryName(folder.TrimEnd("/"c))))
    End Function

    Private Shared Function Query(ByVal sql As String) As Object
        ' Only the first add element named Portal is used.
        Dim connectionString = XDocument.Load(Path.Combine(SourceFolder, "web.config")).Descendants("add").First(Function(a) a.@name = "Portal").@connectionString
        Using connection As New NpgsqlConnection(connectionString)
            connection.Open()
            ' ExecuteScalar returns the first column of the first row. A count(*) comes back as a
            ' Long, which is why there is a CLng below.
            Return New NpgsqlCommand(sql, connection).ExecuteScalar()
        End Using
    End Function

    Private Function GetPage(ByVal query As String) As String
        Return _client.GetStringAsync(PageUrl & query).Result
    End Function

    Private Sub SignIn()
        ' The response body is discarded; only the session matters. The values asha, H01 and PU7
        ' reappear in the row stored by the registration test.
        _client.GetStringAsync(SiteRoot & "/SignIn.aspx?PortalUser=asha&PortalUserCode=PU7&HoCode=H01").Wait()
    End Sub

    ' Posts the page's button as a browser does: the page's hidden fields, then the form's fields, changed by changes.
    Private Function Register(ByVal query As String, ByVal changes As Dictionary(Of String, String)) As String
        ' The pattern needs the attribute order type, name, id, value. Values are HTML-decoded
        ' because the page encodes them. A duplicate name would make ToDictionary throw.
        Dim form = Regex.Matches(GetPage(query), "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""").
            ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
        ' Setting __EVENTTARGET to btnsave makes the postback raise the button's server click.
        ' Only these keys are written, so a key in changes that is not listed here is ignored.
        For Each field In New Dictionary(Of String, String) From {
                {"__EVENTTARGET", "btnsave"}, {"cmbTitle", "MR"}, {"txtPatientName", "Ravi Kumar"}, {"cmbGender", "M"},
                {"txtdob", "01/02/1990"}, {"txtadd1", "4 Hill Street"}, {"txtadd2", "Block B"}, {"txtadd3", "Ruwi"}, {"cmbCity", "OM"},
                {"cmbNationality", "IN"}, {"cmbOccupation", "ENG"}, {"txtmobile", "555 0100"}, {"txtWeight", "70"}, {"txtemail", "ravi@example.com"}}
            form(field.Key) = If(changes.ContainsKey(field.Key), changes(field.Key), field.Value)
        Next
        ' The query string is posted again so that pId and memberid reach the postback.
        Return _client.PostAsync(PageUrl & query, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function Message(ByVal html As String) As String
        ' The lazy match stops at the first closing div. Tags are stripped, and the result is ""
        ' when there is no divMessage.
        Return Regex.Replace(Regex.Match(html, "id=""divMessage""[^>]*>(.*?)</div>", RegexOptions.Singleline).Groups(1).Value, "<.*?>", "").Trim()
    End Function

    Private Shared Function ValueOf(ByVal html As String, ByVal id As String) As String
        ' For a select element, the match runs to its closing tag and takes the option marked
        ' selected="selected". A missing id gives "".
        Dim tag = Regex.Match(html, "<(input|select)[^>]* id=""" & id & """[^>]*>(.*?</select>)?", RegexOptions.Singleline).Value
        Return WebUtility.HtmlDecode(Regex.Match(tag, If(tag.StartsWith("<input"), "value=""([^""]*)""", "selected=""selected"" value=""([^""]*)""")).Groups(1).Value)
    End Function

    <Fact>
    Public Sub FormOpensWithItsListsFromTheDatabase()
        Dim html = GetPage("")
        ' Each entry is written as list id, then the table and its clause. The title list counts
        ' only active salutations.
        For Each list In {"cmbTitle:salutation WHERE active = 'Y'", "cmbCity:region", "cmbNationality:nationality", "cmbOccupation:occupation"}
            Dim parts = list.Split(":"c)
            Dim options = Regex.Match(html, "id=""" & parts(0) & """.*?</select>", RegexOptions.Singleline).Value
            Assert.StartsWith("<option selected=""selected"" value=""0"">--Select--</option>", options.Substring(options.IndexOf("<option")))
            ' The expected count is one option per row plus the --Select-- placeholder.
            Assert.Equal(1 + CLng(Query("SELECT count(*) FROM " & parts(1))), Regex.Matches(options, "<option").Count)
        Next
        Assert.Equal("M", ValueOf(html, "cmbGender"))
        Assert.DoesNotContain("display:none", Regex.Match(html, "<h2[^>]*>").Value)
    End Sub

    <Fact>
    Public Sub HideTitleHidesTheHeading()
        Assert.Contains("display:none", Regex.Match(GetPage("?HideTitle=Y"), "<h2[^>]*>").Value)
    End Sub

    <Fact>
    Public Sub PatientNumberFillsTheFormFromTheRecord()
        ' This test depends on record P1001 holding exactly these values. The date is shown as
        ' dd/MM/yyyy.
        Dim html = GetPage("?pId=P1001")
        For Each field In New Dictionary(Of String, String) From {
                {"cmbTitle", "MRS"}, {"txtPatientName", "Anita Rao"}, {"cmbGender", "F"}, {"txtdob", "23/04/1985"}, {"txtadd1", "12 Lake Road"},
                {"txtadd2", "Ward 4"}, {"txtadd3", "Near the park"}, {"cmbNationality", "IN"}, {"cmbOccupation", "TCH"},
                {"txtmobile", "9876543210"}, {"txtemail", "anita@example.com"}, {"cmbCity", "IN"}}
            Assert.Equal(field.Value, ValueOf(html, field.Key))
        Next
    End Sub

    <Fact>
    Public Sub RegistrationStoresTheDonorAndClearsTheForm()
        SignIn()
        ' Mod binds tighter than &, so the mobile is "9" followed by the last 8 digits of the tick
        ' count, with leading zeros dropped.
        Dim mobile = "9" & DateTime.Now.Ticks Mod 100000000
        Dim html = Register("?pId=P1002&memberid=M9", New Dictionary(Of String, String) From {{"txtmobile", mobile}})
        Assert.Equal("Donor Registered Successfully", Message(html))
        Assert.Contains("ShowMessage();", html)    ' the browser shows the message and draws the picker again
        Assert.Contains("DrawPicker();", html)
        Assert.Equal("", ValueOf(html, "txtPatientName"))
        Assert.Equal("0", ValueOf(html, "cmbTitle"))
        ' The date 01/02/1990 is stored as 1 February, so the page reads the day first. P1002 and
        ' M9 come from the query string.
        Assert.Equal("Ravi Kumar|MR|M|1990-02-01|4 Hill Street|Block B|Ruwi|Oman|IN|ENG|70|ravi@example.com|asha|H01|P1002|M9|PU7",
            CStr(Query("SELECT concat_ws('|', donorname, salutation, gender, dob, address1, street_add2, location_add3, city_add4, nationality, occupation, " &
                  "weight, email, portaluser, multihospitalcode, patientid, memberid, portalusercode) FROM blood_donor WHERE mobile = '" & mobile & "'")))
    End Sub

    <Fact>
    Public Sub StoreRefusalShowsTheDatabasesMessage()
        SignIn()
        ' The test relies on the name column refusing 41 characters and on the page showing the
        ' database's text.
        Assert.Contains("value too long", Message(Register("", New Dictionary(Of String, String) From {{"txtPatientName", New String("x"c, 41)}})))
    End Sub

    <Fact>
    Public Sub ExceptionGoesToTheLogFile()
        Dim log = Path.Combine(SourceFolder, "App_Data", "error.log")
        ' Only text appended after this point is checked; a missing file counts as length 0.
        Dim before = If(File.Exists(log), File.ReadAllText(log).Length, 0)
        Register("", New Dictionary(Of String, String))    ' not signed in: there is no portal user code
        Assert.Contains("Method : btnsave_ServerClick", File.ReadAllText(log).Substring(before))
    End Sub

    ''' <summary>
    ''' The case 1/2/1990 expects a refusal because it lacks the two-digit day and month that the
    ''' other dates use.
    ''' </summary>
    <Theory>
    <InlineData("cmbTitle", "0", "Please Select a Valid Title")>
    <InlineData("txtPatientName", " ", "Please Enter Name")>
    <InlineData("cmbGender", "0", "Please Select a Valid Gender")>
    <InlineData("txtadd1", "", "Please Enter Address")>
    <InlineData("txtmobile", "", "Please Enter Mobile No.")>
    <InlineData("txtdob", "1/2/1990", "Please Enter Dob")>
    <InlineData("txtdob", "under the minimum age", "Age should be greater than {0}")>
    <InlineData("txtWeight", "", "Please Enter Weight")>
    <InlineData("txtWeight", "under the minimum weight", "Weight Should be greater than {1}")>
    <InlineData("txtemail", "ravi@example", "Please Enter a Valid Email Address")>
    Public Sub ChecksRefuseBadInput(ByVal field As String, ByVal value As String, ByVal expected As String)
        Dim minimumAge = CInt(Query("SELECT bsn_minage FROM bloodbank_parameters"))
        Dim minimumWeight = CInt(Query("SELECT bsn_weight FROM bloodbank_parameters"))
        ' With a minimum age of 18, the birth date falls 18 years ago less 3 months, so the donor
        ' is 17 years and 9 months old.
        If value = "under the minimum age" Then value = DateTime.Today.AddYears(-minimumAge).AddMonths(3).ToString("dd/MM/yyyy")
        ' With a minimum weight of 45, the posted weight is 44.
        If value = "under the minimum weight" Then value = CStr(minimumWeight - 1)
        SignIn()
        Dim donors = Query("SELECT count(*) FROM blood_donor")
        ' {0} takes the minimum age and {1} the minimum weight; messages without placeholders are
        ' unchanged.
        Assert.Equal(String.Format(expected, minimumAge, minimumWeight), Message(Register("", New Dictionary(Of String, String) From {{field, value}})))
        ' An unchanged count shows that a refused form stores no donor.
        Assert.Equal(donors, Query("SELECT count(*) FROM blood_donor"))
    End Sub
End Class
