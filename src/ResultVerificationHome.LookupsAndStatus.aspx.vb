Imports System.Web.HttpContext
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.Services

Partial Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page
#Region "Event Code For Free Text Filter"
    ''' <summary>
    ''' Returns an HTML list of matches for the page's free-text lookups. Type selects DOCTOR, TEST,
    ''' INSURANCE, CUSTOMER or TECHNICIAN, and sFilter is the typed text. Each item calls a page
    ''' script such as InsertDoctor with the encoded name and code, and shows the name with the
    ''' typed text highlighted. An unknown Type returns an empty string.
    ''' </summary>
    <WebMethod()>
    Public Shared Function LoadAjax(paramData As Dictionary(Of String, String)) As String
        Dim BLL As New LabResultBLL()
        Dim Ins As New InsuranceBLL()
        Dim Dt As New DataTable()
        Dim Sb As New StringBuilder()

        Sb.Append("")
        Dim Fil As String = ""
        Try
            ' Len of a missing session value is 0, so without a UserCode the method returns a
            ' "Session Expired" list before any query runs.
            If Len(Current.Session("UserCode")) <= 0 Then
                Sb.AppendLine("<Ul>")
                Sb.AppendLine("<li><a><span style='color:red'>" & "Session Expired" & "</span></a><li>")
                Sb.AppendLine("</Ul>")
                Return Sb.ToString()
            End If

            Select Case paramData("Type")
                Case "DOCTOR"
                    ' The condition is spliced into SQL by GetDocotrMulti, so quotes are doubled:
                    ' "o'b" becomes like '%O''B%'. An empty filter adds no condition and lists
                    ' every doctor of the hospital.
                    If paramData("sFilter").Trim().Length > 0 Then
                        Fil = " upper( DOCTOR.DOC_NAME)  like '%" + paramData("sFilter").Trim().ToUpper().Replace("'", "''") + "%'"
                    End If
                    Dt = BLL.GetDocotrMulti(Fil, Current.Session("HoCode"))
                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("<Ul>")
                        For Each Dr As DataRow In Dt.Rows
                            ' The highlight uses the untrimmed sFilter, so a trailing space, as in
                            ' "smi ", finds no match in "Smith" and nothing is highlighted.
                            Sb.AppendLine("<li><a href=""javascript:InsertDoctor('" + JsArg(Dr("DOC_NAME")) + "','" & JsArg(Dr("DO_CODE")) & "');"">" & HighlightMatch(Dr("DOC_NAME").ToString(), paramData("sFilter")) & "</a></li>")
                        Next
                    End If

                    ' A non-empty result closes the list opened above; an empty one gets its own
                    ' list holding "No Data Found".
                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("</Ul>")
                    Else
                        Sb.AppendLine("<Ul>")
                        Sb.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a><li>")
                        Sb.AppendLine("</Ul>")
                    End If


                Case "TEST"
                    If paramData("sFilter").Trim().Length > 0 Then
                        ' Procedure descriptions are filtered the same way as doctor names: the
                        ' text is upper-cased and quotes are doubled for the LIKE condition.
                        Fil = " upper(VW_PRODESCRIPTION.PDC_DESC) like '%" + paramData("sFilter").Trim().ToUpper().Replace("'", "''") + "%'"
                    End If
                    Dt = BLL.GetLabTest(Fil, Current.Session("HoCode"))

                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("<Ul>")
                        For Each Dr As DataRow In Dt.Rows
                            ' The row is read as "pd_code" while the query returns PD_CODE;
                            ' DataRow column lookup ignores case, so both names resolve to the
                            ' same column.
                            Sb.AppendLine("<li><a href=""javascript:InsertLabTest('" + JsArg(Dr("PDC_DESC")) + "','" & JsArg(Dr("pd_code")) & "');"">" & HighlightMatch(Dr("PDC_DESC").ToString(), paramData("sFilter")) & "</a></li>")

                        Next
                    End If

                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("</Ul>")
                    Else
                        Sb.AppendLine("<Ul>")
                        Sb.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a><li>")
                        Sb.AppendLine("</Ul>")
                    End If
                Case "INSURANCE"
                    ' The raw filter goes to InsuranceBLL.GetInsurance, and each row must have
                    ' NAME, CODE and TYPE columns. All three are passed to InsertInsCompany.
                    Dt = Ins.GetInsurance(paramData("sFilter"))
                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("<Ul>")
                        For Each Dr As DataRow In Dt.Rows
                            Sb.AppendLine("<li><a href=""javascript:InsertInsCompany('" + JsArg(Dr("NAME")) + "','" & JsArg(Dr("CODE")) & "','" & JsArg(Dr("TYPE")) & "');"">" & HighlightMatch(Dr("NAME").ToString(), paramData("sFilter")) & "</a></li>")
                        Next
                    End If
                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("</Ul>")
                    Else
                        Sb.AppendLine("<Ul>")
                        Sb.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a><li>")
                        Sb.AppendLine("</Ul>")
                    End If

                Case "CUSTOMER"
                    If paramData("sFilter").Trim().Length > 0 Then
                        ' Customer names are filtered through GetCustomerMulti, which appends this
                        ' condition to the hospital filter.
                        Fil = " upper(CUSTOMER.CUC_NAME) like '%" + paramData("sFilter").Trim().ToUpper().Replace("'", "''") + "%'"
                    End If
                    Dt = BLL.GetCustomerMulti(Fil, Current.Session("HoCode"))

                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("<Ul>")
                        For Each Dr As DataRow In Dt.Rows
                            Sb.AppendLine("<li><a href=""javascript:InsertCustomer('" + JsArg(Dr("CUC_NAME")) + "','" & JsArg(Dr("CU_CODE")) & "');"">" & HighlightMatch(Dr("CUC_NAME").ToString(), paramData("sFilter")) & "</a></li>")

                        Next
                    End If
                    If Dt.Rows.Count > 0 Then
                        Sb.AppendLine("</Ul>")
                    Else
                        Sb.AppendLine("<Ul>")
                        Sb.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a><li>")
                        Sb.AppendLine("</Ul>")
                    End If
                Case "TECHNICIAN"
                    ' GetLabTechnician binds the text as a query parameter, so no quotes are
                    ' doubled here. Empty text matches every technician because the pattern
                    ' becomes '%%'.
                    Dt = BLL.GetLabTechnician(paramData("sFilter").Trim(), "")
                    If Dt.Rows.Count > 0 Then

                        Sb.AppendLine("<Ul>")
                        For Each Dr As DataRow In Dt.Rows

                            ' The handler sits in onclick, with the href set to void, and passes
                            ' the request's ctrl value back unchanged as the third argument. Here
                            ' the highlight uses the trimmed filter.
                            Sb.AppendLine("<li><a href='javascript:void(0)' onclick=""javascript:InsertTechnicians('" & JsArg(Dr("LTC_DESC")) & "','" & JsArg(Dr("LT_CODE")) & "','" & JsArg(paramData("ctrl")) & "');"">" & HighlightMatch(Dr("LTC_DESC").ToString(), paramData("sFilter").Trim()) & "</a></li>")
                        Next
                        Sb.AppendLine("</Ul>")
                    Else
                        Sb.AppendLine("<Ul>")
                        Sb.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a><li>")
                        Sb.AppendLine("</Ul>")
                    End If

            End Select
            Return Sb.ToString()


        Catch ex As Exception
            Dim objProblogfile As New GenFunction()
            objProblogfile.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex)
            ' The client receives the plain text "Error Happens" instead of a list; the exception
            ' is logged first.
            Return "Error Happens"
        End Try
    End Function

    Private Shared Function JsArg(ByVal value As Object) As String
        Return HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(Convert.ToString(value)).Replace("%", "\u0025"))
    End Function

    ''' <summary>
    ''' Splits the text on each case-insensitive occurrence of the filter, escaped so it matches
    ''' literally, HTML-encodes the pieces, and rejoins them with the filter in a red span. The span
    ''' shows the filter as typed: "Smith" with filter "SMI" shows a red "SMI" followed by "th". An
    ''' empty filter returns just the encoded text.
    ''' </summary>
    Private Shared Function HighlightMatch(ByVal text As String, ByVal filter As String) As String
        If String.IsNullOrEmpty(filter) Then
            Return HttpUtility.HtmlEncode(text)
        End If
        Dim Parts() As String = Regex.Split(text, Regex.Escape(filter), RegexOptions.IgnoreCase)
        Return String.Join("<span style='color:red'>" & HttpUtility.HtmlEncode(filter) & "</span>", Array.ConvertAll(Parts, Function(p As String) HttpUtility.HtmlEncode(p)))
    End Function
