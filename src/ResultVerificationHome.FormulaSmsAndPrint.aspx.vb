Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Text
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Data
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Configuration
Partial Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The page script calls this with BmcCnt, BmcSlno and TestPdCode. It loads the test's formula,
    ''' replaces each #code# token with that test's numeric result on the same bill, and passes the
    ''' expression to GetResultFromFormula. It returns that result, a message starting with "C "
    ''' when a referenced test cannot be used, or "E" after logging an exception. With an empty
    ''' formula no Return runs, so the caller receives Nothing.
    ''' </summary>
    <WebMethod()>
    Public Shared Function FormulaCalculation(paramData As Dictionary(Of String, String)) As String
        Dim BmcCnt As String
        Dim BmcSlno As String
        Dim FormulaTestCode As String
        Dim _genFn As GenFunction
        Dim objBll As New Cylaza.Mediware.CAS.Domain.LabResultBLL
        _genFn = New GenFunction()
        Try
            _genFn.CheckSession()
            BmcCnt = paramData("BmcCnt")
            BmcSlno = paramData("BmcSlno")
            FormulaTestCode = paramData("TestPdCode")
            Dim strStaticFormula As String = ""
            Dim FormulaDT As DataTable
            FormulaDT = objBll.getProcedureFormula(FormulaTestCode)
            ' Rows(0) is read without a row-count check, so a test code with no procedure row
            ' raises an exception and ends in the "E" branch.
            If Not IsDBNull(FormulaDT.Rows(0)("PDC_FORMULA")) Then
                strStaticFormula = FormulaDT.Rows(0)("PDC_FORMULA")
            End If
            Dim FormulaAry(strStaticFormula.Trim.Length) As String
            If strStaticFormula.Trim.Length > 0 Then
                Dim i As Integer = 0
                Dim j As Integer = 0
                Dim TestResult As String = ""
                Dim PrevResult As Double = 0
                While i <= strStaticFormula.Trim.Length - 1
                    Dim c As Char = strStaticFormula(i)
                    Select Case c
                        Case "#"c
                            Dim IntStartIndex As Integer = i
                            ' The code is taken as the four characters after the first '#' still
                            ' in the string, not after position i. A replaced token loses its '#'
                            ' marks, so each lookup finds the next token: "#A001#+#B002#" becomes
                            ' "12.5+#B002#" when A001's result is 12.5. Fewer than four characters
                            ' after the '#' makes Substring raise an exception, which gives "E".
                            Dim NextIndex As Integer = strStaticFormula.IndexOf("#")
                            Dim TestProcCode As String = strStaticFormula.Substring(NextIndex + 1, 4)
                            ' A code that trims to fewer than four characters, such as "A01 ", is
                            ' rejected with "C Not A Valid Procedure !".
                            If TestProcCode.Trim.Length = 4 Then
                                Dim tmpDt As New DataTable
                                tmpDt = objBll.GetResultForFormulaCalculation(TestProcCode.Trim, BmcSlno.Trim, BmcCnt)
                                If tmpDt.Rows.Count > 0 Then
                                    ' A test whose norm type is "C" cannot take part in the
                                    ' arithmetic, and a stored result of 0 counts as missing.
                                    ' Either case stops the calculation with a "C " message naming
                                    ' the test.
                                    If tmpDt.Rows(0)("TSC_NORMTYPE") = "C" Then
                                        Return "C " & tmpDt.Rows(0)("pdc_desc") & " Is Not Numeric Type !"
                                    End If
                                    If tmpDt.Rows(0)("TSN_RESULT") = 0 Then
                                        Return "C " & tmpDt.Rows(0)("pdc_desc") & " Result Not Found !"
                                    End If
                                    TestResult = tmpDt.Rows(0)("TSN_RESULT")
                                    ' Replace swaps every occurrence of the token, so a test used
                                    ' twice in the formula is looked up only once.
                                    strStaticFormula = strStaticFormula.Replace("#" & TestProcCode & "#", TestResult)
                                Else
                                    Dim tmpProcDt As New DataTable
                                    ' The code is not billed on this sample. Its description is
                                    ' fetched only for the message, and a code with no procedure
                                    ' row at all raises an exception, giving "E".
                                    tmpProcDt = objBll.getProcedureFormula(TestProcCode.Trim)
                                    Return "C " & tmpProcDt.Rows(0)("PDC_DESC") & " Procedure Not Found in the Bill !"
                                End If
                            Else
                                Return "C Not A Valid Procedure !"
                            End If
                            ' Moves i past the inserted value, which starts where the '#' at i
                            ' stood.
                            i = IntStartIndex + TestResult.Length
                        Case Else
                            i = i + 1
                    End Select
                End While
                strStaticFormula = strStaticFormula.Replace("!", "")
                Dim strResult As String
                ' The evaluator receives the substituted expression along with the test code, bill
                ' number and count. A reply that trims to "E" is returned as "E"; any other text
                ' is returned unchanged as the computed result.
                strResult = objBll.GetResultFromFormula(strStaticFormula.Trim, FormulaTestCode, BmcSlno, BmcCnt)
                If strResult.Trim = "E" Then
                    Return "E"
                Else
                    Return strResult
                End If
            End If
        Catch ex As Exception
            Dim Errmsg As String
            ' The log entry combines the method name, the exception message and the request URL.
            ' The client receives only "E".
            Errmsg = "Method : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + " , " + "Exception: " + ex.Message + " " + "Exception Path : " + HttpContext.Current.Request.RawUrl
            _genFn.AddToLogFile(Errmsg, ex, "", "")
            Return "E"
        End Try
    End Function
    ''' <summary>
    ''' When the ShowUrlInSMS setting is "Y", this builds a result-preview link for the bill;
    ''' otherwise the link stays empty. Both the link and the bill number go to
    ''' LabResultBLL.SendSMSWhenLastLabResultVerified. The call's True gives "T", other values "F",
    ''' and Nothing or an exception "E".
    ''' </summary>
    <WebMethod()>
    Public Shared Function SendSMSWhenLastLabResultVerified(paramData As Dictionary(Of String, String)) As String
        Dim _genFn As GenFunction
        Dim objBll As New Cylaza.Mediware.CAS.Domain.LabResultBLL
        _genFn = New GenFunction()
        Dim bmcSlNo As String = ""
        Dim URLLink As String = ""
        Dim strURL As String = ""
        Dim _Critw As New Criteria
        Dim ShowUrlInSMS As String = "N"

        Try
            ShowUrlInSMS = ConfigurationManager.AppSettings("ShowUrlInSMS")
            ' A missing setting counts as "N". The comparison below is case-sensitive, so only
            ' exactly "Y" enables links.
            If IsNothing(ShowUrlInSMS) Then
                ShowUrlInSMS = "N"
            End If
            If ShowUrlInSMS = "Y" Then
                bmcSlNo = paramData("BmcSlno")
                Dim dtMultiStaticIP As DataTable
                ' The session hospital code selects that hospital's MultiStaticIP base address
                ' through MultiHospitalBLL's criteria query.
                _Critw.Add("MH_Code", "=", HttpContext.Current.Session("HoCode"), " ")
                Dim _MultiHospitalBLL As New MultiHospitalBLL
                dtMultiStaticIP = _MultiHospitalBLL.RetrieveAsDt(_Critw)
                If dtMultiStaticIP.Rows.Count > 0 Then
                    strURL = dtMultiStaticIP.Rows(0)("MultiStaticIP").ToString
                End If
                ' If the hospital has no stored address, no link is built, but the SMS call below
                ' still runs with an empty link.
                If strURL <> "" Then
                    ' The link's Session parameter is GetHMACSHA256 computed over the bill number
                    ' with "ElAPISession".
                    Dim strHmacKey As String = _genFn.GetHMACSHA256(bmcSlNo, "ElAPISession", True)
                    ' The link is the base address followed by the preview page path, page mode
                    ' SMSLinkView, the bill number, Mode P, the session hospital and user codes,
                    ' and the HMAC value.
                    URLLink = strURL + "/Labresult/ResultPrintPreview.aspx?Page=SMSLinkView&BmcSlno=" + bmcSlNo + "&Mode=P" + "&HoCode=" & HttpContext.Current.Session("HoCode") &
                        "&uscode=" & HttpContext.Current.Session("usercode") & "&Session=" & strHmacKey
                End If
            End If
            _genFn.CheckSession()
            Dim objSMS = objBll.SendSMSWhenLastLabResultVerified(paramData("BmcSlno"), URLLink)
            If IsNothing(objSMS) Then
                Return "E"
            End If

            ' Nothing was already mapped to "E" above; True gives "T" and any other value gives
            ' "F".
            If objSMS = True Then
                Return "T"
            Else
                Return "F"
            End If

        Catch ex As Exception
            Dim Errmsg As String
            Errmsg = "Method : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + " , " + "Exception: " + ex.Message + " " + "Exception Path : " + HttpContext.Current.Request.RawUrl
            _genFn.AddToLogFile(Errmsg, ex, "", "")
            Return "E"
        End Try
    End Function

    ''' <summary>
    ''' Forwards the bill, status type, DblVeri and ProvResult flags, group codes, test codes and
    ''' bill count to the LabResultBLL method of the same name. An empty reply means success ("T"),
    ''' Nothing gives "F", and any other text is returned to the client as a message. An exception
    ''' is logged and returns "F".
    ''' </summary>
    <WebMethod()>
    Public Shared Function UpdateAllTestGroupResultSatus(paramData As Dictionary(Of String, String)) As String
        Dim _genFn As GenFunction
        Dim objBll As New Cylaza.Mediware.CAS.Domain.LabResultBLL
        _genFn = New GenFunction()
        Try
            _genFn.CheckSession()
            ' Group codes arrive comma-terminated: "01,02," becomes "01,02". The test codes and
            ' count are only trimmed.
            Dim ObjUpd = objBll.UpdateAllTestGroupResultSatus(paramData("BmcSlno"), paramData("type"), paramData("DblVeri"), paramData("ProvResult"), paramData("PgCode").Trim.TrimEnd(","c), paramData("pdCode").Trim, paramData("BmcCnt").Trim)
            If IsNothing(ObjUpd) Then
                Return "F"
            End If
            If ObjUpd.Trim.Length = 0 Then
                Return "T"
            End If
            Return ObjUpd
        Catch ex As Exception
            Dim Errmsg As String
            Errmsg = "Method : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + " , " + "Exception: " + ex.Message + " " + "Exception Path : " + HttpContext.Current.Request.RawUrl
            _genFn.AddToLogFile(Errmsg, ex, "", "")
            Return "F"
        End Try
    End Function
    ''' <summary>
    ''' Saves the hidden NS code as the session PgCode, then refills the procedures in mode "R". The
    ''' script LoadDocHome is registered before the refill and setcmbsel after it.
    ''' </summary>
    Protected Sub BtntempLoadHome_ServerClick(sender As Object, e As EventArgs) Handles BtntempLoadHome.ServerClick
        Session("PgCode") = hdnNSCode.Value.Trim
        _genFn.RunScript(Me, "LoadDocHome();", True)
        FillProcedures("R"c)
        _genFn.RunScript(Me, "setcmbsel();", True)
    End Sub
    ''' <summary>
    ''' Collects the printable rows of the selected tests on the bill into a table kept in session
    ''' PrintData. Returns "T" when the table has rows, "N" when it is empty, and "F" on any
    ''' exception, which is not logged.
    ''' </summary>
    <WebMethod()>
    Public Shared Function ResultPrint(paramData As Dictionary(Of String, String)) As String
        Dim PrintResult As String
        Dim dtPrintDetail As DataTable
        Dim LabParam As LABParameterSettingDTO
        Try
            Dim UserMenuDt As DataTable = New MenuBLL().GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "LR", "S", "")
            Dim sGroupHideRow As Integer = 0
            ' Counts the user's rows carrying the ALLOW_TO_VIEW_HIDDEN_RESU right in module LR; a
            ' non-zero count lets hidden results be printed.
            sGroupHideRow = UserMenuDt.Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count
            dtPrintDetail = New DataTable
            Dim objLrBll As New LabResultBLL
            ' The columns are added without a type, so each holds strings.
            dtPrintDetail.Columns.Add("BmcSlno")
            dtPrintDetail.Columns.Add("BmcCnt")
            dtPrintDetail.Columns.Add("BmNo")
            dtPrintDetail.Columns.Add("PdCode")
            dtPrintDetail.Columns.Add("PdSubCode")
            dtPrintDetail.Columns.Add("REPTYPE")
            dtPrintDetail.Columns.Add("PGCODE")
            dtPrintDetail.Columns.Add("SMC_SLNO")
            Dim SelectedPrints As New DataTable
            ' Test codes become a quoted list: "A1,B2" becomes "'A1','B2'".
            SelectedPrints = objLrBll.GetSelectedResultFromVerification(paramData("BmcSlno"), QuoteCodeList(paramData("pdCode").Trim))
            For Each OneSelectedPrint In SelectedPrints.Rows
                Dim nR As DataRow = dtPrintDetail.NewRow
                ' Rows whose tsc_printed is "B" are never printed, whatever the user's rights.
                ' Rows with tsc_resulthideParam "Y" are printed only when the user holds the
                ' hidden-result right.
                If Not OneSelectedPrint("tsc_printed") = "B" Then
                    If OneSelectedPrint("tsc_resulthideParam") = "Y" Then
                        If sGroupHideRow > 0 Then
                            nR("BmcSlno") = OneSelectedPrint("BMC_SLNO")
                            nR("BmcCnt") = OneSelectedPrint("BMC_CNT")
                            nR("BmNo") = OneSelectedPrint("BM_NO")
                            nR("PdCode") = OneSelectedPrint("pd_code")
                            nR("PdSubCode") = OneSelectedPrint("TSC_PDCODESUB")
                            nR("REPTYPE") = OneSelectedPrint("PDC_TESTREPTYPE")
                            nR("PGCODE") = OneSelectedPrint("PG_CODE")
                            nR("SMC_SLNO") = OneSelectedPrint("SMC_SLNO")
                            dtPrintDetail.Rows.Add(nR)
                        End If
                    Else
                        nR("BmcSlno") = OneSelectedPrint("BMC_SLNO")
                        nR("BmcCnt") = OneSelectedPrint("BMC_CNT")
                        nR("BmNo") = OneSelectedPrint("BM_NO")
                        nR("PdCode") = OneSelectedPrint("pd_code")
                        nR("PdSubCode") = OneSelectedPrint("TSC_PDCODESUB")
                        nR("REPTYPE") = OneSelectedPrint("PDC_TESTREPTYPE")
                        nR("PGCODE") = OneSelectedPrint("PG_CODE")
                        nR("SMC_SLNO") = OneSelectedPrint("SMC_SLNO")
                        dtPrintDetail.Rows.Add(nR)
                    End If

                End If
            Next
            ' The lab parameters come from the session hospital and lab. When no LAB_PARAMETER row
            ' exists, GetLabParameter returns a DTO with no fields set.
            LabParam = objLrBll.GetLabParameter(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("LbCode"))
            If LabParam.PrintStatusRV = "Y" Then
                objLrBll.UpdatePrintStatus(dtPrintDetail, LabParam.PrintStatusRV)
            End If
            ' The session value is replaced even when the table is empty, so an earlier selection
            ' does not carry over to the print page.
            HttpContext.Current.Session("PrintData") = dtPrintDetail
            If dtPrintDetail.Rows.Count > 0 Then
                PrintResult = "T"
            Else
                PrintResult = "N"
            End If
            Return PrintResult
        Catch ex As Exception
            Return "F"
        End Try
    End Function
    ''' <summary>
    ''' Wraps each comma-separated code in single quotes and doubles any quote inside it, producing
    ''' a list for an SQL IN clause. Codes are not trimmed, so "A1, B2" gives "'A1',' B2'", and an
    ''' empty string gives "''".
    ''' </summary>
    Private Shared Function QuoteCodeList(codes As String) As String
        Dim parts As String() = codes.Split(","c)
        For k As Integer = 0 To parts.Length - 1
            parts(k) = "'" + parts(k).Replace("'", "''") + "'"
        Next
        Return String.Join(",", parts)
    End Function
End Class
