Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' The page opened over HTTP, on the site that scripts/test.sh starts on 127.0.0.1:8080.
''' </summary>
Public Class SiteTests
    ''' <summary>
    ''' Drives the running site over HTTP. Each Client has its own cookie container, so the session
    ''' cookie from its sign-in follows its later requests, and redirects are not followed so that
    ''' 302 answers can be checked. Page methods are posted as JSON with the dictionary under
    ''' paramData, and the answer's d field is unwrapped. Tests that change the database reset it in
    ''' Finally as well, since the site reads the same database as later tests.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080"
    Private Const PageUrl As String = Site & "/LabResult/ResultVerificationHome.aspx"
    Private Const ReportUrl As String = Site & "/LabResult/ResultPrintPreview.aspx"

    ''' <summary>
    ''' A client with its own cookies, signed in as the seed user through the sign-in stand-in (none when Nothing).
    ''' </summary>
    Private Function Client(ByVal userCode As String) As HttpClient
        Dim c As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
        If userCode IsNot Nothing Then
            Dim r = c.PostAsync(Site & "/Login.aspx", New FormUrlEncodedContent(Param("user", userCode))).Result
            Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        End If
        Return c
    End Function

    Private Function Html(ByVal r As HttpResponseMessage) As String
        ' Every page read must be a 200; a redirect or error fails the test instead of being
        ' parsed.
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Return r.Content.ReadAsStringAsync().Result
    End Function

    Private Function Value(ByVal page As String, ByVal id As String) As String
        ' The id carries the master page's ctl00_DoctorContentPlaceHolder_ prefix and must come
        ' before value in the same tag; without a match, Groups(1).Value is an empty string.
        Return Regex.Match(page, "id=""ctl00_DoctorContentPlaceHolder_" & id & """[^>]*value=""([^""]*)""").Groups(1).Value
    End Function

    Private Function Options(ByVal page As String, ByVal id As String) As String
        ' Singleline lets the lazy .*? cross line breaks and stop at the first </select>. The
        ' values are joined with commas, so an empty first option shows as a leading comma, as in
        ' ",H01,H02".
        Dim sel As String = Regex.Match(page, "id=""ctl00_DoctorContentPlaceHolder_" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return String.Join(",", Regex.Matches(sel, "value=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
    End Function

    ' A page method called as the client script calls it; its answer d.
    Private Function PageMethod(ByVal c As HttpClient, ByVal name As String, ByVal paramData As String) As String
        ' The answer is the JSON of an ASP.NET page method, {"d": ...}. It is read as a string
        ' dictionary, so d must be a string.
        Dim answer As String = Html(c.PostAsync(PageUrl & "/" & name, New StringContent("{""paramData"":" & paramData & "}", Text.Encoding.UTF8, "application/json")).Result)
        Return New Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, String))(answer)("d")
    End Function

    ''' <summary>
    ''' The procedure groups ticked in the group chooser, in its order.
    ''' </summary>
    Private Function CheckedGroups(ByVal page As String) As String
        ' data-Nscode is unquoted, and the checkbox must have checked right after its type
        ' attribute; unticked groups don't match.
        Return String.Join(",", Regex.Matches(page, "<li data-Nscode=(\w+)><a[^>]*><input type='checkbox'\s+checked").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
    End Function


    <Fact>
    Public Sub SignedInPageShowsTheLabsDatesListsAndRights()
        Dim page As String = Html(Client("U01").GetAsync(PageUrl).Result)
        ' from the lab's back days (7 for H01) to today
        Assert.Equal(Date.Today.AddDays(-7).ToString("dd/MM/yyyy"), Value(page, "txtFdate"))
        Assert.Equal(Date.Today.ToString("dd/MM/yyyy"), Value(page, "txtTdate"))
        ' The month name is formatted in the invariant culture, so it is English whatever the
        ' machine's culture.
        Assert.Contains("$('#lblSelectedDate').text('" & Date.Today.ToString("dd MMM yyyy", Globalization.CultureInfo.InvariantCulture) & "');", page)
        Assert.Equal(",H01,H02", Options(page, "cmbClinic"))
        Assert.Contains(">City Hospital</option>", page)
        Assert.Contains(">Lake Clinic</option>", page)
        ' SR is the option that LPC_ENABLESRVCENOSEARCH turns off in the next test.
        Assert.Equal("BW,PW,PN,SW,WW,SR", Options(page, "cmbWiseSelection"))
        Assert.Equal("0,R03,R01,R02", Options(page, "ddlCancelreason"))
        Assert.Equal("BIOC,HAEM,SERO", CheckedGroups(page))
        Assert.Contains("id=""ctl00_DoctorContentPlaceHolder_chkDoubleVeri""", page)
    End Sub

    <Fact>
    Public Sub WhatTheLabOrTheUserDoesNotEnableIsLeftOut()
        ResetDatabase()
        Try
            ' Both lab flags are turned off for H01 and the page is opened as U02. SR and the
            ' cancel reasons go with the flags, while chkDoubleVeri is now absent although it
            ' showed for U01 above.
            Db("UPDATE LAB_PARAMETER SET LPC_ENABLESRVCENOSEARCH = 'N', LPC_SHOWCANCELREASON = 'N' WHERE MH_CODE = 'H01'")
            Dim page As String = Html(Client("U02").GetAsync(PageUrl).Result)
            Assert.Equal("BW,PW,PN,SW,WW", Options(page, "cmbWiseSelection"))
            Assert.Equal("", Options(page, "ddlCancelreason"))
            Assert.DoesNotContain("chkDoubleVeri", page)
        Finally
            ' The database is reset again in Finally so a failing assertion doesn't leave the
            ' flags off for the other tests using the site.
            ResetDatabase()
        End Try
    End Sub

    <Fact>
    Public Sub NotSignedInGoesToTheSignInPage()
        Dim r = Client(Nothing).GetAsync(PageUrl).Result
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.Equal("/Login.aspx?ReturnUrl=%2fLabResult%2fResultVerificationHome.aspx", r.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub LoadHomePostbackKeepsTheChosenProcedureGroups()
        ResetDatabase()
        Try
            ' If group codes were matched by substring, choosing HAEM would tick HAE too, and the
            ' check below would see both.
            Db("INSERT INTO PROCEDURE_GROUP (PG_CODE, PGC_DESC) VALUES ('HAE', 'HAEMOGLOBIN STUDIES')")   ' its code within HAEM
            Dim c As HttpClient = Client("U01")
            Dim page As String = Html(c.GetAsync(PageUrl).Result)
            ' Collects the page's hidden fields whose names start with __, so the post-back
            ' carries them. The pattern needs name, id and value in that order, and a duplicate
            ' name would throw in ToDictionary.
            Dim form = Regex.Matches(page, "name=""(__\w+)"" id=""__\w+"" value=""([^""]*)""").Cast(Of Match)().ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
            ' __EVENTTARGET makes the post-back act as the hidden BtntempLoadHome button, and
            ' hdnNSCode, which is not among the scraped fields, carries the chosen group.
            form("__EVENTTARGET") = "ctl00$DoctorContentPlaceHolder$BtntempLoadHome"
            form("ctl00$DoctorContentPlaceHolder$hdnNSCode") = "HAEM"
            Dim back As String = Html(c.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result)
            Assert.Equal("HAEM", CheckedGroups(back))
            ' The answer must also re-run LoadDocHome in its script.
            Assert.Contains("LoadDocHome();", back)
        Finally
            ResetDatabase()
        End Try
    End Sub

    <Fact>
    Public Sub PrintOpensTheReportOfTheVerifiedResults()
        ResetDatabase()
        Dim c As HttpClient = Client("U01")
        ' ResultPrint leaves its data in the site session of c's cookie, so the report must be
        ' fetched with the same client.
        Assert.Equal("T", PageMethod(c, "ResultPrint", "{""BmcSlno"":""B0201"",""pdCode"":""HB01,WBCC,GLUC,HBSA,WIDL""}"))
        Dim report As String = Html(c.GetAsync(ReportUrl & "?Mode=P").Result)
        Assert.Contains("Bill#: <b>BL-2001</b>", report)
        Assert.Contains("<td>Haemoglobin</td><td>14.1</td><td>g/dL</td>", report)
        Assert.Contains("<td>HBsAg</td><td>Non Reactive</td>", report)
        Assert.DoesNotContain("Glucose", report)                                      ' print blocked
    End Sub

    <Fact>
    Public Sub SendMailLeavesTheReportInAMailToThePatient()
        ResetDatabase()
        Dim c As HttpClient = Client("U01")
        Assert.Contains("data-emailid='john.mathew@example.com'", PageMethod(c, "ResultMail", "{""ptNo"":""P001"",""BmcSlno"":""B0201"",""bmNo"":""BL-2001""}"))
        Dim box As String = IO.Path.Combine(Environment.GetEnvironmentVariable("MAIL_DIR"), "new")
        ' MAIL_DIR's new folder is listed before the send, so the one added file can be picked
        ' with Except and Single.
        Dim before As String() = If(IO.Directory.Exists(box), IO.Directory.GetFiles(box), New String() {})
        ' Mode=M with the escaped address answers a plain T.
        Assert.Equal("T", Html(c.GetAsync(ReportUrl & "?Mode=M&Email=john.mathew%40example.com").Result))
        Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(box).Except(before).Single())
        Assert.Contains("To: john.mathew@example.com", mail)
        Assert.Contains("<td>Haemoglobin</td><td>14.1</td>", mail)
    End Sub

    <Fact>
    Public Sub TheSmsLinkOpensTheBillsResultsOnlyWithItsOwnSession()
        Assert.Equal("T", PageMethod(Client("U01"), "SendSMSWhenLastLabResultVerified", "{""BmcSlno"":""B0202""}"))
        ' The link is taken from the last line of the log, the one this send added.
        Dim link As String = Regex.Match(IO.File.ReadAllLines(Environment.GetEnvironmentVariable("SMS_LOG")).Last(), "http://\S+").Value
        Dim report As String = Html(Client(Nothing).GetAsync(link).Result)
        Assert.Contains("Patient: <b>Mary Thomas</b>", report)
        Assert.Contains("<td>Haemoglobin</td><td>12.8</td>", report)
        ' A client with no sign-in may open the link, but a changed Session= value in it gets a
        ' 403.
        Assert.Equal(HttpStatusCode.Forbidden, Client(Nothing).GetAsync(link.Replace("Session=", "Session=x")).Result.StatusCode)
    End Sub
End Class