#End Region

    ''' <summary>
    ''' Forwards the request fields and the session user code to SaveUpdateBlockPrint. Only a True
    ''' reply gives "T"; any other reply, or a logged exception, gives "F".
    ''' </summary>
    <WebMethod()>
    Public Shared Function SavePrintBlock(paramData As Dictionary(Of String, String)) As String
        Dim BLL As New LabResultBLL()
        Dim objGenFun As New GenFunction()
        Try
            objGenFun.CheckSession()

            If BLL.SaveUpdateBlockPrint(paramData("Pd_CODE"), paramData("BmcSlno"), paramData("BmcCnt"), paramData("testPD_CODE"), paramData("PtNo"), paramData("chkAll"), Current.Session("UserCode"), paramData("Reason"), paramData("Mode"), paramData("Dblveri"), paramData("FromVerification")) = True Then
                Return "T"
            Else
                Return "F"
            End If

        Catch ex As Exception
            Dim objProblogfile As New GenFunction()
            objProblogfile.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex)
            Return "F"
        End Try
    End Function
    <WebMethod()>
    Public Shared Function UpdateAllTestResultSatus(paramData As Dictionary(Of String, String)) As String
        Dim BLL As New LabResultBLL()
        Dim objGenFun As New GenFunction()
        Try
            objGenFun.CheckSession()
            Dim PDcodes As String = ""
            Dim pubReturnStr As String = ""
            PDcodes = paramData("pdCode").Trim().TrimEnd(",")
            ' Test codes become a quoted IN list: "A1,B2," becomes "'A1','B2'". Only the ends are
            ' trimmed, so spaces after inner commas stay inside the quotes. Group codes lose their
            ' trailing commas but stay unquoted.
            pubReturnStr = BLL.UpdateALLResultChecking(paramData("BmcSlno"), paramData("type"), paramData("DblVeri"), paramData("ProvResult"), paramData("PgCode").Trim().TrimEnd(","), "'" + PDcodes.Trim().Replace("'", "''").Replace(",", "','") + "'")

            If IsNothing(pubReturnStr) Then
                Return "F"
            End If

            ' An empty reply means success ("T"); any other text is returned to the client as a
            ' message.
            If pubReturnStr.Trim().Length = 0 Then
                Return "T"
            Else
                Return pubReturnStr
            End If

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex)
            Return "F"
        End Try
    End Function

    <WebMethod()>
    Public Shared Function UpdateAllPreVerification(paramData As Dictionary(Of String, String)) As String
        Dim BLL As New LabResultBLL()
        Dim objGenFun As New GenFunction()
        Try
            objGenFun.CheckSession()
            Dim PDcodes As String = ""
            Dim pubReturnStr As String = ""
            PDcodes = paramData("pdCode").Trim().TrimEnd(",")
            ' The codes are prepared exactly as in UpdateAllTestResultSatus, but the BLL's
            ' pre-verification update is called instead.
            pubReturnStr = BLL.UpdateAllPreVerification(paramData("BmcSlno"), paramData("type"), paramData("DblVeri"), paramData("ProvResult"), paramData("PgCode").Trim().TrimEnd(","), "'" + PDcodes.Trim().Replace("'", "''").Replace(",", "','") + "'")

            If IsNothing(pubReturnStr) Then
                Return "F"
            End If

            If pubReturnStr.Trim().Length = 0 Then
                Return "T"
            Else
                Return pubReturnStr
            End If

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex)
            Return "F"
        End Try
    End Function


    ''' <summary>
    ''' Fills a LabResultVerifyDTO from the request and session, then cancels or updates the result
    ''' checking. With grouptype "group", the DTO covers every test row that Selecttestresult finds
    ''' for the sample. Otherwise it covers the single PdCode and PdCodeSub sent by the client.
    ''' </summary>
    <WebMethod()>
    Public Shared Function UpdateTestResultSatus(paramData As Dictionary(Of String, String)) As String
        Dim BLL As New LabResultBLL()
        Dim objGenFun As New GenFunction()
        Dim objResultVerifyDTO As New LabResultVerifyDTO()
        Dim pdCodeList As New List(Of String)
        Dim resultItems As New List(Of LabResultVerifyDTOList)

        Try
            objGenFun.CheckSession()
            With objResultVerifyDTO
                ' The request must carry grouptype: reading a missing key raises an exception, and
                ' the method returns "F". The And operator evaluates both sides.
                If Not IsNothing(paramData("grouptype")) And paramData("grouptype") = "group" Then
                    Dim pdcode As String = ""
                    Dim pdcodesub As String = ""
                    Dim dtpd As New DataTable
                    dtpd = BLL.Selecttestresult(paramData("smcslno").Trim, paramData("BmcSlno").Trim, paramData("PtNo").Trim)
                    If dtpd.Rows.Count > 0 Then
                        For Each row As DataRow In dtpd.Rows
                            ' Main codes are later made distinct, but sub codes are collected once
                            ' per row, duplicates included.
                            pdCodeList.Add(row("pd_code"))
                            pdcodesub &= row("TSC_PDCODESUB") & ","
                        Next
                        Dim myList As List(Of String) = pdCodeList.Distinct().ToList()
                        Dim count As Integer = pdCodeList.Distinct().Count
                        For Each pdcodes As String In myList
                            pdcode = pdcode + "" + pdcodes + ","
                        Next
                        ' Each row becomes one list item carrying the request's pdcodemain
                        ' alongside the row's codes and bill count.
                        For d As Integer = 0 To dtpd.Rows.Count - 1
                            Dim _resultverify As New LabResultVerifyDTOList
                            _resultverify.PdCode = dtpd.Rows(d)("pd_code")
                            _resultverify.pdcodemain = paramData("pdcodemain")
                            _resultverify.PdCodeSub = dtpd.Rows(d)("TSC_PDCODESUB")
                            _resultverify.bmc_cnt = dtpd.Rows(d)("BMC_CNT")
                            resultItems.Add(_resultverify)

                        Next
                        .itemlist = resultItems

                        pdcode = pdcode.TrimEnd(",")
                        ' The codes end up without outer quotes, ready for a caller to wrap: rows
                        ' A1, A1, B2 give pdcodes "A1','B2". A single code stays bare, and sub
                        ' codes always get the inner separators.
                        If count > 1 Then
                            pdcode = pdcode.Replace(",", "','")
                        End If

                        .pdcodes = pdcode


                        pdcodesub = pdcodesub.TrimEnd(",")
                        pdcodesub = pdcodesub.Replace(",", "','")
                        .PdCodeSubs = pdcodesub
                    End If
                Else
                    .PdCode = paramData("PdCode")
                    .PdCodeSub = paramData("PdCodeSub")
                End If
                .BmcCnt = paramData("BmcCnt")
                .BmcSlno = paramData("BmcSlno")
                Dim BmDate As DateTime
                ' Both dates must match "dd/MM/yyyy hh:mm:ss tt", a 12-hour clock with an AM/PM
                ' marker. Any other format throws, and the request returns "F".
                If Not objGenFun.ConvertToDate(paramData("_BmDate"), BmDate, "dd/MM/yyyy hh:mm:ss tt") Then
                    Throw New Exception("Invalid Bill  Date Format ")
                End If
                .BmDate = BmDate
                .BmNo = paramData("BmNo")
                .Checked = paramData("Checked")
                .Enterd = paramData("Enterd")
                .LtCode = paramData("LtCode")
                .MultiHospitalCode = Current.Session("HoCode")
                .ProDescription = paramData("ProDescription")
                .PtNo = paramData("PtNo")
                .SmcSlno = paramData("smcslno")
                .ResultHide = paramData("ResultHide")
                .ResultType = paramData("ResultType")
                Dim TestDate As DateTime
                If Not objGenFun.ConvertToDate(paramData("TestDate"), TestDate, "dd/MM/yyyy hh:mm:ss tt") Then
                    Throw New Exception("Invalid Test Date Format")
                End If
                .TSD_DATE = TestDate
                .UserCode = Current.Session("UserCode")
                .DblVeri = paramData("DblVeri")
                ' A cancel reason is kept only for Checked "W" or "X"; every other status clears
                ' it.
                If paramData("Checked") = "W" Or paramData("Checked") = "X" Then
                    .CancelReason = paramData("CancelReason")
                Else
                    .CancelReason = ""
                End If
            End With
            Dim res As Object = Nothing
            ' Only a group request with Checked "X" uses CancelResultChecking. A single-test "X"
            ' goes through UpdateResultChecking. Addendum "N" passes an empty flag, and any other
            ' Addendum value passes "Y".
            If paramData("Checked") = "X" And paramData("grouptype") = "group" Then
                res = BLL.CancelResultChecking(objResultVerifyDTO)
            Else
                res = BLL.UpdateResultChecking(objResultVerifyDTO, If(paramData("Addendum") = "N", "", "Y"))
            End If

            ' res is an Object compared late-bound with True; a True result gives "T" and anything
            ' else gives "F".
            If res = True Then
                Return "T"
            Else
                Return "F"
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex)
            Return "F"
        End Try
    End Function

End Class
