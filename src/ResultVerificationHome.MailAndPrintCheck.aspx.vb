Imports System.Web.Services
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Linq
Imports System.IO
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Web.SessionState
Imports System.Configuration
Partial Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Gathers the bill's results that may be mailed into Session("PrintData") and returns an HTML
    ''' confirmation panel with a Send Mail button; replies starting with "W " are warnings and "F "
    ''' is a failure. Reads the keys ptNo, BmcSlno and bmNo.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function ResultMail(ByVal paramData As Dictionary(Of String, String)) As String

        Dim TblName As DataTable
        Dim dtMenuDetails As DataTable
        Dim genFun As GenFunction
        Dim bizLR As LabResultBLL
        Dim bizP As PatientBLL
        Dim PtId As String
        Dim sb As StringBuilder
        Dim i As Integer
        Dim dtPrint As DataTable
        Dim dr As DataRow
        Dim dTp As DataTable
        Dim mailAddress As String = ""
        Dim patName As String = ""
        Try
            PtId = paramData("ptNo")
            genFun = New GenFunction()
            sb = New StringBuilder()
            bizP = New Cylaza.Mediware.CAS.Domain.PatientBLL
            TblName = New DataTable()
            ' The patient lookup runs only for a non-blank ptNo; otherwise TblName stays empty and
            ' the name and email stay blank.
            If (PtId.ToString().Trim().Length > 0) Then
                TblName = bizP.GetPatientById(PtId, "", "", "", "")
            End If
            patName = ""
            mailAddress = ""
            ' These patient-record values are provisional: when the bill query returns rows, its
            ' BMC_EMAIL and PTC_NAME replace them, even when those are empty.
            If TblName.Rows.Count > 0 Then
                mailAddress = TblName.Rows(0)("PTC_EMAIL").ToString()
                patName = TblName.Rows(0)("PTC_PTNAME").ToString()
            End If
            Dim bizMenu As New Cylaza.Mediware.CAS.Domain.MenuBLL()
            dtMenuDetails = bizMenu.GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "LR", "S", "")
            i = 0
            ' A non-zero count means the user holds the menu right that allows results flagged as
            ' hidden to be included.
            i = dtMenuDetails.Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count
            dtPrint = New DataTable
            bizLR = New Cylaza.Mediware.CAS.Domain.LabResultBLL()
            ' All eight columns are untyped strings, and this schema is what Session("PrintData")
            ' holds for whatever reads it next.
            dtPrint.Columns.Add("BmcSlno")
            dtPrint.Columns.Add("BmcCnt")
            dtPrint.Columns.Add("BmNo")
            dtPrint.Columns.Add("PdCode")
            dtPrint.Columns.Add("PdSubCode")
            dtPrint.Columns.Add("REPTYPE")
            dtPrint.Columns.Add("PGCODE")
            dtPrint.Columns.Add("SMC_SLNO")

            dTp = bizLR.GetSelectedResultForMail(paramData("BmcSlno"))
            If dTp.Rows.Count > 0 Then
                mailAddress = dTp.Rows(0)("BMC_EMAIL").ToString()
                patName = dTp.Rows(0)("PTC_NAME").ToString()
            End If
            ' Rows whose tsc_printed is "B" are skipped. Rows flagged tsc_resulthideParam "Y" are
            ' kept only when the right above was found, and all other rows are always kept. A
            ' NewRow that is never added is simply dropped.
            For Each row As Object In dTp.Rows
                dr = dtPrint.NewRow
                If Not row("tsc_printed") = "B" Then
                    If row("tsc_resulthideParam") = "Y" Then
                        If i > 0 Then
                            dr("BmcSlno") = row("BMC_SLNO")
                            dr("BmcCnt") = row("BMC_CNT")
                            dr("BmNo") = row("BM_NO")
                            dr("PdCode") = row("pd_code")
                            dr("PdSubCode") = row("TSC_PDCODESUB")
                            dr("REPTYPE") = row("PDC_TESTREPTYPE")
                            dr("PGCODE") = row("PG_CODE")
                            dr("SMC_SLNO") = row("SMC_SLNO")
                            dtPrint.Rows.Add(dr)
                        End If
                    Else
                        dr("BmcSlno") = row("BMC_SLNO")
                        dr("BmcCnt") = row("BMC_CNT")
                        dr("BmNo") = row("BM_NO")
                        dr("PdCode") = row("pd_code")
                        dr("PdSubCode") = row("TSC_PDCODESUB")
                        dr("REPTYPE") = row("PDC_TESTREPTYPE")
                        dr("PGCODE") = row("PG_CODE")
                        dr("SMC_SLNO") = row("SMC_SLNO")
                        dtPrint.Rows.Add(dr)
                    End If
                End If
            Next
            ' The session is overwritten before the count check, so an empty table replaces any
            ' earlier PrintData.
            HttpContext.Current.Session("PrintData") = dtPrint
            If dtPrint.Rows.Count > 0 Then
                HttpContext.Current.Session("PrintData") = dtPrint
            Else
                ' Checks run in order: no results, then a blank email, then an invalid email, and
                ' the first one that fails is returned.
                Return "W No verified result found" '--msg
            End If
            If mailAddress.Trim() = "" Then
                Return "W No email address is given against patient" '--msg
            End If

            If Not Regex.IsMatch(mailAddress.Trim(), "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$") Then
                Return "W Not a valid  email address is given against patient" '--msg
            End If

            sb.Append("<table cellspace='0' cellpading='0' style='width: 100%;margin-top: 33px;min-height: 214px;'>")

            sb.Append("<tr>")
            sb.Append("<td style='width:30%' >Patient Name:</td>")
            sb.Append("<td style='width:70%'><b style=''>" & HttpUtility.HtmlEncode(patName) & "</b></td>")
            sb.Append("</tr>")
            sb.Append("<tr>")
            sb.Append("<td style='width:30%'>Patient ID:</td>")
            sb.Append("<td style='width:70%'><b style=''>" & HttpUtility.HtmlEncode(PtId) & "</b></td>")
            sb.Append("</tr>")
            sb.Append("<tr>")
            sb.Append("<td style='width:30%'>Email:</td>")
            sb.Append("<td style='width:70%'><b style=''>" & mailAddress.Trim() & "</b></td>")
            sb.Append("</tr>")
            sb.Append("<tr>")
            sb.Append("<td style='width:30%'>Bill#:</td>")
            sb.Append("<td><b style=''>" & HttpUtility.HtmlEncode(paramData("bmNo").Trim()) & "</b></td>")
            sb.Append("</tr>")

            sb.Append("</table>")
            sb.Append("<div style='width:100%; background-color: #e6e6e6;'>")
            sb.Append("<div style='width: 100%;text-align:right;background-color: #e6e6e6;height: 30px;padding-top: 12px;margin-left: -6px;padding-left: 9px;'>")
            ' The address checked above rides on the button as data-emailid.
            sb.Append("<input type='button' id='btnSend' style='min-width:100px;height:30px;' value='Send Mail' class='NewButton' data-emailid='" & mailAddress.Trim() & "' title='Click here to send mail' />&nbsp;&nbsp;&nbsp;<input type='button' style='min-width:100px;height:30px;margin-right: 14px;' id='btnCancel' value='Cancel' class='NewButton' title='Click here to cancel' />")
            sb.Append("<div style='display:none;float: left;' id='DivSendingLoading'><img style='height: 18px;' src='../PP/img/loading.gif' id='imgloading' /><label>Sending Mail.....</label></div><div style='display:none;float: left;' id='DivSendingCompleted'>Sending Completed</div>")
            sb.Append("</div>")
            Return sb.ToString()
        Catch ex As Exception
            Dim objProblogfile As New GenFunction()
            objProblogfile.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "F Failed to process mail" '--msg
        End Try

    End Function
    ''' <summary>
    ''' Reads the sampleCancelAster app setting and sets hdnsampleCancel to "Y" only when the value
    ''' is 1; CInt of a missing setting gives 0, so the hidden field is left untouched, and a
    ''' non-numeric value throws.
    ''' </summary>
    Public Sub getwbKeys()
        Dim sampleCancelbutton As Integer = 0
        sampleCancelbutton = CInt(ConfigurationManager.AppSettings("sampleCancelAster"))
        If IsNothing(sampleCancelbutton) Then
            sampleCancelbutton = 0
        End If
        If sampleCancelbutton = 1 Then
            hdnsampleCancel.Value = "Y"
        End If
    End Sub
    ''' <summary>
    ''' Replies "T" when the data layer reports a count above zero, "F" otherwise, and "E" after
    ''' logging any exception.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function CheckLabResultVerifiedAndPrinted(ByVal paramData As Dictionary(Of String, String)) As String
        Dim BizLabResultBLL As New LabResultBLL
        Dim genFun = New GenFunction()
        Dim bmSlNo = ""
        Dim PdSubCode = ""
        Dim cntCheck As String = ""
        Try
            bmSlNo = paramData("BmcSlno")
            PdSubCode = paramData("pdSubCode")
            ' Trailing commas are removed before quoting, so "A,B," becomes A','B rather than
            ' ending in an empty item.
            PdSubCode = PdSubCode.TrimEnd(","c)
            PdSubCode = PdSubCode.Replace("'", "''")
            PdSubCode = PdSubCode.Replace(",", "','")
            'CheckSession method called \class\Genfunctions.vb 
            genFun.CheckSession()
            cntCheck = BizLabResultBLL.CheckLabResultVerifiedAndPrinted(bmSlNo, PdSubCode)
            ' cntCheck is a string, so it is converted for the numeric comparison, and a
            ' non-numeric value throws and leads to "E".
            If cntCheck > 0 Then
                Return "T"
            Else
                Return "F"
            End If
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & _
                                   " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "E"
        End Try
    End Function
End Class
