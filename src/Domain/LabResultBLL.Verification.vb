Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: the result list and verification.
    ''' </summary>
    Partial Public Class LabResultBLL

        ' A test result with its bill, bill line, main procedure (m) and test (t).
        Private Const ResultFrom As String = " FROM TEST_RESULT testresult" &
            " JOIN BILL b ON b.BMC_SLNO = testresult.BMC_SLNO" &
            " JOIN BILL_DETAIL bd ON bd.BMC_SLNO = testresult.BMC_SLNO AND bd.BMC_CNT = testresult.BMC_CNT" &
            " JOIN PROCEDURES m ON m.PD_CODE = testresult.PD_CODE" &
            " JOIN PROCEDURES t ON t.PD_CODE = testresult.TSC_PDCODESUB"

        ''' <summary>
        ''' The results a mode lists: tests waiting for their second check, provisional results, verified results
        ''' (addendum), otherwise results not yet verified (nor cancelled).
        ''' </summary>
        Private Shared Function ModeFilter(ByVal dblVeri As Boolean, ByVal proResult As Boolean, ByVal addendum As Boolean) As String
            If dblVeri Then Return " AND t.PDC_DOUBLEVERIFICATION = 'Y' AND testresult.TSC_CHECKED = 'F'"
            If proResult Then Return " AND testresult.TSC_CHECKED = 'P'"
            If addendum Then Return " AND testresult.TSC_CHECKED = 'Y'"
            Return " AND testresult.TSC_CHECKED NOT IN ('Y', 'W', 'X')"
        End Function

        ''' <summary>
        ''' One row per test result of the lab for the groups (comma list), bill number and patient number when
        ''' given, bill line when given, the mode and the page's condition (appended as given).
        ''' </summary>
        Public Function GetResultVerification(ByVal pgCodes As String, ByVal lbCode As String, ByVal condition As String, ByVal orderBy As String, ByVal billNo As String, ByVal ptNo As String, ByVal dblVeri As Boolean, ByVal proResult As Boolean, ByVal addendum As Boolean, ByVal bmcCnt As String) As DataTable
            Return DbHelper.Query("SELECT testresult.PD_CODE, m.PDC_GROUP, testresult.BMC_SLNO, m.PDC_DESC AS MainProcedure, testresult.BMC_CNT," &
                " b.BM_NO, bd.BDN_REFUNDAMT, b.PT_NO, b.PTC_NAME, b.BMC_MOBILENO, b.BMD_DATE, m.PDC_DESC, m.PG_CODE," &
                " testresult.TSC_PDCODESUB, testresult.TSC_MAIN_PDCODESUB, IFNULL(s.PDC_DESC, '') AS Subprocedure, t.PDC_DESC AS testDesc," &
                " t.PDC_NORMTYPE, t.PDC_VIEWINCHECKING, t.PDC_FORMULA, t.PDC_DOUBLEVERIFICATION, t.PDC_REPTYPE, t.PDC_RESULTROUND," &
                " t.PDN_RESULTROUND, t.PANIC_FROM, t.PANIC_TO, testresult.TGN_NO, testresult.SMC_SLNO, testresult.BMD_COLL," &
                " testresult.TSC_ENTERED, testresult.TSC_CHECKED, testresult.TSC_PRINTED, testresult.TSC_RESULTHIDE, testresult.TSC_RESULT," &
                " testresult.TSN_RESULT, testresult.TSC_RESULTSYMBOL, testresult.TSC_UNITS, testresult.TSC_NORMAL, testresult.TSN_FROM_NORM," &
                " testresult.TSN_TO_NORM, testresult.TSC_ABNORMAL, testresult.TSC_PANIC, testresult.TSC_TESTOUTSIDE," &
                " testresult.TSC_TESTOUTSIDEREMARKS AS TESTOUTSIDEREMARKS, testresult.TSC_ADVICE, testresult.TSC_MACHINERESULT," &
                " testresult.TSC_RESULTEDITED, testresult.LT_CODE, lt.LTC_DESC" & ResultFrom &
                " LEFT JOIN PROCEDURES s ON s.PD_CODE = testresult.TSC_MAIN_PDCODESUB" &
                " LEFT JOIN LAB_TECHNICIAN lt ON lt.LT_CODE = testresult.LT_CODE" &
                " WHERE FIND_IN_SET(m.PG_CODE, @p0) AND b.LB_CODE = @p1 AND (@p2 = '' OR b.BM_NO = @p2) AND (@p3 = '' OR b.PT_NO = @p3)" &
                " AND (@p4 = '' OR testresult.BMC_CNT = @p4)" & ModeFilter(dblVeri, proResult, addendum) & " " & condition &
                " ORDER BY " & If(String.IsNullOrEmpty(orderBy), "testresult.BMC_SLNO, testresult.BMC_CNT, testresult.TGN_NO", orderBy),
                pgCodes, lbCode, If(billNo, ""), If(ptNo, ""), If(bmcCnt, ""))
        End Function

        ''' <summary>
        ''' The remarks (REMARKS) of the procedure's bill line.
        ''' </summary>
        Public Function GetProcedureremarks(ByVal bmcSlno As String, ByVal ptNo As String, ByVal pdCode As String) As DataTable
            Return DbHelper.Query("SELECT bd.BDC_REMARKS AS REMARKS FROM BILL_DETAIL bd JOIN BILL b ON b.BMC_SLNO = bd.BMC_SLNO" &
                " WHERE bd.BMC_SLNO = @p0 AND b.PT_NO = @p1 AND bd.PD_CODE = @p2", bmcSlno, ptNo, pdCode)
        End Function

        ''' <summary>
        ''' Why the test's print is blocked (RBC_REASON) and by whom (BlkUsName).
        ''' </summary>
        Public Function GetPrintBlockDetails(ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal pdCode As String, ByVal testPdCode As String) As DataTable
            Return DbHelper.Query("SELECT pb.RBC_REASON, u.USC_NAME AS BlkUsName FROM PRINT_BLOCK pb LEFT JOIN USERS u ON u.US_CODE = pb.US_CODE" &
                " WHERE pb.BMC_SLNO = @p0 AND pb.BMC_CNT = @p1 AND pb.PD_CODE = @p2 AND pb.TSC_PDCODESUB = @p3", bmcSlno, bmcCnt, pdCode, testPdCode)
        End Function

        ''' <summary>
        ''' The tests of the bill (line, when given) for the check-all table, in the mode, narrowed to the test codes
        ''' (quotedCodes: A','B as the page quotes them).
        ''' </summary>
        Public Function GetResultVerificationCheck(ByVal quotedCodes As String, ByVal lbCode As String, ByVal bmcSlno As String, ByVal dblVeri As Boolean, ByVal proResult As Boolean, ByVal bmcCnt As String) As DataTable
            Return DbHelper.Query("SELECT testresult.PD_CODE, m.PDC_DESC, testresult.TSC_ENTERED, t.PDC_DESC AS testDesc, testresult.TSC_PDCODESUB," &
                " t.PDC_DOUBLEVERIFICATION" & ResultFrom & " WHERE b.LB_CODE = @p0 AND testresult.BMC_SLNO = @p1 AND (@p2 = '' OR testresult.BMC_CNT = @p2)" &
                " AND testresult.TSC_PDCODESUB IN ('" & quotedCodes & "')" & ModeFilter(dblVeri, proResult, False) &
                " ORDER BY testresult.BMC_CNT, testresult.TGN_NO", lbCode, bmcSlno, If(bmcCnt, ""))
        End Function

        ''' <summary>
        ''' Sets the status, technician (kept when none is given), hide flag, cancel reason, who and when of one test.
        ''' In the addendum (addendum = "Y") the page shows no hide flag, so the test keeps its own.
        ''' </summary>
        Public Function UpdateResultChecking(ByVal dto As LabResultVerifyDTO, ByVal addendum As String) As Boolean
            Return DbHelper.Execute("UPDATE TEST_RESULT SET TSC_CHECKED = @p0, LT_CODE = IFNULL(NULLIF(@p1, ''), LT_CODE)," &
                " TSC_RESULTHIDE = IF(@p2 = 'Y', TSC_RESULTHIDE, @p3), RS_CODE = NULLIF(@p4, ''), TSC_CHECKEDUSER = @p5, TSD_CHECKEDDATE = NOW()" &
                " WHERE BMC_SLNO = @p6 AND BMC_CNT = @p7 AND PD_CODE = @p8 AND TSC_PDCODESUB = @p9",
                dto.Checked, dto.LtCode, addendum, dto.ResultHide, dto.CancelReason, dto.UserCode, dto.BmcSlno, dto.BmcCnt, dto.PdCode, dto.PdCodeSub) > 0
        End Function

        ''' <summary>
        ''' Sets every test of the bill's sample to the (cancel) status with the reason, who and when.
        ''' </summary>
        Public Function CancelResultChecking(ByVal dto As LabResultVerifyDTO) As Boolean
            Return DbHelper.Execute("UPDATE TEST_RESULT SET TSC_CHECKED = @p0, RS_CODE = NULLIF(@p1, ''), TSC_CHECKEDUSER = @p2, TSD_CHECKEDDATE = NOW()" &
                " WHERE BMC_SLNO = @p3 AND SMC_SLNO = @p4", dto.Checked, dto.CancelReason, dto.UserCode, dto.BmcSlno, dto.SmcSlno) > 0
        End Function

        ''' <summary>
        ''' The tests of the sample of the patient's bill.
        ''' </summary>
        Public Function Selecttestresult(ByVal smcSlno As String, ByVal bmcSlno As String, ByVal ptNo As String) As DataTable
            Return DbHelper.Query("SELECT testresult.PD_CODE, testresult.TSC_PDCODESUB, testresult.BMC_CNT FROM TEST_RESULT testresult" &
                " JOIN BILL b ON b.BMC_SLNO = testresult.BMC_SLNO WHERE testresult.SMC_SLNO = @p0 AND testresult.BMC_SLNO = @p1 AND b.PT_NO = @p2" &
                " ORDER BY testresult.BMC_CNT, testresult.TGN_NO", smcSlno, bmcSlno, ptNo)
        End Function

        ''' <summary>
        ''' Type Y checks the listed tests of the bill (quotedCodes: 'A','B'), N sets them back. "" when done.
        ''' </summary>
        Public Function UpdateALLResultChecking(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal quotedCodes As String) As String
            Return CheckTests(bmcSlno, type, dblVeri, provResult, pgCode, " AND testresult.TSC_PDCODESUB IN (" & quotedCodes & ")")
        End Function

        ''' <summary>
        ''' The preliminary check (F) of the listed entered double-verification tests; type N sets them back.
        ''' </summary>
        Public Function UpdateAllPreVerification(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal quotedCodes As String) As String
            Dim fromTo() As String = If(type = "N", {"F", "N"}, {"N", "F"})
            Return SetCheckStatus(fromTo(1), bmcSlno, pgCode, " AND testresult.TSC_PDCODESUB IN (" & quotedCodes & ") AND t.PDC_DOUBLEVERIFICATION = 'Y'" &
                " AND testresult.TSC_ENTERED = 'Y' AND testresult.TSC_CHECKED = @p4", fromTo(0))
        End Function

        ''' <summary>
        ''' Type Y checks the tests of the bill line of the group procedure, N sets them back. "" when done.
        ''' </summary>
        Public Function UpdateAllTestGroupResultSatus(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal pdCode As String, ByVal bmcCnt As String) As String
            Return CheckTests(bmcSlno, type, dblVeri, provResult, pgCode, " AND testresult.PD_CODE = @p4 AND testresult.BMC_CNT = @p5", pdCode, bmcCnt)
        End Function

        ''' <summary>
        ''' Y: the entered tests of the mode to Checked OK, a double-verification test only after its preliminary
        ''' check. Otherwise the checked tests back to the mode's status.
        ''' </summary>
        Private Shared Function CheckTests(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal narrow As String, ByVal ParamArray args() As Object) As String
            If type = "Y" Then
                Return SetCheckStatus("Y", bmcSlno, pgCode, narrow & " AND testresult.TSC_ENTERED = 'Y'" & ModeFilter(dblVeri = "Y", provResult = "Y", False) &
                    " AND (t.PDC_DOUBLEVERIFICATION <> 'Y' OR testresult.TSC_CHECKED = 'F')", args)
            End If
            Return SetCheckStatus(If(dblVeri = "Y", "F", If(provResult = "Y", "P", "N")), bmcSlno, pgCode, narrow & " AND testresult.TSC_CHECKED = 'Y'", args)
        End Function

        ''' <summary>
        ''' Sets the status, who and when of the bill's tests (of the groups, when given) that the condition
        ''' (parameters from @p4) selects. "" when a test changed, else a message.
        ''' </summary>
        Private Shared Function SetCheckStatus(ByVal status As String, ByVal bmcSlno As String, ByVal pgCode As String, ByVal where As String, ByVal ParamArray args() As Object) As String
            Dim n As Integer = DbHelper.Execute("UPDATE TEST_RESULT testresult JOIN PROCEDURES m ON m.PD_CODE = testresult.PD_CODE" &
                " JOIN PROCEDURES t ON t.PD_CODE = testresult.TSC_PDCODESUB" &
                " SET testresult.TSC_CHECKED = @p0, testresult.TSC_CHECKEDUSER = @p1, testresult.TSD_CHECKEDDATE = NOW()" &
                " WHERE testresult.BMC_SLNO = @p2 AND (@p3 = '' OR FIND_IN_SET(m.PG_CODE, @p3))" & where,
                New Object() {status, HttpContext.Current.Session("UserCode"), bmcSlno, If(pgCode, "")}.Concat(args).ToArray())
            Return If(n > 0, "", "No test to change")
        End Function
    End Class
End Namespace
