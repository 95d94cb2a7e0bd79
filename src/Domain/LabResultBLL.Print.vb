Imports System.Configuration
Imports System.Net

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: print, mail, result-ready SMS and print blocks.
    ''' </summary>
    Partial Public Class LabResultBLL

        ' The verified results of a bill, with the columns ResultPrint and ResultMail read.
        Private Const VerifiedResultsSql As String =
            "SELECT t.TSC_PRINTED AS tsc_printed, t.TSC_RESULTHIDE AS tsc_resulthideParam, t.BMC_SLNO, t.BMC_CNT, b.BM_NO," &
            " t.PD_CODE AS pd_code, t.TSC_PDCODESUB, p.PDC_TESTREPTYPE, p.PG_CODE, t.SMC_SLNO, b.BMC_EMAIL, b.PTC_NAME" &
            " FROM TEST_RESULT t JOIN BILL b ON b.BMC_SLNO = t.BMC_SLNO JOIN PROCEDURES p ON p.PD_CODE = t.TSC_PDCODESUB" &
            " WHERE t.BMC_SLNO = @p0 AND t.TSC_CHECKED = 'Y'"

        ''' <summary>
        ''' The verified results among the bill's tests (TSC_PDCODESUB) in quotedCodes ('A','B', appended as given).
        ''' </summary>
        Public Function GetSelectedResultFromVerification(ByVal bmcSlno As String, ByVal quotedCodes As String) As DataTable
            Return DbHelper.Query(VerifiedResultsSql & " AND t.TSC_PDCODESUB IN (" & quotedCodes & ") ORDER BY t.BMC_CNT, t.TGN_NO", bmcSlno)
        End Function

        ''' <summary>
        ''' Marks the results of the print list (columns BmcSlno, BmcCnt, PdSubCode) printed.
        ''' </summary>
        Public Function UpdatePrintStatus(ByVal printDetail As DataTable, ByVal printStatus As String) As Boolean
            For Each row As DataRow In printDetail.Rows
                DbHelper.Execute("UPDATE TEST_RESULT SET TSC_PRINTED = 'Y' WHERE BMC_SLNO = @p0 AND BMC_CNT = @p1 AND TSC_PDCODESUB = @p2",
                                 row("BmcSlno"), row("BmcCnt"), row("PdSubCode"))
            Next
            Return True
        End Function

        ''' <summary>
        ''' All verified results of the bill, with the bill's mail address and patient name.
        ''' </summary>
        Public Function GetSelectedResultForMail(ByVal bmcSlno As String) As DataTable
            Return DbHelper.Query(VerifiedResultsSql & " ORDER BY t.BMC_CNT, t.TGN_NO", bmcSlno)
        End Function

        ''' <summary>
        ''' How many of the listed tests (A','B: inner quotes only, appended as given) are verified and printed.
        ''' </summary>
        Public Function CheckLabResultVerifiedAndPrinted(ByVal bmcSlno As String, ByVal innerQuotedCodes As String) As Integer
            Return CInt(DbHelper.Scalar("SELECT COUNT(*) FROM TEST_RESULT WHERE BMC_SLNO = @p0 AND TSC_CHECKED = 'Y' AND TSC_PRINTED = 'Y'" &
                                        " AND TSC_PDCODESUB IN ('" & innerQuotedCodes & "')", bmcSlno))
        End Function

        ''' <summary>
        ''' Blocks or unblocks printing of one test (bmcCnt, testPdCode) of the bill, or of every test of the bill.
        ''' mode: "B" block (a PRINT_BLOCK row with reason, user and date; TSC_PRINTED = 'B'),
        '''       "U" unblock (the PRINT_BLOCK row removed; TSC_PRINTED back to 'N').
        ''' chkAll: "Y" every test of the bill, "N" the one test. pdCode, ptNo, dblVeri and fromVerification are not needed.
        ''' </summary>
        Public Function SaveUpdateBlockPrint(ByVal pdCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal testPdCode As String, ByVal ptNo As String, ByVal chkAll As String, ByVal userCode As String, ByVal reason As String, ByVal mode As String, ByVal dblVeri As String, ByVal fromVerification As String) As Boolean
            Dim where As String = " WHERE BMC_SLNO = @p0" & If(chkAll = "Y", "", " AND BMC_CNT = @p1 AND TSC_PDCODESUB = @p2")
            Dim sql As String
            If mode = "B" Then
                sql = "REPLACE INTO PRINT_BLOCK (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, RBC_REASON, US_CODE, RBD_DATE)" &
                      " SELECT BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, @p3, @p4, NOW() FROM TEST_RESULT" & where & ";" &
                      " UPDATE TEST_RESULT SET TSC_PRINTED = 'B'" & where
            ElseIf mode = "U" Then
                sql = "DELETE FROM PRINT_BLOCK" & where & "; UPDATE TEST_RESULT SET TSC_PRINTED = 'N'" & where & " AND TSC_PRINTED = 'B'"
            Else
                Return False
            End If
            Return DbHelper.Execute(sql, bmcSlno, bmcCnt, testPdCode, reason, userCode) > 0
        End Function

        ''' <summary>
        ''' Once every test of the bill that is not cancelled (W, X) is verified, sends the bill's mobile number a
        ''' result-ready text (with urlLink when given) through the SMS gateway (appSetting SmsGatewayUrl) and says True.
        ''' </summary>
        Public Function SendSMSWhenLastLabResultVerified(ByVal bmcSlno As String, ByVal urlLink As String) As Boolean
            Dim bill As DataTable = DbHelper.Query("SELECT BM_NO, PTC_NAME, BMC_MOBILENO FROM BILL WHERE BMC_SLNO = @p0", bmcSlno)
            Dim open As Integer = CInt(DbHelper.Scalar("SELECT COUNT(*) FROM TEST_RESULT WHERE BMC_SLNO = @p0 AND TSC_CHECKED NOT IN ('Y', 'W', 'X')", bmcSlno))
            If bill.Rows.Count = 0 OrElse open > 0 Then
                Return False
            End If
            Dim text As String = "Dear " & bill.Rows(0)("PTC_NAME").ToString() & ", your lab results of bill " & bill.Rows(0)("BM_NO").ToString() & " are ready." &
                                 If(urlLink.Length > 0, " " & urlLink, "")
            Using client As New WebClient()
                client.UploadValues(ConfigurationManager.AppSettings("SmsGatewayUrl"),
                                    New System.Collections.Specialized.NameValueCollection From {{"number", bill.Rows(0)("BMC_MOBILENO").ToString()}, {"text", text}})
            End Using
            Return True
        End Function
    End Class
End Namespace
