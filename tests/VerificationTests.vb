''' <summary>
''' The result list and its verification: DrawResult, one test, all tests of a bill, the preliminary check, a group.
''' </summary>
Public Class VerificationTests

    ''' <summary>
    ''' Calls the result-list and verification page methods in process, mostly on bills B0101 and
    ''' B0102, and reads TEST_RESULT back through Statuses and Check. The helpers build each
    ''' method's paramData dictionary. Tests that change statuses call ResetDatabase first; tests
    ''' that only draw skip it and rely on the seeded states.
    ''' </summary>
    Private Const AllTests As String = "HB01,WBCC,WIDL,HBSA,GLUC,CHOL,HDLC,TRIG,LDLC"

    ' DrawResult's paramData for a bill number in a mode ("", DblVeri, ProResult or Addendum).
    Private Shared Function ListParams(billNo As String, mode As String) As Dictionary(Of String, String)
        ' pg_Code names the three groups with a trailing comma. Only the flag matching mode gets
        ' Y, so "" or any other text leaves all three N.
        Return Param("pg_Code", "HAEM,BIOC,SERO,", "SampNo", "", "InterfaceResult", "Both", "BillNo", billNo, "Pt_No", "",
                     "smsparam", "N", "digitalbill", "N", "HeadID", "", "DblVeri", If(mode = "DblVeri", "Y", "N"),
                     "ProResult", If(mode = "ProResult", "Y", "N"), "Addendum", If(mode = "Addendum", "Y", "N"))
    End Function

    ' The rows DrawResult drew, and the one of a test.
    Private Shared Function Rows(html As String) As String()
        ' Each piece starts at one row and runs up to the next, the last one to the end of the
        ' HTML; Skip(1) drops what comes before the first row.
        Return html.Split({"<tr class='ContentClass"}, StringSplitOptions.None).Skip(1).ToArray()
    End Function

    Private Shared Function RowOf(html As String, test As String) As String
        ' Single throws when the test has no row or more than one, which fails the calling test.
        Return Rows(html).Single(Function(r) r.Contains("data-test='" & test & "'"))
    End Function

    ' UpdateTestResultSatus's paramData for a test of bill B0101.
    Private Shared Function StatusParams(cnt As String, pdCode As String, test As String, sample As String, checked As String, reason As String,
                                         Optional ltCode As String = "", Optional grouptype As String = "", Optional bmDate As String = "02/12/2026 08:00:00 AM") As Dictionary(Of String, String)
        ' pdcodemain is filled only for grouptype "group". bmDate defaults to a slash-separated
        ' date with AM/PM; the dash-separated one in
        ' UpdateTestResultSatusWithAnInvalidDateChangesNothing makes the update answer F.
        Return Param("grouptype", grouptype, "smcslno", sample, "BmcSlno", "B0101", "PtNo", "P001", "pdcodemain", If(grouptype = "group", pdCode, ""),
                     "PdCode", pdCode, "PdCodeSub", test, "BmcCnt", cnt, "_BmDate", bmDate, "BmNo", "BL-1101", "Checked", checked, "Enterd", "Y",
                     "LtCode", ltCode, "ProDescription", "", "ResultHide", "N", "ResultType", "N", "TestDate", "02/12/2026 08:30:00 AM",
                     "DblVeri", "N", "CancelReason", reason, "Addendum", "N")
    End Function

    ' Check-all paramData (DrawCheckAllTbl, UpdateAllTestResultSatus, UpdateAllPreVerification, the group update).
    Private Shared Function AllParams(bmcSlno As String, pdCode As String, type As String, Optional dblVeri As String = "N", Optional provResult As String = "N") As Dictionary(Of String, String)
        ' provResult goes under both ProResult and ProvResult, so whichever key a method reads
        ' gets it. BmcCnt stays empty unless a test sets the group line.
        Return Param("BmcSlno", bmcSlno, "pdCode", pdCode, "mainpdCode", "", "type", type, "DblVeri", dblVeri, "ProResult", provResult,
                     "ProvResult", provResult, "PgCode", "HAEM,BIOC,SERO,", "BmcCnt", "")
    End Function


    ' The statuses of the bill's tests: "HB01=N,WBCC=Y,...".
    Private Shared Function Statuses(bmcSlno As String) As String
        ' Results are ordered by line, then TGN_NO, and comma-joined, so a bill with HB01
        ' unchecked and WBCC checked starts "HB01=N,WBCC=Y".
        Return Db("SELECT GROUP_CONCAT(TSC_PDCODESUB, '=', TSC_CHECKED ORDER BY BMC_CNT, TGN_NO) FROM TEST_RESULT WHERE BMC_SLNO = @p0", bmcSlno)
    End Function

    ' Status|reason|technician|who|hide flag of a test of the bill.
    Private Shared Function Check(bmcSlno As String, test As String) As String
        ' IFNULL keeps empty fields in CONCAT_WS, so the seeded HB01 reads "N||T01||N": not
        ' checked, no reason, technician T01, no checking user, not hidden.
        Return Db("SELECT CONCAT_WS('|', TSC_CHECKED, IFNULL(RS_CODE, ''), IFNULL(LT_CODE, ''), IFNULL(TSC_CHECKEDUSER, ''), TSC_RESULTHIDE)" &
                  " FROM TEST_RESULT WHERE BMC_SLNO = @p0 AND TSC_PDCODESUB = @p1", bmcSlno, test)
    End Function

    <Fact>
    Public Sub DrawResultDrawsTheResultsOfTheBill()
        SignIn("U01", "Asha Menon")
        Dim html As String = LR_ResultVerificationHome.DrawResult(ListParams("BL-1101", ""))
        ' Rows come in AllTests order; the four characters after each data-test=' are the code.
        Assert.Equal(AllTests.Split(","c), Rows(html).Select(Function(r) r.Split({"data-test='"}, StringSplitOptions.None)(1).Substring(0, 4)))
        Assert.Contains("<td data-pdCode='" & AllTests & "' >", html)
        Assert.Contains("10.2 L</span>", RowOf(html, "HB01"))                         ' rounded, with its symbol
        Assert.Contains("Result Is Abnormal", RowOf(html, "HB01"))
        Assert.Contains("data-BlockReason='Payment pending' data-BlockUser='Asha Menon'", RowOf(html, "HB01"))
        Assert.Contains("Result Is Panic", RowOf(html, "WBCC"))
        Assert.Contains("data-advice='Repeat the count'", RowOf(html, "WBCC"))
        Assert.Contains("WBC Count<img src='../LabResult/img/PartialRefund.png'", html)
        Assert.Contains("Positive 1:160</span>", RowOf(html, "WIDL"))                 ' character result, its normal value
        Assert.Contains(">A</div>Negative</td>", RowOf(html, "WIDL"))
        Assert.Contains("data-remark='Done at Metro Labs'", RowOf(html, "WIDL"))
        Assert.Contains("data-remarks='Patient&#39;s Fever Since Five Days'", RowOf(html, "WIDL"))  ' the quote kept inside the attribute
        Assert.Contains("id='SelectStatus' disabled='disabled'", RowOf(html, "HBSA"))   ' not entered
        Assert.Contains("class='DblVeri Legend LGShadow'", RowOf(html, "GLUC"))
        Assert.Contains("<td class='TextHidden' title='Lipid Profile'>", RowOf(html, "CHOL"))
        Assert.Contains("Result Is Abnormal", RowOf(html, "CHOL"))                     ' above its upper bound, with no lower one
        Assert.Contains("checked type='checkbox' class='chkHide'", RowOf(html, "TRIG"))
        Assert.DoesNotContain("checked type='checkbox' class='chkHide'", RowOf(html, "CHOL"))
        Assert.Contains("btnFormulaCalculation", RowOf(html, "LDLC"))
        Assert.Contains("data-PdCode='LIPD' data-bm_no='BL-1101' data-bmccnt='6' alt='Verify all procedures under this group'", html)
    End Sub

    <Fact>
    Public Sub DrawResultListsUnderEachBillOnlyItsOwnTests()
        SignIn("U01")
        Dim p As Dictionary(Of String, String) = ListParams("", "")
        p("Pt_No") = "P003"                                   ' B0302 and B0305: the lipid profile on line 1 of both
        ' Each "Main Procedure : " section holds one bill's line. billOf reads the five characters
        ' after data-bmcSlno=', while rows carry a lower-case data-bmcslno.
        Dim sections() As String = LR_ResultVerificationHome.DrawResult(p).Split({"Main Procedure : "}, StringSplitOptions.None).Skip(1).ToArray()
        Dim billOf = Function(section As String) section.Split({"data-bmcSlno='"}, StringSplitOptions.None)(1).Substring(0, 5)
        Assert.Equal({"B0302", "B0305"}, sections.Select(billOf).OrderBy(Function(b) b))
        For Each section As String In sections
            Dim bill As String = billOf(section)
            Assert.All(Rows(section), Sub(r) Assert.Contains("data-bmcslno='" & bill & "'", r))
            ' B0302 has four lipid rows and B0305 three; B0305 is the bill that lacks
            ' Triglycerides in MachineTests.
            Assert.Equal(If(bill = "B0302", 4, 3), Rows(section).Length)
            Assert.Equal(bill = "B0302", section.Contains("Edit Group Result"))   ' only B0302's tests wait for machine values
        Next
    End Sub

    <Theory>
    <InlineData("U01", "BL-1101", "", "HB01", 9, "value='Y'>Checked Ok|value='W'>Result Cancelled|value='X'>Sample Cancelled|data-proResult='P'", "<input type='text'  disabled")>
    <InlineData("U02", "BL-1101", "", "HB01", 9, "value='Y'>Checked Ok|data-proResult='N'|<input type='text'  disabled", "value='W'|value='X'")>
    <InlineData("U01", "BL-1101", "", "GLUC", 9, "<option  value='F'>Preliminary Check", "Checked Ok")>
    <InlineData("U01", "BL-1102", "DblVeri", "GLUC", 1, "<option selected value='F'>Preliminary Check</option><option value='Y'>Checked Ok", "")>
    <InlineData("U01", "BL-1102", "ProResult", "HB01", 1, "<option value='Y'>Checked Ok</option><option selected value='P' >Provisional", "")>
    <InlineData("U01", "BL-1102", "Addendum", "WBCC", 1, "class='Select'><option selected value='N'>Not Checked</option><option value='Y'>Checked Ok</option></select>", "chkHide")>
    Public Sub DrawResultOffersTheStatusesOfTheUsersRightsAndTheMode(user As String, billNo As String, mode As String, test As String, rowCount As Integer, present As String, absent As String)
        ' In the default mode U02 gets neither cancel option nor the provisional P, and GLUC
        ' offers Preliminary Check instead of Checked Ok. Each special mode lists just one test of
        ' BL-1102: GLUC, HB01 or WBCC.
        SignIn(user)
        Dim html As String = LR_ResultVerificationHome.DrawResult(ListParams(billNo, mode))
        Assert.Equal(rowCount, Rows(html).Length)
        For Each s As String In present.Split("|"c)
            Assert.Contains(s, RowOf(html, test))
        Next
        ' Empty pieces are dropped, since every string contains "" and DoesNotContain would always
        ' fail on it.
        For Each s As String In absent.Split("|"c).Where(Function(a) a.Length > 0)
            Assert.DoesNotContain(s, RowOf(html, test))
        Next
    End Sub

    <Fact>
    Public Sub UpdateTestResultSatusChecksTheTest()
        ResetDatabase()
        SignIn("U01")
        Assert.Equal("T", LR_ResultVerificationHome.UpdateTestResultSatus(StatusParams("1", "HB01", "HB01", "S0101", "Y", "", "T02")))
        ' The given LtCode T02 replaces the seeded technician T01, and U01 is recorded as the
        ' checker.
        Assert.Equal("Y||T02|U01|N", Check("B0101", "HB01"))
        ' The first 13 characters cover exactly HB01 and WBCC, showing the next test untouched.
        Assert.Equal("HB01=Y,WBCC=N", Statuses("B0101").Substring(0, 13))
    End Sub

    <Theory>
    <InlineData("3", "WIDL", "S0102", "W", "R02", "W|R02|T02|U01|N")>
    <InlineData("2", "WBCC", "S0101", "X", "R03", "X|R03|T01|U01|N")>
    Public Sub UpdateTestResultSatusCancelsOneTestWithItsReason(cnt As String, test As String, sample As String, checked As String, reason As String, expected As String)
        ResetDatabase()
        SignIn("U01")
        ' LtCode is empty here, so each test keeps its seeded technician: T02 for WIDL, T01 for
        ' WBCC. Even X on S0101 leaves HB01 of the same sample unchanged.
        Assert.Equal("T", LR_ResultVerificationHome.UpdateTestResultSatus(StatusParams(cnt, test, test, sample, checked, reason)))
        Assert.Equal(expected, Check("B0101", test))
        Assert.Equal("N||T01||N", Check("B0101", "HB01"))                              ' the sample's other test stays
    End Sub

    <Fact>
    Public Sub UpdateTestResultSatusCancelsTheSampleOfAGroup()
        ResetDatabase()
        SignIn("U01")
        Assert.Equal("T", LR_ResultVerificationHome.UpdateTestResultSatus(StatusParams("6", "LIPD", "CHOL", "S0104", "X", "R01", grouptype:="group")))
        Assert.Equal("HB01=N,WBCC=N,WIDL=N,HBSA=N,GLUC=N,CHOL=X,HDLC=X,TRIG=X,LDLC=X", Statuses("B0101"))
        ' TRIG gets the reason, keeps its own technician T02 and keeps its seeded hide flag Y.
        Assert.Equal("X|R01|T02|U01|Y", Check("B0101", "TRIG"))
    End Sub

    <Fact>
    Public Sub UpdateTestResultSatusInTheAddendumKeepsTheHideFlag()
        ResetDatabase()
        SignIn("U01")
        Dim p As Dictionary(Of String, String) = StatusParams("3", "WBCC", "WBCC", "S0106", "N", "")
        p("BmcSlno") = "B0102" : p("PtNo") = "P002" : p("Addendum") = "Y"
        Assert.Equal("T", LR_ResultVerificationHome.UpdateTestResultSatus(p))
        ' Set back to N, the test keeps hide Y and records U01.
        Assert.Equal("N||T01|U01|Y", Check("B0102", "WBCC"))
    End Sub

    <Fact>
    Public Sub UpdateTestResultSatusWithAnInvalidDateChangesNothing()
        ResetDatabase()
        SignIn("U01")
        ' With the dash-separated bill date the method answers F, and the row stays as seeded.
        Assert.Equal("F", LR_ResultVerificationHome.UpdateTestResultSatus(StatusParams("1", "HB01", "HB01", "S0101", "Y", "", bmDate:="2026-12-02 08:00")))
        Assert.Equal("N||T01||N", Check("B0101", "HB01"))
    End Sub

    <Fact>
    Public Sub CheckAllChecksTheEnteredTestsOfTheBillAndUncheckSetsThemBack()
        ResetDatabase()
        SignIn("U01")
        Dim table As String = LR_ResultVerificationHome.DrawCheckAllTbl(AllParams("B0101", AllTests, ""))
        ' Ten pieces mean nine chkAcc boxes, one per test; HBsAg's box is hidden because it has no
        ' entered result.
        Assert.Equal(10, table.Split({"class='chkAcc'"}, StringSplitOptions.None).Length)
        Assert.Contains("style='display:none' /></td><td style='font-size: 11px;'>HBsAg", table)
        Assert.Contains("checked='checked' /></td><td style='font-size: 11px;'>Glucose Fasting", table)
        ' The code list ends with a comma here.
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestResultSatus(AllParams("B0101", AllTests & ",", "Y")))
        ' not the test that is not entered, nor the double-verification test before its preliminary check
        Assert.Equal("HB01=Y,WBCC=Y,WIDL=Y,HBSA=N,GLUC=N,CHOL=Y,HDLC=Y,TRIG=Y,LDLC=Y", Statuses("B0101"))
        Assert.Equal("Y||T01|U01|N", Check("B0101", "WBCC"))
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestResultSatus(AllParams("B0101", AllTests & ",", "N")))
        Assert.Equal("HB01=N,WBCC=N,WIDL=N,HBSA=N,GLUC=N,CHOL=N,HDLC=N,TRIG=N,LDLC=N", Statuses("B0101"))
        ' A call with no trailing comma, with nothing left to change, answers the text "No test to
        ' change" instead of T.
        Assert.Equal("No test to change", LR_ResultVerificationHome.UpdateAllTestResultSatus(AllParams("B0101", AllTests, "N")))
    End Sub

    <Theory>
    <InlineData("Y", "N", "GLUC", "GLUC=Y,HB01=P,WBCC=Y", "GLUC=F,HB01=P,WBCC=Y")>
    <InlineData("N", "Y", "HB01", "GLUC=F,HB01=Y,WBCC=Y", "GLUC=F,HB01=P,WBCC=Y")>
    Public Sub CheckAllInAModeListsAndChecksItsTestsAndUncheckReturnsThemToIt(dblVeri As String, provResult As String, listed As String, checked As String, unchecked As String)
        ' B0102 starts as GLUC=F, HB01=P, WBCC=Y. The double-verification list holds only GLUC,
        ' moved from F to Y and back; the provisional one holds only HB01, moved from P to Y and
        ' back.
        ResetDatabase()
        SignIn("U01")
        Dim table As String = LR_ResultVerificationHome.DrawCheckAllTbl(AllParams("B0102", "GLUC,HB01,WBCC", "", dblVeri, provResult))
        ' Reads the four characters after each unquoted hidpdcode value.
        Assert.Equal({listed}, table.Split({"id='hidpdcode' value="}, StringSplitOptions.None).Skip(1).Select(Function(s) s.Substring(0, 4)))
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestResultSatus(AllParams("B0102", listed, "Y", dblVeri, provResult)))
        Assert.Equal(checked, Statuses("B0102"))
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestResultSatus(AllParams("B0102", listed, "N", dblVeri, provResult)))
        Assert.Equal(unchecked, Statuses("B0102"))
    End Sub

    <Fact>
    Public Sub PreliminaryCheckAllChecksTheDoubleVerificationTests()
        ResetDatabase()
        SignIn("U01")
        Dim table As String = LR_ResultVerificationHome.DrawCheckAllTblForPreliminary(AllParams("B0101", AllTests, ""))
        ' Two pieces mean one box, since GLUC is the only double-verification test.
        Assert.Equal(2, table.Split({"class='chkAcc'"}, StringSplitOptions.None).Length)
        Assert.Contains("Glucose Fasting <input type='hidden'  id='hidpdcode' value=GLUC />", table)
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllPreVerification(AllParams("B0101", "GLUC,", "Y")))
        ' The preliminary check stores F, not Y, with U01 as the checker.
        Assert.Equal("F||T01|U01|N", Check("B0101", "GLUC"))
        ' now it waits for its second check
        Assert.Contains("<option selected value='F'>Preliminary Check</option><option value='Y'>Checked Ok",
                        RowOf(LR_ResultVerificationHome.DrawResult(ListParams("BL-1101", "DblVeri")), "GLUC"))
    End Sub

    <Fact>
    Public Sub UpdateAllTestGroupResultSatusChecksTheTestsOfTheGroupLine()
        ResetDatabase()
        SignIn("U01")
        Dim p As Dictionary(Of String, String) = AllParams("B0101", "LIPD", "Y")
        ' 6 is LIPD's bill line, so only its four tests change: first to Y, then back with type N.
        p("BmcCnt") = "6"
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestGroupResultSatus(p))
        Assert.Equal("HB01=N,WBCC=N,WIDL=N,HBSA=N,GLUC=N,CHOL=Y,HDLC=Y,TRIG=Y,LDLC=Y", Statuses("B0101"))
        p("type") = "N"
        Assert.Equal("T", LR_ResultVerificationHome.UpdateAllTestGroupResultSatus(p))
        Assert.Equal("HB01=N,WBCC=N,WIDL=N,HBSA=N,GLUC=N,CHOL=N,HDLC=N,TRIG=N,LDLC=N", Statuses("B0101"))
    End Sub
End Class
