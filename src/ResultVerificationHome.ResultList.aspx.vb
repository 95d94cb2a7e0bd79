Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.Services
Imports System.Text

Partial Public Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page

#Region "Web Methods"

    ''' <summary>
    ''' Builds the result-verification grid as one HTML string for the page to insert into its
    ''' markup. It first reads the user's menu rights from the session codes and turns them into
    ''' button styles and status-option flags. Next it builds an extra SQL condition from the
    ''' request dictionary and loads the test rows through one of four GetResultVerification modes.
    ''' The rows are then grouped by procedure: each procedure becomes a tbody with a header row and
    ''' one row per test, and each row carries its keys in data- attributes. Session expiry, an
    ''' empty result and an exception return a short message, an empty string and "Error Happens"
    ''' respectively.
    ''' </summary>
    <WebMethod()>
    Public Shared Function DrawResult(ByVal paramData As Dictionary(Of String, String)) As String

        Dim objLabResultBLL As New LabResultBLL
        ' Holds the rows loaded by GetResultVerification. If no row comes back, the whole table
        ' block below is skipped and the method returns the empty builder.
        Dim dt As New DataTable
        Dim sbTable As New StringBuilder
        Dim gn As New GenFunction

        ' Appending an empty string adds nothing, so a query with no rows makes the method return
        ' "" rather than an empty table.
        sbTable.Append("")

        Dim html As String = ""

        Try

            Dim objMenuBLL = New MenuBLL
            Dim dtAccessMenus As New DataTable
            ' The session check comes before any rights or data lookup. An expired session returns
            ' only the "Session Expires" div and makes no database call.
            If IsNothing(HttpContext.Current.Session("HoCode")) Then
                sbTable.Append("<div>Session Expires</div>")
                html = sbTable.ToString
                Return html
            End If

            ' Loads the menu rights once for the session's user. Every later permission test,
            ' including the RESULT_CHECKING tests inside the row loop, filters this same table
            ' instead of querying again.
            dtAccessMenus = objMenuBLL.GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "LR", "S", "")
            Dim cnt = 0

            cnt = 0
            Dim strStyleforButton = "display: none;"
            ' A right is granted when at least one menu row has the matching CMENU_UNIQUEID. The
            ' count only decides whether the edit icon in each row is shown or hidden through an
            ' inline display style.
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='EDITRESULT_INRESULTCHECK'").Count
            If cnt > 0 Then
                strStyleforButton = ""
            Else
                strStyleforButton = "display: none;"
            End If

            cnt = 0
            Dim EditDisable = "N"c
            ' EditDisable becomes 'P' when the provisional-result right exists and 'N' otherwise.
            ' It is written unchanged into the data-proResult attribute of every status select.
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='PROVI_RESULTMARK_INENTRY'").Count
            If cnt > 0 Then
                EditDisable = "P"c
            Else
                EditDisable = "N"c
            End If


            cnt = 0
            Dim strbtnstylePrint = "display: none;"
            ' With this right the block and unblock print icons are visible. Without it they are
            ' still emitted, but with display none.
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='RESULTPRNT_BLOCKORUNBLOCK'").Count
            If cnt > 0 Then
                strbtnstylePrint = ""
            Else
                strbtnstylePrint = "display: none;"

            End If

            cnt = 0
            Dim strResultCancel As String = ""
            ' These two flags decide whether the "Result Cancelled" and "Sample Cancelled" options
            ' are added to each status select. They are not used in addendum mode.
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='RESULT_ENTRY_CANCELLATION'").Count
            If cnt > 0 Then
                strResultCancel = "Y"
            Else
                strResultCancel = "N"
            End If
            cnt = 0
            Dim strSampCancel As String = ""
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='SAMPLE_CANCELLATION'").Count
            If cnt > 0 Then
                strSampCancel = "Y"
            Else
                strSampCancel = "N"
            End If

            cnt = 0
            Dim btnEdit As String = ""
            ' When this right is missing, btnEdit is 'N' and every lab technician text box is
            ' rendered disabled.
            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='ALOW_LABTECHN_EDIT_VERIFICATION'").Count
            If cnt > 0 Then
                btnEdit = "Y"
            Else
                btnEdit = "N"
            End If


            gn.CheckSession()
            Dim delimiters As Char() = New Char() {","c}
            ' Strips trailing commas from the group codes and writes the trimmed value back into
            ' the caller's dictionary. For example, "G1,G2," becomes "G1,G2" before it is passed
            ' on.
            paramData.Item("pg_Code") = paramData.Item("pg_Code").ToString.TrimEnd(delimiters)
            Dim strCondition As String = ""

            ' The sample filter is added only when a sample number is given. Single quotes are
            ' doubled so that the value stays inside its SQL string literal.
            If paramData.Item("SampNo").Trim.Length > 0 Then
                strCondition = " and testresult.SMC_SLNO='" + paramData.Item("SampNo").Trim.Replace("'", "''") + "'"
            End If

            ' An empty value or "Both" adds no machine-result filter. Any other value is compared
            ' with NVL(TSC_MACHINERESULT,'N'), so rows with a null flag match the value 'N'.
            If paramData.Item("InterfaceResult").Trim.Length > 0 And paramData.Item("InterfaceResult").Trim <> "Both" Then
                strCondition = strCondition + " and NVL (TSC_MACHINERESULT, 'N')='" + paramData.Item("InterfaceResult").Trim.Replace("'", "''") + "' "
            End If

            ' The three modes are checked in the order DblVeri, ProResult, Addendum, and the first
            ' one equal to "Y" wins. Only one of the three Boolean arguments is ever True, and
            ' with none set all three are False.
            If paramData.Item("DblVeri") = "Y" Then

                dt = objLabResultBLL.GetResultVerification(paramData.Item("pg_Code").Trim, HttpContext.Current.Session("lbCode"), strCondition, "", paramData.Item("BillNo").Trim, paramData.Item("Pt_No").Trim, True, False, False, "")
            ElseIf paramData.Item("ProResult") = "Y" Then
                dt = objLabResultBLL.GetResultVerification(paramData.Item("pg_Code").Trim, HttpContext.Current.Session("lbCode"), strCondition, "", paramData.Item("BillNo").Trim, paramData.Item("Pt_No").Trim, False, True, False, "")
            ElseIf paramData.Item("Addendum") = "Y" Then

                dt = objLabResultBLL.GetResultVerification(paramData.Item("pg_Code").Trim, HttpContext.Current.Session("lbCode"), strCondition, "", paramData.Item("BillNo").Trim, paramData.Item("Pt_No").Trim, False, False, True, "")
            Else
                dt = objLabResultBLL.GetResultVerification(paramData.Item("pg_Code").Trim, HttpContext.Current.Session("lbCode"), strCondition, "", paramData.Item("BillNo").Trim, paramData.Item("Pt_No").Trim, False, False, False, "")
            End If

            If dt.Rows.Count > 0 Then
                Dim dataView As New DataView(dt)
                ' dtProce holds one distinct row per procedure in each bill and count, and it
                ' drives the outer loop. headBill holds the distinct bills, but only its first row
                ' feeds the header buttons.
                Dim dtProce As DataTable = dataView.ToTable(True, "pd_code", "PDC_GROUP", "bmc_slno", "MainProcedure", "bmc_cnt", "bm_no", "BDN_REFUNDAMT", "pt_no")
                Dim headBill As DataTable = dataView.ToTable(True, "bmc_slno", "bm_no", "pt_no")
                ' The header has 15 cells, and each test row below must also emit 15 cells so that
                ' the columns line up.
                sbTable.Append("<table id='tblVerification' cellpading='2' cellspacing='0' style='width:100%;margin: 0px;padding: 0px;border: 1px solid rgb(192, 232, 247);' class='CommonTable'>")
                sbTable.Append("<thead style='background-color:  rgb(189, 189, 189);'>")


                sbTable.Append("<tr>")
                sbTable.Append("<td>Sample#</td>")
                sbTable.Append("<td>Sub Procedure</td>")
                sbTable.Append("<td>Test</td>")
                sbTable.Append("<td>Result</td>")
                sbTable.Append("<td>Unit</td>")
                sbTable.Append("<td style='padding-left: 20px;'>Normal Values</td>")
                sbTable.Append("<td style='padding-left: 20px;'>Panic Range</td>")


                sbTable.Append("<td></td>")
                sbTable.Append("<td></td>")
                sbTable.Append("<td>Lab Technician</td>")
                Dim strPDCode1 As String = ""
                ' Collects the sub-procedure code of every loaded row, duplicates included, joined
                ' by commas. The Status header gets the list with its trailing comma removed,
                ' while the SMS and WhatsApp icons later receive it with the trailing comma kept.
                For Each row1 As Object In dt.Rows
                    strPDCode1 = strPDCode1 & row1("TSC_PDCODESUB") & ","
                Next
                sbTable.Append("<td data-pdCode='" + strPDCode1.Trim.TrimEnd(delimiters) + "' >Status&nbsp;")
                cnt = 0
                ' The verify-all and unverify-all bill icons are added only with the
                ' RESULT_CHECKING right. The preliminary-check, print and mail icons that follow
                ' are always added.
                cnt = dtAccessMenus.Select("CMENU_UNIQUEID='RESULT_CHECKING'").Count
                If cnt > 0 Then
                    ' All bill-level icons read headBill.Rows(0), so when several bills are
                    ' loaded, the header actions carry only the first bill's serial number.
                    sbTable.Append(" <img src='../img/PrintSelected.png'  alt='Check All procedure' style='height: 13px;top: 2px;padding:3.5px;' class='BtnCheckALL NewButton' data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "' title='Verify all procedures under this bill'>&nbsp;<img src='../img/PrintUnSelected.jpg'  alt='Unverify all procedure under this bill' style='height: 13px;top: 2px;padding:3.5px;display:none;' class='BtnUnCheckALL NewButton' data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "' title='Unverify all procedure under this bill'>&nbsp;")
                End If
                sbTable.Append("<img src='../img/PreVerificaion.png'  alt='Preliminary Check' style='height: 13px;top: 2px;padding:3.5px;' class='BtnPreCheckALL NewButton' data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "' title='Preliminary Check Under this bill'>&nbsp;<img src='../img/print.png' data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "'  alt='UnCheck All procedure' style='height: 13px;top: 2px;padding:3.5px' class='BtnPrintALL NewButton' title='Print all selected procedure under this bill'>")
                sbTable.Append("&nbsp;<img src='../LabResult/img/Mail.png'  alt='Mail Result' style='height: 13px;top: 2px;padding:3.5px;' class='BtnSendMail NewButton' data-Ptno='" & headBill.Rows(0)("pt_no") & "' data-BmNo='" & headBill.Rows(0)("bm_no") & "'  data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "' title='Mail all procedure to patient' />")

                ' The SMS and WhatsApp icons depend only on flags passed in the request. The
                ' WhatsApp icon takes the mobile number and the encoded patient name from the
                ' first data row.
                If paramData.Item("smsparam") = "Y" Then
                    sbTable.Append("&nbsp;<img src='../LabResult/img/LBSMS.png'  alt='Mail Result' style='height: 15px;top: 2px;padding:2px;' class='BtnSendSMS NewButton' data-Ptno='" & headBill.Rows(0)("pt_no") & "' data-BmNo='" & headBill.Rows(0)("bm_no") & "'  data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "'  data-pdcode='" & strPDCode1 & "' title='Send Result Ready SMS' />")
                End If
                If paramData.Item("digitalbill") = "Y" Then
                    sbTable.Append("&nbsp;<img src='../img/Whatsapp.png'  alt='Whatsapp' style='height: 15px;top: 2px;padding:2px;' class='BtnWhatsapp NewButton' data-Ptno='" & headBill.Rows(0)("pt_no") & "' data-BmNo='" & headBill.Rows(0)("bm_no") & "'  data-Bmcslno='" & headBill.Rows(0)("bmc_slno") & "'  data-pdcode='" & strPDCode1 & "' data-mobno='" & dt.Rows(0)("BMC_MOBILENO").ToString & "' data-ptname='" & HttpUtility.HtmlEncode(dt.Rows(0)("ptc_name").ToString) & "' title='Whatsapp Result' />")

                End If
                sbTable.AppendLine("</td>")
                sbTable.Append("<td>&nbsp;</td>")
                sbTable.Append("<td>Hide Result</td>")
                sbTable.Append("<td>&nbsp;</td>")
                sbTable.Append("<td>&nbsp;</td>")
                sbTable.Append("</tr>")
                sbTable.Append("</thead>")

                For Each row As DataRow In dtProce.Rows
                    ' Each procedure gets its own tbody, so the group-level controls can be
                    ' located within one procedure's rows.
                    sbTable.Append("<tbody>")
                    Dim strGrouping = ""
                    Dim PartialrefundImg = ""

                    ' A positive refund amount on the procedure adds the partial-refund marker
                    ' beside the main procedure name.
                    If CDbl(row("BDN_REFUNDAMT")) > 0 Then
                        PartialrefundImg = "<img src='../LabResult/img/PartialRefund.png' style='float:right;'  title='Partial Refund Indication' />"
                    End If
                    ' The group edit cell appears only for a grouped procedure in which at least
                    ' one test of that bill has TSC_ENTERED equal to 'J'.
                    If row("PDC_GROUP") = "Y" And dt.Select("pd_code='" & row("PD_CODE") & "' and bmc_slno='" & row("bmc_slno") & "' and TSC_ENTERED='J'").Count > 0 Then
                        strGrouping = "<td colspan='2' style='background-color: white;white-space: pre-wrap;'><span style='color: #39257b;vertical-align: -webkit-baseline-middle;'>Edit Group Result</span><img title='Edit Group Result' data-GroupProcedure='" & HttpUtility.HtmlEncode(row("MainProcedure")) & "' data-bmcSlno='" & row("bmc_slno") & "'  data-PdCode='" & row("PD_CODE") & "' data-bm_no='" & row("bm_no") & "' style='margin-top: -10px;height: 15px;float: right;margin-right: 3px;' src='../img/Tool-Edit.png' class='NewButton imgMechineGroupEdit' /></td>"
                    End If

                    Dim strGroup = ""
                    ' This filter always matches at least the row that produced the current
                    ' dtProce entry, so CopyToDataTable has a first row to read. The group verify
                    ' and unverify controls are built only when that row's PDC_GROUP is 'Y'.
                    If dt.Select("pd_code='" & row("PD_CODE") & "' and bmc_cnt='" & row("bmc_cnt") & "'").CopyToDataTable.Rows(0)("PDC_GROUP") = "Y" Then
                        strGroup = "<div class='DivCheck'><span class='Spncheck' style='color: #39257b;'>Verify all results under this group</span><img src='../img/Approved.png' data-bmcSlno='" & row("bmc_slno") & "'  data-PdCode='" & row("PD_CODE") & "' data-bm_no='" & row("bm_no") & "' data-bmccnt='" & row("bmc_cnt") & "' alt='Verify all procedures under this group' style='height: 9px;top: 3px;margin-left: 2px;' class='BtnCheckGroup NewButton' data-bmcslno='' title='Verify all procedures under this grou' /></div>"
                        strGroup = strGroup & "<div style='display:none;' class='DivUnCheck'><span  class='SpnUncheck' style='color: #39257b;'>Unverify all procedure under this group</span><img src='../Img/Clear.png' data-bmcSlno='" & row("bmc_slno") & "'  data-PdCode='" & row("PD_CODE") & "' data-bm_no='" & row("bm_no") & "' data-bmccnt='" & row("bmc_cnt") & "' alt='Unverify all procedures under this group' style='    height: 16px;top: 3px;margin-left: 3px;padding: 1px;' class='BtnUnCheckGrop NewButton'   title='Unverify all procedure under this group' /></div>"

                    End If

                    ' The procedure header row puts the main procedure name in a cell spanning 11
                    ' columns. The name is taken from the first row with that procedure code. The
                    ' group controls go in the following cell, and the group edit cell is appended
                    ' last when it was built.
                    sbTable.Append("<tr><td style='background-color: white ! important;height: 25px;' colspan='11'><span class='SpanStyle' style='position:relative;float:left;'><span style='color: #A97D00;'>Main Procedure : </span>" & HttpUtility.HtmlEncode(dt.Select("pd_code='" & row("PD_CODE") & "'").CopyToDataTable.Rows(0)("MainProcedure")) & PartialrefundImg & "</span><label class='LblSave Info' style='margin-left: 8%;font-weight: bold;'></label></td><td style='background-color: white ! important;'>" & strGroup & "</td><td style='background-color: white ! important;' ></td ><td style='background-color: white;'></td>" & strGrouping & "</tr>")
                    Dim iIndex As Integer = 0

                    ' Lists the tests of this procedure for this bill and count, ordered by
                    ' tgn_no. iIndex numbers them from 1 for the text box ids, and it restarts for
                    ' each procedure.
                    For Each dr As DataRow In dt.Select("pd_code='" & row("PD_CODE") & "' and bmc_cnt='" & row("bmc_cnt") & "' and bmc_slno='" & row("bmc_slno") & "'", "tgn_no asc")
                        iIndex += 1
                        Dim strForm = ""
                        ' strType stays "C" unless pdc_normtype is "N". Throughout the row, "C"
                        ' selects the character rendering of result and ranges, and any other
                        ' value selects the numeric rendering.
                        Dim strType As String = "C"
                        If IsDBNull(dr("pdc_normtype")) = False Then
                            If dr("pdc_normtype") = "N" Then
                                strType = dr("pdc_normtype") = "N"
                            End If
                        End If

                        ' strForm holds the outside-test icon and its remark box. It is emitted
                        ' only later, in the icon cell, and only for procedures that need double
                        ' verification.
                        If dr("TSC_TESTOUTSIDE") = "Y" Then
                            strForm = "<img src='../LabResult/Img/OutSideTest.png' id='outSideTest' style='float:right;' /> <div id='Dialogdiv'  style='position: absolute; z-index: 1; padding: 0.3em; left: 851px; float: right; height: 86px; width: 11%; border: 2px solid rgb(255, 170, 127); display: none; background: rgb(255, 255, 255);'><label id='lblRemarkText'></label></div>"

                        End If

                        Dim BMD_DATE As String = ""
                        If IsDBNull(dr("BMD_COLL")) = False Then
                            ' The collection time is formatted with the invariant culture so the
                            ' data attribute has a fixed layout. For example, it looks like
                            ' "05/03/2024 02:07:09 PM" whatever the server culture. It stays empty
                            ' when the column is null.
                            BMD_DATE = CDate(dr("BMD_COLL")).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture)

                        End If
                        Dim strEdit = ""
                        ' The Fcalc class marks a row as formula-calculated. This uses the same
                        ' three conditions that, further down, produce the formula icon in the
                        ' normal-values cell.
                        If dr("pdc_viewinchecking") = "Y" Then
                            If IsDBNull(dr("PDC_FORMULA")) = False And dr("PDC_NORMTYPE") = "N" Then
                                strEdit = "Fcalc"
                            End If
                        End If
                        Dim checkAbsent = ""
                        ' A test that has not been entered is tinted. The same 'N' state also
                        ' disables its status select, its lab technician box and its block-print
                        ' icon.
                        If dr("TSC_ENTERED") = "N" Then
                            checkAbsent = "Style = 'background-color: rgba(136, 63, 181, 0.30);'"
                        End If
                        ' The row's data- attributes repeat its bill, patient, procedure, test and
                        ' sample keys. Free-text fields such as names and remarks are
                        ' HTML-encoded, while code fields are inserted as they are.
                        sbTable.Append("<tr class='ContentClass " & strEdit & "'  " & checkAbsent & " data-entered='" & dr("TSC_ENTERED") & "'  data-DblVeri='" & dr("PDC_DOUBLEVERIFICATION") & "'  data-Bmno='" & dr("bm_no") & "' data-ptno='" & dr("Pt_no") & "' data-TestDate='" & BMD_DATE & "'  data-BmdDate='" & CDate(dr("BMD_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "' data-pdcode='" & dr("Pd_Code") & "' data-test='" & dr("TSC_PDCODESUB") & "' data-type='" & dr("PDC_REPTYPE") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-namemainproc='" & HttpUtility.HtmlEncode(dr("pdc_desc")) & "' data-bmcslno='" & dr("bmc_slno") & "'  data-SmcSlno='" & dr("smc_slno") & "' data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "'  data-remark='" & HttpUtility.HtmlEncode(dr("TESTOUTSIDEREMARKS")) & "' data-smcslno='" & (If(Not IsDBNull(dr("SMC_SLNO")), dr("SMC_SLNO").ToString, "")) & "' data-pdcgroup='" & dr("PDC_GROUP") & "' data-pdcodemain='" & (If(Not IsDBNull(dr("TSC_MAIN_PDCODESUB")), dr("TSC_MAIN_PDCODESUB").ToString, "")) & "' >")
                        Dim datasub = dr("Subprocedure")


                        sbTable.Append("<td class='EnableSelection' >" & (If(Not IsDBNull(dr("SMC_SLNO")), dr("SMC_SLNO").ToString, "")) & "</td>")
                        sbTable.Append("<td class='TextHidden' title='" & HttpUtility.HtmlEncode(datasub) & "'>" & HttpUtility.HtmlEncode(datasub) & "</td>")
                        Dim datatest = dr("testDesc")

                        sbTable.Append("<td class='EnableSelection TextHidden'  title='" & HttpUtility.HtmlEncode(datatest) & "'>" & HttpUtility.HtmlEncode(datatest) & "</td>")

                        If strType = "C" Then
                            ' A character result shows "--" when it is null. Otherwise it shows
                            ' the text result, followed by the result symbol after a space when a
                            ' symbol exists.
                            If IsDBNull(dr("TSC_RESULT")) = True Then
                                sbTable.Append("<td>--</td>")
                            Else
                                sbTable.Append("<td><span class='ResultValue'>")
                                If IsDBNull(dr("TSC_RESULTSYMBOL")) = False Then
                                    sbTable.Append(dr("TSC_RESULT") & " " & dr("TSC_RESULTSYMBOL"))
                                Else
                                    sbTable.Append(dr("TSC_RESULT"))
                                End If
                                sbTable.Append("</span></td>")
                            End If

                        Else
                            ' A numeric result defaults to "0.0" when TSN_RESULT is null. When
                            ' rounding is enabled, it is formatted to PDN_RESULTROUND places
                            ' without digit grouping, so 12.3456 with 2 places shows "12.35".
                            ' Without rounding it uses 3 places and shows "12.346".
                            Dim strValue = "0.0"
                            Dim strIsResultround As String = "N"
                            If IsDBNull(dr("PDC_RESULTROUND")) = False Then
                                strIsResultround = dr("PDC_RESULTROUND")
                            End If

                            If strIsResultround = "Y" Then
                                If IsDBNull(dr("TSN_RESULT")) = False Then
                                    strValue = FormatNumber(CDec(Val(dr("TSN_RESULT"))), CInt(Val(dr("PDN_RESULTROUND"))), , , TriState.False)
                                End If
                            Else
                                If IsDBNull(dr("TSN_RESULT")) = False Then
                                    strValue = FormatNumber(CDec(Val(dr("TSN_RESULT"))), 3, , , TriState.False)
                                End If
                            End If
                            If IsDBNull(dr("TSC_RESULTSYMBOL")) = False Then
                                sbTable.Append("<td><span class='ResultValue'>")
                                sbTable.Append(strValue.ToString & " " & dr("TSC_RESULTSYMBOL"))
                                sbTable.Append("</span></td>")
                            Else
                                sbTable.Append("<td style=''><span class='ResultValue'>")
                                sbTable.Append(strValue)
                                sbTable.Append("</span></td>")
                            End If

                        End If


                        ' The unit cell is always emitted, and it is left blank when there is no
                        ' unit, so the column count stays fixed.
                        If IsDBNull(dr("TSC_UNITS")) = False Then
                            sbTable.Append("<td>")
                            sbTable.Append(dr("TSC_UNITS"))
                            sbTable.Append("</td>")
                        Else
                            sbTable.Append("<td>")
                            sbTable.Append(" </td>")
                        End If

                        ''''========calculate from norm for character test
                        Dim strEditForm = ""
                        ' The formula icon is built only when the procedure is viewable in
                        ' checking, has a formula and uses numeric norms. It is appended inside
                        ' the normal-values cell, not in a column of its own.
                        If dr("pdc_viewinchecking") = "Y" Then
                            If IsDBNull(dr("PDC_FORMULA")) = False And dr("PDC_NORMTYPE") = "N" Then

                                strEditForm = "<img  src='../img/Formula.png' style='top: 2px;float:right;padding: 3px;'  data-Formula='" & dr("PDC_FORMULA") & "'   data-entered='" & dr("TSC_ENTERED") & "'   data-Bmno='" & dr("bm_no") & "' data-ptno='" & dr("Pt_no") & "' data-TestDate='" & BMD_DATE & "'  data-BmdDate='" & CDate(dr("BMD_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "' data-pdcode='" & dr("Pd_Code") & "' data-test='" & dr("TSC_PDCODESUB") & "' data-type='" & dr("PDC_REPTYPE") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-namemainproc='" & HttpUtility.HtmlEncode(dr("pdc_desc")) & "' data-bmcslno='" & dr("bmc_slno") & "' data-SmcSlno='" & dr("smc_slno") & "' data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' alt='Calculate Formula ' class='btnFormulaCalculation NewButton' title='Calculate result with Formula-" & dr("PDC_FORMULA") & "'>"

                            End If
                        End If
                        Dim PanicFrom As Double = 0
                        Dim PanicTo As Double = 0
                        Dim NormalFrom As Double = 0
                        Dim NormalTo As Double = 0
                        ' The panic and normal bounds are rounded with the same digit rule as the
                        ' result, and null bounds become 0. Because the formatted text is stored
                        ' back into a Double, trailing zeros are dropped, so 10.50 with 2 places
                        ' prints as 10.5.
                        If dr("PDC_RESULTROUND") = "Y" Then
                            PanicFrom = FormatNumber(CDec(Val(IIf(IsDBNull(dr("PANIC_FROM")), 0, dr("PANIC_FROM")))), CInt(Val(dr("PDN_RESULTROUND"))), , , TriState.False)
                            PanicTo = FormatNumber(CDec(Val(IIf(IsDBNull(dr("PANIC_TO")), 0, dr("PANIC_TO")))), CInt(Val(dr("PDN_RESULTROUND"))), , , TriState.False)
                            ' The numeric normal range is worked out only for non-character tests.
                            ' Character tests show the TSC_NORMAL text instead.
                            If strType <> "C" Then
                                Dim FromNorm As Double = 0
                                Dim ToNorm As Double = 0
                                If IsDBNull(dr("TSN_FROM_NORM")) = False Then
                                    FromNorm = dr("TSN_FROM_NORM")
                                End If
                                If IsDBNull(dr("TSN_TO_NORM")) = False Then
                                    ToNorm = dr("TSN_TO_NORM")
                                End If
                                NormalFrom = FormatNumber(CDec(Val(FromNorm)), CInt(Val(dr("PDN_RESULTROUND"))), , , TriState.False)
                                NormalTo = FormatNumber(CDec(Val(ToNorm)), CInt(Val(dr("PDN_RESULTROUND"))), , , TriState.False)
                            End If
                        Else
                            PanicFrom = FormatNumber(CDec(Val(IIf(IsDBNull(dr("PANIC_FROM")), 0, dr("PANIC_FROM")))), 3, , , TriState.False)
                            PanicTo = FormatNumber(CDec(Val(IIf(IsDBNull(dr("PANIC_TO")), 0, dr("PANIC_TO")))), 3, , , TriState.False)
                            If strType <> "C" Then
                                Dim FromNorm As Double = 0
                                Dim ToNorm As Double = 0
                                If IsDBNull(dr("TSN_FROM_NORM")) = False Then
                                    FromNorm = dr("TSN_FROM_NORM")
                                End If
                                If IsDBNull(dr("TSN_TO_NORM")) = False Then
                                    ToNorm = dr("TSN_TO_NORM")
                                End If
                                NormalFrom = FormatNumber(CDec(Val(FromNorm)), 3, , , TriState.False)
                                NormalTo = FormatNumber(CDec(Val(ToNorm)), 3, , , TriState.False)
                            End If
                        End If

                        If strType = "C" Then
                            ' For character tests, the tooltip and the cell text both come from
                            ' TSC_NORMAL, and the cell shows "--" when it is null.
                            sbTable.Append("<td  title='Normal Range:&nbsp;" & HttpUtility.HtmlEncode(dr("TSC_NORMAL")) & "' style='line-height:20px;padding-left:20px;'>")

                            If dr("PDC_NORMTYPE") = "N" Then
                                ' With numeric norms, the abnormal marker needs a result and at
                                ' least one nonzero bound. For example, with bounds 4 to 10, a
                                ' result of 12 exceeds TSN_TO_NORM and gets the 'A' marker, while
                                ' a result of 7 gets none.
                                If IsDBNull(dr("TSN_RESULT")) = False AndAlso (IIf(IsDBNull(dr("TSN_FROM_NORM")), 0, dr("TSN_FROM_NORM")) <> 0 Or IIf(IsDBNull(dr("TSN_TO_NORM")), 0, dr("TSN_TO_NORM")) <> 0) Then


                                    If IsDBNull(dr("TSN_FROM_NORM")) = False AndAlso dr("TSN_RESULT") < dr("TSN_FROM_NORM") Then
                                        sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")
                                    End If
                                    If IsDBNull(dr("TSN_TO_NORM")) = False AndAlso dr("TSN_RESULT") > dr("TSN_TO_NORM") Then
                                        sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")
                                    End If
                                End If
                            ElseIf dr("TSC_ABNORMAL") = "Y" Then
                                sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend LGShadow' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")
                            End If
                            sbTable.Append(IIf(IsDBNull(dr("TSC_NORMAL")), "--", dr("TSC_NORMAL")) & "" & strEditForm & "</td>")
                        Else
                            ' The numeric range is shown both in the tooltip and as the cell text
                            ' "from to to", using the rounded values.
                            sbTable.Append("<td  title='Normal Range:&nbsp;" & NormalFrom & "&nbsp;to&nbsp;" & NormalTo & "' style='line-height:20px;padding-left:20px;'>")

                            If dr("PDC_NORMTYPE") = "N" Then

                                ' This is the same bound test as for character tests. A null bound
                                ' is treated as 0 only when checking whether any range exists, and
                                ' each side is compared only when its own bound is present.
                                If IsDBNull(dr("TSN_RESULT")) = False AndAlso (IIf(IsDBNull(dr("TSN_FROM_NORM")), 0, dr("TSN_FROM_NORM")) <> 0 Or IIf(IsDBNull(dr("TSN_TO_NORM")), 0, dr("TSN_TO_NORM")) <> 0) Then


                                    If IsDBNull(dr("TSN_FROM_NORM")) = False AndAlso dr("TSN_RESULT") < dr("TSN_FROM_NORM") Then

                                        sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")

                                    End If
                                    If IsDBNull(dr("TSN_TO_NORM")) = False AndAlso dr("TSN_RESULT") > dr("TSN_TO_NORM") Then

                                        sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")

                                    End If
                                End If
                            ElseIf dr("TSC_ABNORMAL") = "Y" Then
                                sbTable.Append("<div id='DivAbnormal' title='Result Is Abnormal' class=' Abnormal Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >A</div>")
                            End If
                            sbTable.Append(NormalFrom & "&nbsp;to&nbsp;" & NormalTo & "" & strEditForm & "</td>")

                        End If

                        sbTable.Append("<td style='line-height:20px;padding-left:20px;'>")
                        ' The 'P' marker follows the stored TSC_PANIC flag. The panic range text
                        ' is printed only for non-character tests, and character tests get "--".
                        If dr("TSC_PANIC") = "Y" Then
                            sbTable.Append("<div id='DivPanic' title='Result Is Panic' class=' Panic Legend' style='padding: 3px;line-height: 14px; margin-right: 2px;margin-left:-20px' >P</div>")
                        End If
                        If strType <> "C" Then
                            sbTable.Append(PanicFrom & "&nbsp;to&nbsp;" & PanicTo)
                        Else
                            sbTable.Append("--")
                        End If
                        sbTable.Append("</td>")
                        ''--Procedure Remarks
                        If IsDBNull(dr("Pt_no")) = False Then
                            ' Procedure remarks are fetched with a separate LabResultBLL call for
                            ' every test row that has a patient number. The first remark is
                            ' converted to proper case and encoded into the icon's data attribute.
                            Dim dasProcde As DataTable = New Cylaza.Mediware.CAS.Domain.LabResultBLL().GetProcedureremarks(dr("bmc_slno"), dr("Pt_no"), dr("Pd_Code"))
                            ' A missing patient number, no remark row, or a null remark each still
                            ' emits an empty cell, which keeps the 15-column layout.
                            If dasProcde.Rows.Count > 0 Then
                                If IsDBNull(dasProcde.Rows(0)("REMARKS")) = False Then
                                    Dim strProceRem = StrConv(dasProcde.Rows(0)("REMARKS").ToString(), VbStrConv.ProperCase).ToString()
                                    sbTable.Append("<td  title='Procedure Remarks'><img  src='../img/Procedure.png' id='btnproremarks' class='btnproremarks' style='top: 4px;float:right;'    data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-remarks='" & HttpUtility.HtmlEncode(strProceRem) & "'  title='Procedure Remarks'></td>")
                                Else
                                    sbTable.Append("<td ></td>")
                                End If

                            Else
                                sbTable.Append("<td ></td>")
                            End If

                        Else
                            sbTable.Append("<td ></td>")
                        End If
                        ' The advice icon appears only when TSC_ADVICE is present, and it carries
                        ' the HTML-encoded advice text with the test keys.
                        If IsDBNull(dr("TSC_ADVICE")) = False Then
                            sbTable.Append("<td  title='Advice'><img  src='../Radiology/img/remarksIcon.png' id='btnadvice' class='btnadvice' style='top: 4px;float:right;'    data-Bmno='" & dr("bm_no") & "' data-pdcode='" & dr("Pd_Code") & "' data-test='" & dr("TSC_PDCODESUB") & "' data-bmcslno='" & dr("bmc_slno") & "' data-SmcSlno='" & dr("smc_slno") & "' data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-advice='" & HttpUtility.HtmlEncode(dr("TSC_ADVICE")) & "'  title='Advice'></td>")
                        Else
                            sbTable.Append("<td ></td>")
                        End If

                        Dim strlbCode = "", strLbDesc = ""
                        ' The lab technician code and description default to empty strings when
                        ' null. The code goes into data-ltCode and the encoded description becomes
                        ' the box's value.
                        If IsDBNull(dr("lt_code")) = False Then
                            strlbCode = dr("lt_code").ToString
                        End If
                        If IsDBNull(dr("LTC_DESC")) = False Then
                            strLbDesc = dr("LTC_DESC").ToString
                        End If
                        Dim strDisEntered = ""

                        If dr("TSC_ENTERED") = "N" Then
                            strDisEntered = "disabled='disabled'"
                        End If
                        Dim strbtnEdit = ""
                        If btnEdit = "N" Then
                            strbtnEdit = "disabled='disabled'"
                        End If
                        ' A non-entered test disables the lab technician box even when the user
                        ' holds the edit right.
                        If strDisEntered.Trim.Length > 0 Then
                            strbtnEdit = "disabled='disabled'"
                        End If

                        sbTable.Append("<td><input type='text'  " & strbtnEdit & " onfocus='this.select();'  class='txtLbDesc' id='txtLbDesc" & iIndex & "' style='width: 91%;'  data-ltCode='" & strlbCode.Trim & "' value='" & HttpUtility.HtmlEncode(strLbDesc) & "' /></td>")

                        ' data-old keeps the stored TSC_CHECKED value next to the select, so the
                        ' stored status travels with the row. The select is disabled for tests
                        ' that have not been entered.
                        sbTable.Append("<td><select style='width:110px;' id='SelectStatus' " & strDisEntered & " data-proResult='" & EditDisable & "' data-old='" & dr("TSC_CHECKED").ToString.Trim & "'  class='Select'>")
                        ' In addendum mode the stored status is ignored. Only "Not Checked", which
                        ' is preselected, and "Checked Ok" are offered.
                        If paramData.Item("Addendum") = "Y" Then

                            sbTable.Append("<option selected value='N'>Not Checked</option>")
                            sbTable.Append("<option value='Y'>Checked Ok</option>")

                        Else
                            If dr("TSC_CHECKED").ToString.Trim = "N" Then
                                sbTable.Append("<option selected value='N'>Not Checked</option>")
                            Else
                                sbTable.Append("<option  value='N'>Not Checked</option>")
                            End If

                            ' "Preliminary Check" is offered only for procedures that need double
                            ' verification, and it is preselected when the stored status is 'F'.
                            If dr("PDC_DOUBLEVERIFICATION") = "Y" Then
                                If dr("TSC_CHECKED").ToString.Trim = "F" Then
                                    sbTable.Append("<option selected value='F'>Preliminary Check</option>")
                                Else
                                    sbTable.Append("<option  value='F'>Preliminary Check</option>")
                                End If
                            End If
                            cnt = 0
                            cnt = dtAccessMenus.Select("CMENU_UNIQUEID='RESULT_CHECKING'").Count
                            ' "Checked Ok" requires the RESULT_CHECKING right. For single
                            ' verification it is offered from status 'N' or 'P'; for double
                            ' verification it is offered only after status 'F'. For example, a
                            ' double-verification test still at 'N' must first pass the
                            ' preliminary check.
                            If cnt > 0 Then
                                If Not dr("PDC_DOUBLEVERIFICATION") = "Y" Then
                                    If dr("TSC_CHECKED").ToString.Trim = "N" Or dr("TSC_CHECKED").ToString.Trim = "P" Then
                                        sbTable.Append("<option value='Y'>Checked Ok</option>")

                                    End If
                                ElseIf dr("PDC_DOUBLEVERIFICATION") = "Y" Then
                                    If dr("TSC_CHECKED").ToString.Trim = "F" Then
                                        sbTable.Append("<option value='Y'>Checked Ok</option>")
                                    End If
                                End If
                            End If

                            ' "Provisional Result" is always offered outside addendum mode, and it
                            ' is preselected when the stored status is 'P'.
                            If dr("TSC_CHECKED").ToString.Trim = "P" Then
                                sbTable.Append("<option selected value='P' >Provisional Result</option>")
                            Else
                                sbTable.Append("<option value='P'>Provisional Result</option>")
                            End If

                            If strResultCancel = "Y" Then
                                sbTable.Append("<option value='W'>Result Cancelled</option>")
                            End If
                            If strSampCancel.Trim = "Y" Then
                                ' "Sample Cancelled" needs both the cancellation right and a
                                ' sample number on the row.
                                If Not IsDBNull(dr("SMC_SLNO")) Then
                                    sbTable.Append("<option value='X'>Sample Cancelled</option>")
                                End If

                            End If
                        End If

                        sbTable.Append("</select></td>")

                        sbTable.Append("<td style='width:5%;'>")
                        ' This compares with "N" exactly, so an Addendum value other than "Y" or
                        ' "N" gets the normal status options above but none of these icons. The
                        ' icon cell itself is still emitted.
                        If paramData.Item("Addendum") = "N" Then


                            If dr("PDC_DOUBLEVERIFICATION") = "Y" Then

                                sbTable.Append("<div  title='Double Verification Required' class='DblVeri Legend LGShadow'>D</div>")
                                sbTable.Append(strForm)

                            End If
                            ' A machine-result row carries the HTML-encoded HeadID from the
                            ' request, together with the test keys, in the machine icon's
                            ' attributes.
                            If dr("TSC_MACHINERESULT") = "Y" Then
                                sbTable.Append("<div  data-HeadId='" & HttpUtility.HtmlEncode(paramData.Item("HeadID")) & "'  data-TestName='" & HttpUtility.HtmlEncode(dr("testDesc")) & "'  data-PdCode='" & dr("PD_CODE") & "'    data-TestPdCode='" & dr("TSC_PDCODESUB") & "' data-BmcSlno='" & dr("BMC_SLNO") & "'  data-SmcSlno='" & dr("SMC_SLNO") & "'  title='Machine Result indication' class='MechineResult' style='background-color: rgb(255, 255, 255);    width: 15px;    padding-right: 4px;height: 10px;float: left;    margin-left: -1px;    margin-top: 0px;'><img src='Img/Mechine.png' style='height: 16px;margin-top: -8px;margin-left: 6px;width: 17px;' class='NewButton' title='Machine Result indication' /></div>")
                            End If
                        End If


                        sbTable.Append("</td>")
                        '============================== Edit ====================================================================
                        Dim checked = ""
                        Dim ResHid = ""
                        ' Outside addendum mode, the hide checkbox reflects TSC_RESULTHIDE, and an
                        ' 'E' badge follows it when the result has been edited.
                        If paramData.Item("Addendum") = "N" Then
                            If dr("TSC_RESULTHIDE") = "Y" Then
                                checked = "checked"
                            End If
                            If dr("TSC_RESULTEDITED").ToString = "Y" Then
                                ResHid = "<span class='ClsResultEdited' title='Result Edited' >E</span>"

                            End If
                            sbTable.Append("<td><input style='margin-left: 31px;' " & checked & " type='checkbox' class='chkHide' />" & ResHid & "</td>")
                            ' The edit icon is always emitted. strStyleforButton only hides it
                            ' when the user lacks the edit-in-checking right.
                            sbTable.Append("<td><img  src='../img/Edit.png' style='top: 2px;width:16px;" & strStyleforButton & "' data-test='" & dr("TSC_PDCODESUB") & "'  data-pgcode='" & dr("pg_code") & "'  data-entered='" & dr("TSC_ENTERED") & "'   data-Bmno='" & dr("bm_no") & "' data-ptno='" & dr("Pt_no") & "' data-TestDate='" & BMD_DATE & "'  data-BmdDate='" & CDate(dr("BMD_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "' data-pdcode='" & dr("Pd_Code") & "' data-test='" & dr("TSC_PDCODESUB") & "' data-type='" & dr("PDC_REPTYPE") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-namemainproc='" & HttpUtility.HtmlEncode(dr("pdc_desc")) & "' data-bmcslno='" & dr("bmc_slno") & "' data-SmcSlno='" & dr("smc_slno") & "' data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-machineresult='" & dr("TSC_MACHINERESULT") & "' alt='Result Edit' class='btnresultEntry NewButton' title='Result Editing'></td>")


                            ' A print-blocked test makes one more query per row to get the block
                            ' reason and user. When no detail row exists, both attributes are
                            ' emitted empty so the markup stays the same.
                            If dr("TSC_PRINTED") = "B" Then

                                Dim objLabBLL As New Cylaza.Mediware.CAS.Domain.LabResultBLL()
                                Dim dasPrintBlock As New DataTable
                                dasPrintBlock = objLabBLL.GetPrintBlockDetails(dr("BMC_SLNO"), dr("BMC_CNT"), dr("PD_CODE"), dr("TSC_PDCODESUB"))
                                Dim strReason As String = ""
                                Dim strUser As String = ""
                                If dasPrintBlock.Rows.Count > 0 Then
                                    strReason = "data-BlockReason='" & HttpUtility.HtmlEncode(IIf(IsDBNull(dasPrintBlock.Rows(0)("RBC_REASON")), "", dasPrintBlock.Rows(0)("RBC_REASON"))) & "'"
                                    strUser = "data-BlockUser='" & HttpUtility.HtmlEncode(IIf(IsDBNull(dasPrintBlock.Rows(0)("BlkUsName")), "", dasPrintBlock.Rows(0)("BlkUsName"))) & "'"
                                Else
                                    strReason = "data-BlockReason=''"
                                    strUser = "data-BlockUser=''"
                                End If
                                sbTable.Append("<td><img  src='../img/UnBlockPrint.png' style='top: 2px;" & strbtnstylePrint & "' " & strReason & " " & strUser & " data-test='" & dr("TSC_PDCODESUB") & "' data-Ptname='" & HttpUtility.HtmlEncode(dr("PTC_NAME")) & "'  data-pdcode='" & dr("Pd_Code") & "' data-TestName='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-test='" & dr("TSC_PDCODESUB") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-bmno='" & dr("BM_NO") & "' data-bmcslno='" & dr("bmc_slno") & "' data-PatId='" & dr("pt_no") & "' alt='Print Blocked' class='btnUnBlockprint imgPrint' title='Print Blocked' /></td>")

                            Else
                                ' An unblocked test that has not been entered gets an empty print
                                ' cell instead of the block-print icon.
                                If dr("TSC_ENTERED") = "N" Then
                                    sbTable.Append("<td></td>")
                                Else

                                    sbTable.Append("<td><img  src='../img/PrintBlock.png' style='top: 2px;" & strbtnstylePrint & "' data-Ptname='" & HttpUtility.HtmlEncode(dr("PTC_NAME")) & "'  data-pdcode='" & dr("Pd_Code") & "' data-TestName='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-test='" & dr("TSC_PDCODESUB") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-bmno='" & dr("BM_NO") & "' data-bmcslno='" & dr("bmc_slno") & "' data-PatId='" & dr("pt_no") & "' alt='Block Print' class='btnBlockprint NewButton' title='Block Print' /></td>")
                                End If
                            End If

                        Else
                            ' Addendum mode fills the hide cell and the print cell with empty
                            ' cells around the edit icon, which keeps the row at 15 cells.
                            sbTable.Append("<td></td>")
                            sbTable.Append("<td><img  src='../img/Edit.png' style='top: 2px;width:16px;" & strStyleforButton & "' data-test='" & dr("TSC_PDCODESUB") & "'  data-pgcode='" & dr("pg_code") & "'  data-entered='" & dr("TSC_ENTERED") & "'   data-Bmno='" & dr("bm_no") & "' data-ptno='" & dr("Pt_no") & "' data-TestDate='" & BMD_DATE & "'  data-BmdDate='" & CDate(dr("BMD_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "' data-pdcode='" & dr("Pd_Code") & "' data-test='" & dr("TSC_PDCODESUB") & "' data-type='" & dr("PDC_REPTYPE") & "' data-bmccnt='" & dr("BMC_CNT") & "' data-namemainproc='" & HttpUtility.HtmlEncode(dr("pdc_desc")) & "' data-bmcslno='" & dr("bmc_slno") & "' data-SmcSlno='" & dr("smc_slno") & "' data-nametest='" & HttpUtility.HtmlEncode(dr("testDesc")) & "' data-machineresult='" & dr("TSC_MACHINERESULT") & "' alt='Result Edit' class='btnresultEntry NewButton' title='Result Editing'></td>")
                            sbTable.Append("<td></td>")
                        End If

                        sbTable.Append("</tr>")
                    Next
                Next
                ' The closing tag ends the last tbody and the table. Earlier procedure tbodies are
                ' never closed explicitly.
                sbTable.Append("</tbody></table>")
            End If
            html = sbTable.ToString
        Catch ex As Exception
            Dim gnLog As New GenFunction
            ' The log entry records the method name, the exception message and the request URL.
            ' The caller gets only the fixed "Error Happens" text, never partial HTML.
            gnLog.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            html = "Error Happens"
        End Try

        Return html

    End Function


#End Region


End Class
