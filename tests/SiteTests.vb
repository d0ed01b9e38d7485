''' <summary>Drives the running site (start.sh) over HTTP on 127.0.0.1:8080 as a browser does, on the sample data of db/sample.sql.</summary>
Public Class SiteTests

    Private Const Site As String = "http://127.0.0.1:8080/LP/"
    ''' <summary>
    ''' Uses the same dd/MM/yyyy text the results page writes into txtFdate and txtTdate, so the
    ''' values compare as strings.
    ''' </summary>
    Private Shared ReadOnly Today As String = Date.Today.ToString("dd/MM/yyyy")
    Private Shared ReadOnly Yesterday As String = Date.Today.AddDays(-1).ToString("dd/MM/yyyy")

    ''' <summary>The value of the input whose id ends in name.</summary>
    Private Shared Function Field(ByVal html As String, ByVal name As String) As String
        ' Expects the id attribute before value in the same tag; with no match it answers an empty
        ' string. HtmlDecode undoes entities written into attribute values.
        Return WebUtility.HtmlDecode(Regex.Match(html, "id=""[^""]*" & name & """[^>]*value=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>Posts the page's form back with these fields; answers the page it ends on.</summary>
    Private Shared Async Function PostBack(ByVal client As HttpClient, ByVal url As String, ByVal page As String, ByVal fields As Dictionary(Of String, String)) As Task(Of String)
        ' Copied from the page being posted, as ASP.NET needs them to restore control state and
        ' accept the posted event.
        fields("__VIEWSTATE") = Field(page, "__VIEWSTATE")
        fields("__EVENTVALIDATION") = Field(page, "__EVENTVALIDATION")
        ' HttpClient follows redirects by default, so after sign-in this answers the results page
        ' that Response.Redirect sends the client to.
        Return Await (Await client.PostAsync(url, New FormUrlEncodedContent(fields))).Content.ReadAsStringAsync()
    End Function

    Private Shared Async Function SignIn(ByVal user As String, ByVal password As String) As Task(Of (Client As HttpClient, Html As String))
        ' The cookie container keeps the session cookie, so later requests on this client run as
        ' the signed-in user.
        Dim client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        Dim page As String = Await client.GetStringAsync(Site & "LPLogin.aspx")
        ' Posting btnLogin with its text is what makes the server raise its Click handler.
        Dim fields As New Dictionary(Of String, String) From {{"txtUserCode", user}, {"txtPassword", password}, {"btnLogin", "Sign In"}}
        Return (client, Await PostBack(client, Site & "LPLogin.aspx", page, fields))
    End Function

    ''' <summary>Calls the page method as the Show button does; answers the JSON it returns.</summary>
    Private Shared Async Function GetLabresults(ByVal client As HttpClient, ByVal fromDate As String, ByVal toDate As String, ByVal hospital As String) As Task(Of JsonElement)
        ' Member names match the page method's parameters fromDate, todate and Hospital.
        Dim body As String = JsonSerializer.Serialize(New With {fromDate, .todate = toDate, .Hospital = hospital})
        Dim res = Await client.PostAsync(Site & "LPLabResults.aspx/getLabresults", New StringContent(body, Encoding.UTF8, "application/json"))
        ' Parsed twice: ASP.NET answers {"d": text}, and that text is itself the JSON the method
        ' serialized.
        Return JsonDocument.Parse(JsonDocument.Parse(Await res.Content.ReadAsStringAsync()).RootElement.GetProperty("d").GetString()).RootElement
    End Function

    Private Shared Function Bills(ByVal results As JsonElement) As String
        ' Keeps the server's order, so the assertions also check the ORDER BY of getLPLabResults.
        Return String.Join(",", results.EnumerateArray().Select(Function(r) r.GetProperty("Billno").GetString()))
    End Function

    <Fact>
    Public Async Function LabUserOpensThePageWithDatesHospitalsAndDuplicatePrintFlag() As Task
        Dim html As String = (Await SignIn("LABUSER", "lab123")).Html
        Assert.Equal(Yesterday, Field(html, "txtFdate"))
        Assert.Equal(Today, Field(html, "txtTdate"))
        ' Both hospitals appear, in RHC_DESC order.
        Assert.Matches("<option value=""H001"">City Hospital</option>\s*<option value=""H002"">Lake View Hospital</option>", html)
        ' A SUP user's DivHosp carries no display:none.
        Assert.DoesNotMatch("id=""[^""]*DivHosp""[^>]*display:\s*none", html)
        Assert.Equal("Y", Field(html, "hdnDupPrint"))
    End Function

    <Fact>
    Public Async Function HospitalUserSeesNoHospitalList() As Task
        Dim html As String = (Await SignIn("CITYUSER", "city123")).Html
        Assert.Matches("id=""[^""]*DivHosp""[^>]*display:\s*none", html)
        Assert.Equal("N", Field(html, "hdnDupPrint"))
    End Function

    <Fact>
    Public Async Function SignInRefusesAWrongPasswordAndThePageWantsASession() As Task
        Dim html As String = (Await SignIn("LABUSER", "wrong")).Html
        Assert.Contains("Invalid user code or password", html)
        Assert.DoesNotContain("txtFdate", html)
        ' A fresh client has no session cookie, so the page redirects to sign-in and the final URI
        ' is the login page.
        Dim res = Await New HttpClient().GetAsync(Site & "LPLabResults.aspx")
        Assert.EndsWith("/LP/LPLogin.aspx", res.RequestMessage.RequestUri.AbsolutePath)
    End Function

    <Fact>
    Public Async Function LabUserGetsTheChosenHospitalsResultsOfTheRange() As Task
        Dim client As HttpClient = (Await SignIn("LABUSER", "lab123")).Client
        ' With five days back, City Hospital's list gains B1003, which sorts first by date. A
        ' range with no rows answers the message object.
        Assert.Equal("B2002,B2001", Bills(Await GetLabresults(client, Yesterday, Today, "H002")))
        Assert.Equal("B1003,B1001,B1002", Bills(Await GetLabresults(client, Date.Today.AddDays(-5).ToString("dd/MM/yyyy"), Today, "H001")))
        Assert.Equal("No Data Avalible", (Await GetLabresults(client, "01/01/2020", "02/01/2020", "H001")).GetProperty("message").GetString())
    End Function

    <Fact>
    Public Async Function HospitalUserGetsItsOwnHospitalsResultsWhateverItSends() As Task
        Dim client As HttpClient = (Await SignIn("CITYUSER", "city123")).Client
        ' Sends H002 but gets City Hospital's bills, since a non-SUP user is held to its LPRHCode.
        Assert.Equal("B1001,B1002", Bills(Await GetLabresults(client, Yesterday, Today, "H002")))
    End Function

    <Fact>
    Public Async Function AnErrorAnswersAMessage() As Task
        Dim client As HttpClient = (Await SignIn("LABUSER", "lab123")).Client
        ' "not a date" fails ParseExact, and the page method answers the error message instead of
        ' throwing.
        Assert.Equal("error", (Await GetLabresults(client, "not a date", Today, "H001")).GetProperty("message").GetString())
    End Function

    ''' <summary>Prints a result of City Hospital as its row's Print does, through the page's postback of btnHdnPrint;
    ''' then checks the preview, which opens only once the print is recorded, and the row's printed flag.</summary>
    Private Shared Async Function AssertPrints(ByVal bmcSlno As String, ByVal pdCode As String, ByVal bill As String, ByVal checker As String, ByVal preview As String) As Task
        Dim signedIn = Await SignIn("LABUSER", "lab123")
        ' The naming-container prefix under which the results page's controls post.
        Dim p As String = "ctl00$ContentPlaceHolder1$"
        ' Posting btnHdnPrint raises its handler; hidbmcslno and hidpdcode pick the one result,
        ' and H001 is used because LABUSER is SUP.
        Dim fields As New Dictionary(Of String, String) From {{p & "txtFdate", Yesterday}, {p & "txtTdate", Today}, {p & "ddlHospital", "H001"},
            {p & "hidbmcslno", bmcSlno}, {p & "hidpdcode", pdCode}, {p & "btnHdnPrint", ""}}
        ' The preview script appears only when the print flag update changed a row.
        Assert.Contains("PrintPreview('../" & preview & "?", Await PostBack(signedIn.Client, Site & "LPLabResults.aspx", signedIn.Html, fields))
        ' On the same client, the preview page reads the Session("PrintData") and UserCode the
        ' postback stored; System.Uri drops the ../ segment.
        Dim html As String = Await signedIn.Client.GetStringAsync(Site & "../" & preview)
        Assert.Contains(">" & bill & "<", html)
        ' checker is the CHEKUSCODE the postback put in Session("UserCode").
        Assert.Contains(checker, html)
        ' Single fails unless the bill appears exactly once in the range.
        Dim row = (Await GetLabresults(signedIn.Client, Yesterday, Today, "H001")).EnumerateArray().Single(Function(r) r.GetProperty("Billno").GetString() = bill)
        Assert.Equal("Y", row.GetProperty("PRINT_STAT").GetString())
    End Function

    <Fact>
    Public Async Function PrintingALabResultRecordsItAndOpensItsPreview() As Task
        ' Bill 1001, test P010, is a LAB row of B1001 checked by TECH1, so it goes through
        ' UpdatePrintStatus.
        Await AssertPrints("1001", "P010", "B1001", "TECH1", "LabResult/ResultPrintPreview.aspx")
    End Function

    <Fact>
    Public Async Function PrintingARadiologyResultRecordsItAndOpensItsPreview() As Task
        ' Bill 1002, test R020, is a RAD row, so it goes through SavePrintStatus and the radiology
        ' preview.
        Await AssertPrints("1002", "R020", "B1002", "RAD1", "Radiology/RadiologyResultPrintPreview.aspx")
    End Function

End Class
