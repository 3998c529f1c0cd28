Imports System.IO
Imports System.Net
Imports Npgsql
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome

''' <summary>
''' Tests of the radiology master page as the started site serves it (start.sh). Each scenario
''' reloads the site's database from its schema file, then changes what the scenario needs.
''' </summary>
Public Class SiteTests
    ''' <summary>
    ''' Every test talks to the site that is already running; nothing here starts it.
    ''' </summary>
    Private Const BaseUrl As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' Callers append UserCode and UserRealName, and ReturnUrl sends the sign-in back to the start
    ''' page.
    ''' </summary>
    Private Const SignInUrl As String = BaseUrl & "Login.aspx?HoCode=H01&UserName=rdesk&Designation=TECHNICIAN&ReturnUrl=/Radiology/Default.aspx"
    ''' <summary>
    ''' Computed once, when the class is first used, by climbing from the folder of the test
    ''' binaries.
    ''' </summary>
    Private Shared ReadOnly SrcDir As String = FindSrcDir(AppContext.BaseDirectory)

    Private Shared Function FindSrcDir(ByVal dir As String) As String
        If File.Exists(Path.Combine(dir, "src", "App_Data", "schema.sql")) Then Return Path.Combine(dir, "src")
        ' Climbs one folder per call. For example, ".../bin/Debug/net8.0/" loses its trailing
        ' separator to TrimEnd and becomes ".../bin/Debug". Without TrimEnd, GetDirectoryName
        ' would return the same folder. At the root, GetDirectoryName gives Nothing, and the next
        ' Path.Combine throws.
        Return FindSrcDir(Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar)))
    End Function

    ''' <summary>Reloads the schema and seed data, then runs the scenario's statement, if any.</summary>
    Private Shared Sub Scenario(ByVal sql As String, ByVal ParamArray values() As Object)
        ' Connects to the database directly rather than through the site, so the data is changed
        ' before the page reads it.
        Using con As New NpgsqlConnection("Host=127.0.0.1;Database=radiology;Username=radiology;Password=radiology")
            con.Open()
            ' The whole schema file is sent as one command, and Npgsql runs its statements in
            ' order as a batch.
            Using cmd As New NpgsqlCommand(File.ReadAllText(Path.Combine(SrcDir, "App_Data", "schema.sql")), con)
                cmd.ExecuteNonQuery()
            End Using
            ' An empty statement keeps the reloaded data. Returning inside Using still closes the
            ' connection.
            If sql = "" Then Return
            Using cmd As New NpgsqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    ' The names p0, p1 … bind to @p0, @p1 … in the scenario SQL, as in the site's
                    ' Database.Fill.
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Signs in through the stand-in, which returns to the start page, and reads it.</summary>
    Private Shared Function SignIn(ByVal client As HttpClient, Optional ByVal userCode As String = "U01",
                                   Optional ByVal realName As String = "RADIOLOGY DESK") As String
        ' The client follows the sign-in redirect and keeps the session cookie, so the text
        ' returned is the rendered start page. The real name is escaped because it can hold
        ' spaces, while the user code is appended as it is.
        Return client.GetStringAsync(SignInUrl & "&UserCode=" & userCode & "&UserRealName=" & Uri.EscapeDataString(realName)).Result
    End Function

    Private Shared Function NewClient() As HttpClient
        ' Each client has its own cookie container and therefore its own session. Redirects are
        ' followed by default.
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    End Function

    Private Shared Function OpenPage(Optional ByVal userCode As String = "U01", Optional ByVal realName As String = "RADIOLOGY DESK") As String
        ' Every call signs in with a fresh client and session.
        Using client As HttpClient = NewClient()
            Return SignIn(client, userCode, realName)
        End Using
    End Function

    <Fact>
    Public Sub SignedInPage_RendersTheMasterAroundTheContentTemplates()
        Scenario("")
        Dim page As String = OpenPage()
        ' The head is everything before "</head>", and the body is the rest, starting at that tag.
        Dim head As String = page.Substring(0, page.IndexOf("</head>"))
        Dim body As String = page.Substring(head.Length)

        ' The string resource's slices and the session's bill counter at its three places.
        Assert.Contains("<script src=""../node_modules/jquery/dist/jquery.min.js""", head)
        Assert.Contains("function ShowError(title, message)", head)
        Assert.Contains("function ChangeRadioOutlet()", head)
        Assert.Contains("// Bill counter of the signed-in outlet: BC1", head)
        Assert.Contains("if ('BC1'.length > 0) {", head)
        Assert.Contains("var oucode = 'BC1';", head)
        Assert.Matches("</script>\s*<meta name=""description"" content=""Radiology start page"" />\s*$", head)
        ' Equal counts of opening and closing div tags show the templates kept the master's
        ' nesting. The \b stops longer tag names that begin with "div" from being counted.
        Assert.Equal(Regex.Matches(page, "<div\b").Count, Regex.Matches(page, "</div>").Count)
        Assert.Matches("<div>\s*<div id=""divRadiologyHome"">Radiology start page</div>\s*</div>", body)

        ' Outlet setup, header, top menu, left menu, toolbar, alerts, user block, footer, outlets.
        Assert.Contains("id=""ctl00_hidoutCode"" type=""hidden"" value=""BC1""", body)
        ' ctl00 is the master's naming prefix, so these fields belong to the master.
        Assert.Contains("id=""ctl00_hidBillCounterCode"" type=""hidden"" value=""BC1""", body)
        Assert.Matches("id=""ctl00_OutletName""[^>]*>Radiology Counter</span>", body)
        Assert.Contains(">City General Hospital</h1>", body)
        Assert.Contains(">12 Main Street, Riverside, North District</h2>", body)
        Assert.Contains(">Radiology Management</h1>", body)
        ' The alerts control writes PingInterval × 60000 ms. Here 1200000 / 60000 = 20 minutes,
        ' which is the hospital's login validity interval.
        Assert.Contains("}, 1200000);", body)
        Assert.Contains("{ Module: 'RD' }", body)
        ' With the reloaded order acceptance parameter, Order Accept is left out, so Result Entry
        ' takes data-index 0. Compare the "Y" scenario below.
        Assert.DoesNotContain("OrderAccept.aspx", body)
        ' The id attribute is the menu id. data-index counts only the entries that are rendered.
        Assert.Contains("<a href='ResultEntry.aspx?Mode=1&Module=RD'  id='2' data-index='0'>Result Entry</a>", body)
        Assert.Contains("<a href='Worklist.aspx?Module=RD'  id='3' data-index='1'>Radiology Worklist For All Modalities </a>", body)
        ' Newlines are removed so that "." spans lines. The tempered pattern
        ' (?:(?!divMenuGroup).)* keeps Film Issue inside the first group, before the next group
        ' opens with ac-2.
        Assert.Matches("for='ac-1'>Transactions</label>(?:(?!divMenuGroup).)*Film Issue(?:(?!divMenuGroup).)*</div>\s*<div class='divMenuGroup'>\s*<input id='ac-2'", body.Replace(vbLf, ""))
        ' Submenu URLs get Nsubmenuid (the entry's id), Submenuid (its group) and Module appended
        ' to the entry's own query.
        Assert.Contains("data-url='Registration.aspx?Nsubmenuid=11&Submenuid=1&Module=RD' class='SMenu '>", body)
        Assert.Contains("data-url='Report.aspx?Type=D&Nsubmenuid=21&Code=5&Submenuid=2&Module=RD' class='SMenu '>", body)
        ' ExtUrl entries also carry the ExtUrl class; the browser test shows entry 22 opening a
        ' second window.
        Assert.Contains("data-url='Viewer.aspx?ExtUrl=1&Nsubmenuid=22&Submenuid=2&Module=RD' class='SMenu ExtUrl'>", body)
        ' The toolbar link id is ClientID + "_" + ButtonId. AddAttribute encodes the href, so each
        ' "&" appears as "&amp;".
        Assert.Contains("<a id=""ctl00_ToolBar1_11"" href=""Registration.aspx?Nsubmenuid=11&amp;Submenuid=1&amp;Module=RD"" title=""Patient Registration"" class=""ToolButton"">Patient Registration</a>", body)
        ' Exactly one toolbar button is rendered.
        Assert.Single(Regex.Matches(body, "class=""ToolButton"""))
        ' The real name and designation are shown in title case: RADIOLOGY DESK becomes Radiology
        ' Desk, and TECHNICIAN becomes Technician.
        Assert.Matches("title=""Radiology Desk"">\s*<span class=""TextBold"">Radiology Desk</span><br />\s*<span class=""TextNormal"">\s*Technician\s*</span>", body)
        ' The expected date uses the invariant culture, so the page must write English day and
        ' month names for this to match.
        Assert.Contains(DateTime.Today.ToString("dd dddd, MMM yyyy", Globalization.CultureInfo.InvariantCulture), body)
        ' The logo file comes from the ProductLogo app setting and is resolved under ../Img/.
        Assert.Contains("<img src=""../Img/ProductLogo.png""", body)
        ' The footer's class is the LicenseType setting, and its text is the ApplicationFooterNote
        ' setting.
        Assert.Matches("<div id=""FooterDiv"" class='Unlicensed'>\s*<p>\s*Radiology Management System\s*</p>", body)
        ' The list starts with the "0" placeholder, followed by the bill counters in bc_code
        ' order, as GetBillCounter returns them.
        Assert.Matches("<option value=""0"">--Select--</option>\s*<option value=""BC1"">Radiology Counter</option>\s*<option value=""BC2"">Pharmacy Counter</option>", body)
    End Sub

    <Fact>
    Public Sub NoSignedInUser_IsSentToTheSignIn()
        ' Redirects are not followed, so the 302 response and its Location header can be checked.
        Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            Dim response As HttpResponseMessage = client.GetAsync(BaseUrl & "Radiology/Default.aspx").Result
            Assert.Equal(HttpStatusCode.Found, response.StatusCode)
            ' RawUrl is encoded by HttpUtility.UrlEncode, which writes lowercase hex, hence "%2f".
            ' "~/" resolves to "/".
            Assert.Equal("/Login.aspx?ReturnUrl=%2fRadiology%2fDefault.aspx", response.Headers.Location.OriginalString)
        End Using
    End Sub

    <Fact>
    Public Sub HospitalWithoutRadiologyOutlet_LogsTheErrorAndShowsIt()
        ' With no outlet marked as radiology default, GetRadiooutlet returns Nothing. The page
        ' then shows a warning and a load error.
        Scenario("UPDATE outlet SET radiology_default = @p0", "N")
        Dim logFile As String = Path.Combine(SrcDir, "App_Data", "ErrorLog.txt")
        ' The log's length before the request is the offset, or 0 when the file does not exist, so
        ' only this request's lines are checked.
        Dim logged As Long = If(File.Exists(logFile), New FileInfo(logFile).Length, 0)
        Dim page As String = OpenPage()
        Assert.Contains("ShowError('Warning','Radiology Default OutLet Not Found ');", page)
        Assert.Contains("ShowError('Error','Failed to Load page.');", page)
        ' The bill counter is written as empty in this case.
        Assert.Contains("if (''.length > 0) {", page)
        Dim added As String = File.ReadAllText(logFile).Substring(logged)
        ' AddToLogFile's timestamp comes first, then the message, then after " | " the exception
        ' text, which begins with its System. type name.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d Method : Page_Load , Exception: Radiology Outlet not Set Exception Path : /Radiology/Default.aspx \| System\.", added)
    End Sub

    <Fact>
    Public Sub TopMenuSettingsLookupFailure_IsShownAndTheRestOfThePageLoads()
        ' Dropping the table makes the parameter lookup throw. Only the top menu fails, and the
        ' left menu still renders.
        Scenario("DROP TABLE radiology_parameter")
        Dim page As String = OpenPage()
        Assert.Contains("ShowError('Error','Failed to Load Top Menu.');", page)
        Assert.DoesNotContain("Result Entry", page)
        Assert.Contains("class='SMenu '>Patient Registration</div>", page)
    End Sub

    <Fact>
    Public Sub CentralHospital_ShowsItsMultiHospitalRowWithoutTrailingComma()
        ' True is bound as a boolean. The header then shows the multi-hospital name and address,
        ' and the address has no trailing comma.
        Scenario("UPDATE hospital SET central_hospital = @p0", True)
        Dim page As String = OpenPage()
        Assert.Contains(">City Hospitals Group</h1>", page)
        Assert.Contains(">Ward 4, City</h2>", page)
    End Sub

    <Fact>
    Public Sub OrderAcceptanceParameterOtherThanN_KeepsOrderAcceptInTheTopMenu()
        ' Any value other than N keeps Order Accept, which then takes id 1 and data-index 0.
        Scenario("UPDATE radiology_parameter SET order_acceptence_requ_result_entry = @p0", "Y")
        Assert.Contains("<a href='OrderAccept.aspx?Module=RD'  id='1' data-index='0'>Order Accept</a>", OpenPage())
    End Sub

    <Fact>
    Public Sub UserWithoutMenuRowsOrRealName_GetsTheNoRightsMessageAndTheUserName()
        Scenario("")
        ' U02 has no menu rows. With a real name of one space, the name falls back to the user
        ' name rdesk, shown as Rdesk.
        Dim page As String = OpenPage("U02", " ")
        Assert.Contains("There is no menu available for you. You have no rights !</div>", page)
        ' With no buttons, no toolbar ids are rendered.
        Assert.DoesNotContain("ctl00_ToolBar1", page)
        Assert.Contains("<span class=""TextBold"">Rdesk</span>", page)
    End Sub

    <Fact>
    Public Sub PostBack_FillsTheOutletFieldsFromTheSessionAgain()
        Scenario("")
        Using client As HttpClient = NewClient()
            ' Only the hidden fields whose names start with "__" (view state, event validation and
            ' the like) are copied, so the POST is accepted as a postback.
            Dim fields = Regex.Matches(SignIn(client), "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""").
                ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
            ' The posted outlet differs from the session's. The page must ignore it and refill BC1
            ' from the session.
            fields("ctl00$hidoutCode") = "BC2"
            Dim page As String = client.PostAsync(BaseUrl & "Radiology/Default.aspx", New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
            Assert.Contains("id=""ctl00_hidoutCode"" type=""hidden"" value=""BC1""", page)
            Assert.Matches("id=""ctl00_OutletName""[^>]*>Radiology Counter</span>", page)
            Assert.Contains(">City General Hospital</h1>", page)
        End Using
    End Sub

    <Fact>
    Public Sub ClientScript_ShowsErrorsTogglesTheMenuAndOutletsAndOpensMenuEntries()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' These flags keep headless Chromium from making network traffic of its own.
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-quic", "--no-first-run", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync")
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            ' The scenario runs before each page load reads it: first no default outlet, then the
            ' reloaded data before the refresh.
            Scenario("UPDATE outlet SET radiology_default = @p0", "N")
            driver.Navigate().GoToUrl(SignInUrl & "&UserCode=U01&UserRealName=Desk")
            Dim errorBox As IWebElement = driver.FindElement(By.Id("divErrorMessage"))
            Assert.True(errorBox.Displayed)
            ' The box's text is the title, a newline, and then the message, with the message's
            ' trailing space trimmed.
            Assert.Equal("Warning" & vbLf & "Radiology Default OutLet Not Found", errorBox.Text)

            Scenario("")
            driver.Navigate().Refresh()
            Dim leftMenu As IWebElement = driver.FindElement(By.Id("divLeftMenu"))
            driver.FindElement(By.Id("divMenuButton")).Click()
            Assert.True(leftMenu.Displayed)
            ' data-out tracks the menu state, 1 for shown and 0 for hidden, and each click toggles
            ' it.
            Assert.Equal("1", leftMenu.GetDomAttribute("data-out"))
            driver.FindElement(By.Id("divMenuButton")).Click()
            Assert.False(leftMenu.Displayed)
            Assert.Equal("0", leftMenu.GetDomAttribute("data-out"))

            Dim outlets As IWebElement = driver.FindElement(By.Id("ctl00_DdlOutLet"))
            ' The list opens with the session's counter selected. Choosing BC2 changes the label
            ' and the hidden field and closes the list, all on the client.
            driver.FindElement(By.Id("ctl00_OutletName")).Click()
            Assert.True(outlets.Displayed)
            Assert.Equal("BC1", outlets.GetDomProperty("value"))
            outlets.FindElement(By.CssSelector("option[value='BC2']")).Click()
            Assert.Equal("Pharmacy Counter", driver.FindElement(By.Id("ctl00_OutletName")).Text)
            Assert.Equal("BC2", driver.FindElement(By.Id("ctl00_hidBillCounterCode")).GetDomProperty("value"))
            Assert.False(outlets.Displayed)

            driver.FindElement(By.Id("divMenuButton")).Click()
            ' Entry 22 is an ExtUrl entry, so it opens a second window while the driver stays on
            ' the first.
            driver.FindElement(By.Id("22")).Click()
            Assert.Equal(2, driver.WindowHandles.Count)
            ' Entry 11 is a plain entry, so the current window navigates to its data-url, resolved
            ' against /Radiology/.
            driver.FindElement(By.Id("11")).Click()
            Assert.Equal(BaseUrl & "Radiology/Registration.aspx?Nsubmenuid=11&Submenuid=1&Module=RD", driver.Url)
        End Using
    End Sub
End Class
