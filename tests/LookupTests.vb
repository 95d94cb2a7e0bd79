''' <summary>
''' The look-up job: LoadAjax lists the seed rows that match as links, the match highlighted.
''' </summary>
Public Class LookupTests

    ''' <summary>
    ''' Each test builds a fresh session with SignIn, calls the shared LoadAjax with a dictionary
    ''' from Param, and checks substrings of the HTML it returns. None of them resets the database,
    ''' so they read the look-up rows as the seed and earlier tests left them.
    ''' </summary>
    <Theory>
    <InlineData("DOCTOR", "anil", "InsertDoctor('Dr. Anil Kumar','D01');", "Dr. <span style='color:red'>anil</span> Kumar")>
    <InlineData("TEST", "chol", "InsertLabTest('HDL Cholesterol','HDLC');", "Total <span style='color:red'>chol</span>esterol")>
    <InlineData("INSURANCE", "star", "InsertInsCompany('Star Health','I02','TPA');", "<span style='color:red'>star</span> Health")>
    <InlineData("CUSTOMER", "apex", "InsertCustomer('Apex Corporate','C01');", "<span style='color:red'>apex</span> Corporate")>
    <InlineData("TECHNICIAN", "deepa", "InsertTechnicians('Deepa Nair','T01','txtLbDesc1');", "<span style='color:red'>deepa</span> Nair")>
    Public Sub LoadAjaxListsMatchingRowsAsLinks(type As String, filter As String, link As String, highlighted As String)
        SignIn("U01")
        ' The highlight keeps the filter's own casing: for "anil", Dr. Anil Kumar comes back with
        ' lower-case anil inside the red span. For "chol" both cholesterol tests match, so the
        ' checked link (HDL) and the checked highlight (Total) come from different rows.
        Dim html As String = LR_ResultVerificationHome.LoadAjax(Param("Type", type, "sFilter", filter, "ctrl", "txtLbDesc1"))
        Assert.Contains(link, html)
        Assert.Contains(highlighted, html)
        Assert.DoesNotContain("No Data Found", html)
    End Sub

    <Fact>
    Public Sub LoadAjaxNarrowsToTheFilterAndTheHospital()
        SignIn("U01")
        ' SignIn stores HoCode H01, and the test name ties the missing D03 to the hospital while
        ' D02 matches "dr.". The second call checks that a test whose name lacks "chol" is not
        ' listed.
        Dim html As String = LR_ResultVerificationHome.LoadAjax(Param("Type", "DOCTOR", "sFilter", "dr.", "ctrl", ""))
        Assert.Contains("'D02'", html)
        Assert.DoesNotContain("'D03'", html)
        html = LR_ResultVerificationHome.LoadAjax(Param("Type", "TEST", "sFilter", "chol", "ctrl", ""))
        Assert.DoesNotContain("Haemoglobin", html)
    End Sub

    <Fact>
    Public Sub LoadAjaxSaysNoDataFoundWithoutAMatch()
        SignIn("U01")
        Assert.Contains("No Data Found", LR_ResultVerificationHome.LoadAjax(Param("Type", "CUSTOMER", "sFilter", "zzz", "ctrl", "")))
    End Sub

    <Fact>
    Public Sub LoadAjaxSaysSessionExpiredWithoutAUser()
        ' SignIn(Nothing) gives a session with no user keys, and LoadAjax answers with a Session
        ' Expired text instead of failing.
        SignIn(Nothing)
        Assert.Contains("Session Expired", LR_ResultVerificationHome.LoadAjax(Param("Type", "DOCTOR", "sFilter", "anil", "ctrl", "")))
    End Sub
End Class
