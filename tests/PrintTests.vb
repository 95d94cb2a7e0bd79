Imports System.IO

''' <summary>
''' Print, mail, result-ready SMS and print blocks, on the bills B02xx of db/seed/3-print.sql.
''' </summary>
Public Class PrintTests

    <Fact>
    Public Sub ResultPrintPutsTheVerifiedSelectedResultsInPrintData()
        ResetDatabase()
        SignIn("U01")
        ' Of the five codes asked for, GLUC (print blocked) and WIDL (not verified) drop out,
        ' leaving three rows in the order asked.
        Assert.Equal("T", LR_ResultVerificationHome.ResultPrint(Param("BmcSlno", "B0201", "pdCode", "HB01,WBCC,GLUC,HBSA,WIDL")))
        Assert.Equal({"HB01", "WBCC", "HBSA"}, PrintedTests())
    End Sub

    <Theory>
    <InlineData("U02", "WBCC")>
    <InlineData("U01", "GLUC")>
    <InlineData("U01", "WIDL")>
    Public Sub ResultPrintIsNWhenNoSelectedResultQualifies(user As String, codes As String)
        ' hidden without ALLOW_TO_VIEW_HIDDEN_RESU, print blocked, not verified
        ResetDatabase()
        ' Each row asks only for a code that fails one of the rules in the comment above, taken in
        ' that order, so ResultPrint answers N rather than T.
        SignIn(user)
        Assert.Equal("N", LR_ResultVerificationHome.ResultPrint(Param("BmcSlno", "B0201", "pdCode", codes)))
        ' PrintedTests casts the session value and reads its rows, so an N answer is still
        ' expected to leave an empty DataTable there; with no table the call would throw.
        Assert.Empty(PrintedTests())
    End Sub

    <Theory>
    <InlineData("Y", "Y")>
    <InlineData("N", "N")>
    Public Sub ResultPrintMarksResultsPrintedOnlyWithPrintStatusRV(printStatusRV As String, printed As String)
        ResetDatabase()
        ' The flag is set for H01, the hospital that SignIn puts in the session.
        Db("UPDATE LAB_PARAMETER SET LPC_PRINTSTATUSRV = @p0 WHERE MH_CODE = 'H01'", printStatusRV)
        SignIn("U01")
        Assert.Equal("T", LR_ResultVerificationHome.ResultPrint(Param("BmcSlno", "B0201", "pdCode", "HB01,GLUC")))
        Assert.Equal(printed, Db("SELECT TSC_PRINTED FROM TEST_RESULT WHERE BMC_SLNO = 'B0201' AND TSC_PDCODESUB = 'HB01'"))
        ' GLUC is print blocked, so it keeps B whatever the flag.
        Assert.Equal("B", Db("SELECT TSC_PRINTED FROM TEST_RESULT WHERE BMC_SLNO = 'B0201' AND TSC_PDCODESUB = 'GLUC'"))
    End Sub

    <Theory>
    <InlineData("HBSA,WIDL,", "T")>
    <InlineData("HB01,WIDL,", "F")>
    Public Sub CheckLabResultVerifiedAndPrintedSaysWhetherAnyListedTestIsPrinted(codes As String, expected As String)
        ResetDatabase()
        SignIn("U01")
        ' The lists end with a comma and differ only in HBSA versus HB01, so HBSA is the seeded
        ' printed test that turns the answer to T.
        Assert.Equal(expected, LR_ResultVerificationHome.CheckLabResultVerifiedAndPrinted(Param("BmcSlno", "B0201", "pdSubCode", codes)))
    End Sub

    <Fact>
    Public Sub ResultMailShowsTheMailDialogForTheBill()
        ResetDatabase()
        ' The doubled quote is SQL escaping; the dialog must show it HTML-encoded as &#39;.
        Db("UPDATE BILL SET PTC_NAME = 'John D''Souza' WHERE BMC_SLNO = 'B0201'")
        SignIn("U02")
        Dim html As String = LR_ResultVerificationHome.ResultMail(Param("ptNo", "P001", "BmcSlno", "B0201", "bmNo", "BL-2001"))
        Assert.Contains("<b style=''>John D&#39;Souza</b>", html)
        Assert.Contains("data-emailid='john.mathew@example.com'", html)
        Assert.Contains("<b style=''>BL-2001</b>", html)
        ' Signed in as U02, who is refused hidden results in the theory above, the mail keeps HB01
        ' and HBSA in PrintData but not WBCC.
        Assert.Equal({"HB01", "HBSA"}, PrintedTests())
    End Sub

    <Theory>
    <InlineData("B0204", "P001", "W No verified result found")>
    <InlineData("B0202", "P002", "W No email address is given against patient")>
    <InlineData("B0203", "P003", "W Not a valid  email address is given against patient")>
    Public Sub ResultMailWarns(bmcSlno As String, ptNo As String, warning As String)
        SignIn("U01")
        ' Matches are exact, so the double space in the third warning matters; each warning starts
        ' with "W ".
        Assert.Equal(warning, LR_ResultVerificationHome.ResultMail(Param("ptNo", ptNo, "BmcSlno", bmcSlno, "bmNo", "BL")))
    End Sub

    <Fact>
    Public Sub SmsGoesThroughTheGatewayOnceAllResultsAreVerified()
        SignIn("U01")
        Dim before As Integer = SmsLines().Length
        Assert.Equal("T", LR_ResultVerificationHome.SendSMSWhenLastLabResultVerified(Param("BmcSlno", "B0202")))
        Dim sms As String() = SmsLines().Skip(before).Single().Split(ControlChars.Tab)
        Assert.Equal("9000000002", sms(1))
        ' Only the start is fixed, because the link goes on after BmcSlno with a part that differs
        ' per send; SiteTests alters its Session= value.
        Assert.StartsWith("Dear Mary Thomas, your lab results of bill BL-2002 are ready. http://127.0.0.1:8080/Labresult/ResultPrintPreview.aspx?Page=SMSLinkView&BmcSlno=B0202&", sms(2))
    End Sub

    <Fact>
    Public Sub SmsIsNotSentWhileResultsAreOpen()
        SignIn("U01")
        Dim before As Integer = SmsLines().Length
        Assert.Equal("F", LR_ResultVerificationHome.SendSMSWhenLastLabResultVerified(Param("BmcSlno", "B0201")))
        ' No line may be added while B0201 still has open results.
        Assert.Equal(before, SmsLines().Length)
    End Sub

    <Theory>
    <InlineData("N", 1)>
    <InlineData("Y", 5)>
    Public Sub SavePrintBlockBlocksAndUnblocks(chkAll As String, tests As Integer)
        ResetDatabase()
        SignIn("U01")
        ' chkAll N blocks only HB01, while Y blocks five tests of the bill; each block row must
        ' join a result marked B, with this reason and U01.
        Dim block = Param("Pd_CODE", "HB01", "BmcSlno", "B0201", "BmcCnt", "1", "testPD_CODE", "HB01", "PtNo", "P001", "chkAll", chkAll,
                          "Reason", "Haemolysed", "Mode", "B", "Dblveri", "N", "FromVerification", "Y")
        Assert.Equal("T", LR_ResultVerificationHome.SavePrintBlock(block))
        Assert.Equal("B", Db("SELECT TSC_PRINTED FROM TEST_RESULT WHERE BMC_SLNO = 'B0201' AND TSC_PDCODESUB = 'HB01'"))
        Assert.Equal(tests, CInt(Db("SELECT COUNT(*) FROM PRINT_BLOCK t JOIN TEST_RESULT r USING (BMC_SLNO, BMC_CNT, TSC_PDCODESUB)" &
                                        " WHERE BMC_SLNO = 'B0201' AND RBC_REASON = 'Haemolysed' AND US_CODE = 'U01' AND TSC_PRINTED = 'B'")))
        ' The same parameters with Mode U unblock.
        block("Mode") = "U"
        Assert.Equal("T", LR_ResultVerificationHome.SavePrintBlock(block))
        ' Unblocking all removes every PRINT_BLOCK row of the bill. Unblocking one leaves one row,
        ' GLUC's seeded block, which is why GLUC is still B then.
        Assert.Equal(If(chkAll = "Y", 0, 1), CInt(Db("SELECT COUNT(*) FROM PRINT_BLOCK WHERE BMC_SLNO = 'B0201'")))
        Assert.Equal(If(chkAll = "Y", "N", "B"), Db("SELECT TSC_PRINTED FROM TEST_RESULT WHERE BMC_SLNO = 'B0201' AND TSC_PDCODESUB = 'GLUC'"))
        Assert.Equal("N", Db("SELECT TSC_PRINTED FROM TEST_RESULT WHERE BMC_SLNO = 'B0201' AND TSC_PDCODESUB = 'HB01'"))
    End Sub

    ''' <summary>
    ''' Reads the DataTable that the method under test left in the session of the HttpContext SignIn
    ''' made, so it only works after such a call in the same test.
    ''' </summary>
    Private Function PrintedTests() As String()
        Return CType(HttpContext.Current.Session("PrintData"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("PdSubCode").ToString()).ToArray()
    End Function

    ' The messages the SMS gateway stand-in kept (scripts/sms.sh gives it the file SMS_LOG): time, number, text.
    Private Function SmsLines() As String()
        ' An unset SMS_LOG gives Nothing, File.Exists is then False, and the list is empty.
        Dim file As String = Environment.GetEnvironmentVariable("SMS_LOG")
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), New String() {})
    End Function
End Class
