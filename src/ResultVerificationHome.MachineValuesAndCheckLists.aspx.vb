Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Services
Imports Cylaza.Mediware.CAS.Core
Imports System.IO
Imports System.Web.HttpContext
Imports System.Reflection
Imports System.Text

Partial Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Machine interface Group test
    ''' </summary>
    <WebMethod()>
    Public Shared Function DrawMachineGroupResult(BmcSlno As String, PdCode As String) As String
        ' Any exception, whether from the data call or while building the markup, is logged and
        ' becomes the plain string "Error Happens" instead of HTML, so the caller has to tell that
        ' string apart from a table.
        Try


            Dim objLabResultBLL = New LabResultBLL()
            Dim Machinetab As DataTable
            Dim sb As New StringBuilder
            Dim Grouptab As DataTable
            ' The rows returned here are read by the columns mapcode, pdc_desc, ins_date, result
            ' and normtype below, so the data call must keep supplying all five.
            Machinetab = objLabResultBLL.GetMachineInterfaceDataForGroupTest(BmcSlno, PdCode)

            ' When the table is Nothing or has no rows, nothing is appended and the method returns
            ' an empty string rather than an empty table.
            If Not IsNothing(Machinetab) Then
                If Machinetab.Rows.Count > 0 Then


                    Dim v As New DataView(Machinetab)

                    ' ToTable with distinct=True keeps one row per unique mapcode and pdc_desc
                    ' pair, so each test in the group gets one heading however many readings it
                    ' has; for example, five readings spread over two mapcodes give two heading
                    ' rows.
                    Grouptab = v.ToTable(True, "mapcode", "pdc_desc")

                    '===================================
                    ' drawing table
                    sb.Append("<table id='tblGroupResult' style='width:100%;' class='RulledTable'>")
                    '=================================================
                    sb.Append("<tr>")
                    sb.Append("<th>Date & Time</th><th>Value</th><th>Select  </th>")
                    sb.Append("</tr>")

                    '=============================================
                    ' Binding Select Value Columns
                    '=============================================

                    Dim BaseSlno As Integer = 1
                    ' BaseSlno numbers the tests from 1 in Grouptab order and goes into each
                    ' checkbox's "Base" class, so every checkbox records which test it belongs to.
                    For Each Gtabs As DataRow In Grouptab.Rows

                        sb.Append("<tr>")
                        sb.Append("<td colspan='4'>Test: <b style='color: #0097FF;'>" & HttpUtility.HtmlEncode(Gtabs("pdc_desc")) & "</b></td>")
                        sb.Append("</tr>")


                        ' selectSlno restarts at 1 for every test, so the "Select" class holds the
                        ' reading's position within its own test; the second reading of the third
                        ' test gets the classes "chkSelect Select2 Base3".
                        Dim selectSlno As Integer = 1
                        ' The filter keeps only this test's readings, and the sort key orders them
                        ' oldest first, so the Select numbers follow time order.
                        For Each k As DataRow In Machinetab.Select(" mapcode='" & Gtabs("mapcode") & "'", "ins_date asc")


                            ' Each reading row carries the trimmed PdCode and BmcSlno plus the
                            ' test code, norm type and result as data attributes, so the row holds
                            ' the values needed to record that reading as the chosen one.
                            sb.Append("<tr class='ItemTR' data-PdCode='" & HttpUtility.HtmlEncode(PdCode.Trim) & "' data-BmcSlno='" & HttpUtility.HtmlEncode(BmcSlno.Trim) & "' data-TestCode='" & k("mapcode") & "'  data-NormType='" & k("normtype") & "' data-Result='" & k("result") & "'>")

                            ' A fresh GenFunction formats ins_date on a 12-hour clock, so the
                            ' AM/PM marker from the tt part is what separates morning readings
                            ' from afternoon ones.
                            sb.Append("<td><b>" + New GenFunction().GetDateString(k("ins_date"), "dd/MM/yyyy hh:mm:ss tt") + "</b></td>")
                            sb.Append("<td><b>" & k("result") & "</b></td>")
                            sb.Append("<td><input type='checkbox' class='chkSelect Select" & selectSlno & " Base" & BaseSlno & "'  /></td>")


                            sb.Append("</tr>")

                            ' Increment inside the inner loop, so numbering counts readings of the
                            ' current test only.
                            selectSlno = selectSlno + 1
                        Next

                        ' Moves to the next test's number only after all of that test's readings
                        ' are written.
                        BaseSlno = BaseSlno + 1
                    Next
                    '===============================
                    sb.Append("</table>")
                End If
            End If



            Return sb.ToString
        Catch ex As Exception
            Dim genfun As New GenFunction()
            ' The log line joins the method name, the exception message and the raw requested URL,
            ' and the exception object is passed along as well.
            genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            Return "Error Happens"
        Finally
        End Try
    End Function



    ''' <summary>
    ''' bind singel test machine interface values
    ''' </summary>
    <WebMethod()>
    Public Shared Function DrawMachineValues(BmcSlno As String, TestPdCode As String, PdCode As String, SmcSlno As String) As String
        ' Single-test counterpart of DrawMachineGroupResult: same column layout, but no test
        ' headings, no per-reading numbering and no sorting here; errors again return "Error
        ' Happens".
        Try

            Dim objLabResultBLL = New LabResultBLL()
            Dim Machinetab As DataTable
            Dim sb As New StringBuilder
            ' The arguments are passed in the data layer's order (PdCode before TestPdCode), which
            ' differs from this method's parameter order, so reordering either list needs care.
            Machinetab = objLabResultBLL.GetMachineInterfaceData(BmcSlno, PdCode, TestPdCode, SmcSlno)

            If Not IsNothing(Machinetab) Then
                If Machinetab.Rows.Count > 0 Then


                    ' drawing table
                    sb.Append("<table style='width:100%;' cellspacing='0' cellpadding='0' class='CommonTable'>")
                    '=================================================
                    sb.Append("<tr>")
                    sb.Append("<th>Date & Time</th><th>Value</th><th>Select</th>")
                    sb.Append("</tr>")


                    ' Rows are written in the order the data layer returns them, unlike the group
                    ' version, which sorts by ins_date.
                    For Each k As DataRow In Machinetab.Rows


                        ' Only normtype and result are attached to the row, and every checkbox
                        ' shares the class chkResultSelecttion, so a chosen reading is identified
                        ' by its row's attributes and position.
                        sb.Append("<tr data-NormType='" & k("normtype") & "' data-Result='" & k("result") & "'>")

                        sb.Append("<td><b>" + New GenFunction().GetDateString(k("ins_date"), "dd/MM/yyyy hh:mm:ss tt") + "</b></td>")
                        sb.Append("<td><b>" & k("result") & "</b></td>")
                        sb.Append("<td><input type='checkbox' class='chkResultSelecttion'  /></td>")
                        sb.Append("</tr>")
                    Next


                    '===============================
                    sb.Append("</table>")
                End If
            End If

            Return sb.ToString
        Catch ex As Exception
            Dim genfun As New GenFunction()
            genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            Return "Error Happens"
        Finally
        End Try
    End Function


    ' Check All Tble  function starts here
    ''' <summary>
    ''' Bind Check All test table
    ''' </summary>
    <WebMethod()>
    Public Shared Function DrawCheckAllTbl(paramData As Dictionary(Of String, String)) As String
        ' Missing keys other than BmcCnt (DblVeri, ProResult, pdCode, BmcSlno, mainpdCode) make
        ' the dictionary indexer throw, which ends in the catch block and the "Error Happens"
        ' reply.
        Try
            Dim objLabResultBLL = New LabResultBLL()
            Dim CheckTestCheck As DataTable
            Dim sb As New StringBuilder
            Dim BmcCnt As String = ""

            ' BmcCnt is optional; when absent, an empty string is passed on.
            If paramData.ContainsKey("BmcCnt") Then
                BmcCnt = paramData("BmcCnt")
            End If
            ' DblVeri is checked before ProResult, so the two flags passed on are (True, False),
            ' (False, True) or (False, False), and never both True.
            If paramData("DblVeri") = "Y" Then
                ' The comma list of codes has its quotes doubled and each comma turned into "','",
                ' so "A1,B2" becomes A1','B2, the inner part of a single-quoted list.
                CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), True, False, BmcCnt)
            Else
                If paramData("ProResult") = "Y" Then
                    CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), False, True, BmcCnt)
                Else
                    CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), False, False, BmcCnt)
                End If
            End If

            ' mainpdCode gets the same quoting so it can sit inside the IN ('...') filter below.
            Dim sMainpdCode As String = paramData("mainpdCode").Trim().Replace("'", "''").Replace(",", "','")
            ' Narrowing to the main codes only happens when there are rows and a main code list
            ' was given.
            If CheckTestCheck.Rows.Count > 0 AndAlso Not sMainpdCode = "" Then
                Dim Sel_Count As Integer

                ' The filter runs once to count and again to copy, because CopyToDataTable throws
                ' on an empty set; when no row matches, the full unfiltered table is kept.
                Sel_Count = CheckTestCheck.Select("[PD_CODE] IN ('" & sMainpdCode.Trim() & "') ").Count

                If Sel_Count > 0 Then
                    CheckTestCheck = CheckTestCheck.Select("[PD_CODE] IN ('" & sMainpdCode.Trim() & "') ").CopyToDataTable
                End If
            End If

            ' With no rows, no markup is written and the method returns an empty string.
            If CheckTestCheck.Rows.Count > 0 Then
                sb.Append("<table id='tblchecktest' border='0' style='width: 85%' class='RulledTable'>")
                '=================================================
                sb.Append("<tr style='background-color: #e3e3e3;'>")
                sb.Append("<td style='width: 5%; white-space: nowrap;'>")
                sb.Append("<input type='checkbox' id='chkMastSel' clientidmode='Static' checked='checked' onclick='SelectAllTest(this);' />")
                sb.Append("</td>")
                sb.Append("<td style='width: 30%;'>")
                sb.Append("<b>Test</b>")
                sb.Append("</td>")
                sb.Append("</tr>")
                sb.Append("<tbody>")

                For Each ChTest As DataRow In CheckTestCheck.Rows
                    Dim sStyl As String = ""
                    ' Tests whose TSC_ENTERED is "N" get a tinted row and, on the next line, a
                    ' hidden checkbox, while every other test starts checked, so only entered
                    ' tests are preselected.
                    If ChTest("TSC_ENTERED") = "N" Then
                        sStyl = "Style = 'background-color: rgba(136, 63, 181, 0.30);'"
                    End If

                    sb.Append("<tr " & sStyl & "><td>")
                    sb.Append("<input type='checkbox' id='ChkTest' class='chkAcc' runat='server'  " & IIf(ChTest("TSC_ENTERED") = "N", "style='display:none'", "checked='checked'") & " />")
                    sb.Append("</td>")
                    ' A DBNull description becomes an empty string before encoding.
                    sb.Append("<td style='font-size: 11px;'>" & HttpUtility.HtmlEncode(IIf(IsDBNull(ChTest("testDesc")), "", ChTest("testDesc"))) & "")
                    ' The hidden input next to each checkbox holds the row's tsc_pdcodesub, or an
                    ' empty value for DBNull.
                    sb.Append(" <input type='hidden'  id='hidpdcode' value=" & IIf(IsDBNull(ChTest("tsc_pdcodesub")), "", ChTest("tsc_pdcodesub")) & " /> </td></tr>")

                Next

                sb.Append("</tbody>")
                sb.Append("</table>")

            End If

            Return sb.ToString
        Catch ex As Exception
            Dim genfun As New GenFunction()
            genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")

            Return "Error Happens"
        Finally
        End Try
    End Function


    ' Check Preliminary Tble  function starts here 
    ''' <summary>
    ''' Bind Check Preliminary Table
    ''' </summary>
    <WebMethod()>
    Public Shared Function DrawCheckAllTblForPreliminary(paramData As Dictionary(Of String, String)) As String
        ' Same flow as DrawCheckAllTbl, except that BmcCnt is always empty, only
        ' double-verification tests are kept, and not-entered tests show an unchecked visible
        ' checkbox instead of a hidden one.
        Try
            Dim objLabResultBLL = New LabResultBLL()
            Dim CheckTestCheck As DataTable
            Dim sb As New StringBuilder

            If paramData("DblVeri") = "Y" Then
                CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), True, False, "")
            Else
                If paramData("ProResult") = "Y" Then
                    CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), False, True, "")
                Else
                    CheckTestCheck = objLabResultBLL.GetResultVerificationCheck(paramData("pdCode").Trim().Replace("'", "''").Replace(",", "','"), HttpContext.Current.Session("lbCode"), paramData("BmcSlno").Trim(), False, False, "")
                End If

            End If

            Dim sMainpdCode As String = paramData("mainpdCode").Trim().Replace("'", "''").Replace(",", "','")


            ' When no row has PDC_DOUBLEVERIFICATION 'Y', a new empty DataTable replaces the
            ' result; its zero row count short-circuits the AndAlso below, so its missing columns
            ' are never queried and an empty string is returned.
            If CheckTestCheck.Select("PDC_DOUBLEVERIFICATION='Y'").Count > 0 Then
                CheckTestCheck = CheckTestCheck.Select("PDC_DOUBLEVERIFICATION='Y'").CopyToDataTable()
            Else
                CheckTestCheck = New DataTable()
            End If

            If CheckTestCheck.Rows.Count > 0 AndAlso Not sMainpdCode = "" Then

                Dim Sel_Count As Integer

                Sel_Count = CheckTestCheck.Select("[PD_CODE] IN ('" & sMainpdCode.Trim() & "') ").Count

                If Sel_Count > 0 Then
                    CheckTestCheck = CheckTestCheck.Select("[PD_CODE] IN ('" & sMainpdCode.Trim() & "') ").CopyToDataTable
                End If
            End If

            If CheckTestCheck.Rows.Count > 0 Then
                sb.Append("<table id='tblchecktest' border='0' style='width: 85%' class='RulledTable'>")
                '=================================================
                sb.Append("<tr style='background-color: #e3e3e3;'>")
                sb.Append("<td style='width: 5%; white-space: nowrap;'>")
                sb.Append("<input type='checkbox' id='chkMastSel' clientidmode='Static' checked='checked' onclick='SelectAllTest(this);' />")
                sb.Append("</td>")
                sb.Append("<td style='width: 30%;'>")
                sb.Append("<b>Test</b>")
                sb.Append("</td>")
                sb.Append("</tr>")
                sb.Append("<tbody>")

                For Each ChTest As DataRow In CheckTestCheck.Rows
                    Dim sStyl As String = ""
                    If ChTest("TSC_ENTERED") = "N" Then
                        sStyl = "Style = 'background-color: rgba(136, 63, 181, 0.30);'"
                    End If

                    sb.Append("<tr " & sStyl & "><td>")
                    ' Unlike the full checklist, a not-entered test keeps a visible checkbox here
                    ' and is simply left unchecked.
                    sb.Append("<input type='checkbox' id='ChkTest' class='chkAcc' runat='server'  " & IIf(ChTest("TSC_ENTERED") = "N", "", "checked='checked'") & " />")
                    sb.Append("</td>")
                    sb.Append("<td style='font-size: 11px;'>" & HttpUtility.HtmlEncode(IIf(IsDBNull(ChTest("testDesc")), "", ChTest("testDesc"))) & "")
                    sb.Append(" <input type='hidden'  id='hidpdcode' value=" & IIf(IsDBNull(ChTest("tsc_pdcodesub")), "", ChTest("tsc_pdcodesub")) & " /> </td></tr>")

                Next

                sb.Append("</tbody>")
                sb.Append("</table>")

            End If

            Return sb.ToString
        Catch ex As Exception
            Dim genfun As New GenFunction()
            genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")

            Return "Error Happens"
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever the data layer returns, starting from "F"; an exception also gives "F" and
    ''' is not logged. As in DrawMachineValues, PdCode is passed before TestPdCode.
    ''' </summary>
    <WebMethod()>
    Public Shared Function UpdateMechineResultChanges(BmcSlno As String, TestPdCode As String, PdCode As String, Result As String, NormType As String, SmcSlno As String) As String
        Dim objResults As New LabResultBLL
        Dim SucssOrFal As String = "F"
        Try
            SucssOrFal = objResults.UpdateMechineResultChanges(BmcSlno, PdCode, TestPdCode, Result, NormType, SmcSlno)

            Return SucssOrFal

        Catch ex As Exception
            Return "F"
        Finally

        End Try

    End Function

    ''' <summary>
    ''' The list of dictionaries is handed to the data layer unchanged; any exception yields "F"
    ''' without being logged.
    ''' </summary>
    <WebMethod()>
    Public Shared Function UpdateMechineGroupResultChanges(DataArray As List(Of Dictionary(Of String, String))) As String
        Dim objResults As New LabResultBLL
        Dim SucssOrFal As String = "F"
        Try
            SucssOrFal = objResults.UpdateMechineGroupResultChanges(DataArray)

            Return SucssOrFal

        Catch ex As Exception
            Return "F"
        Finally

        End Try

    End Function

End Class
