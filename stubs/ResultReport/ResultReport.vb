' Stand-in for the larger program's result report, LabResult/ResultPrintPreview.aspx (web.config): a plain HTML page
' with the patient, the bill and each test's result, unit and normal range, instead of the report renderer.
' Mode=P: the results in Session("PrintData") of the signed-in session (ResultPrint, ResultMail).
' Mode=M&Email=...: that page as a mail to the address, through web.config's mailSettings; answers T.
' Page=SMSLinkView&BmcSlno=...&Session=...: the patient's link from the result-ready SMS, no sign-in: the bill's
' verified results that are neither print-blocked nor hidden, when Session is the bill's HMAC; else 403.
Imports System.Configuration
Imports System.Data
Imports System.Globalization
Imports System.Net.Mail
Imports System.Text
Imports System.Web
Imports System.Web.SessionState
Imports Cylaza.Mediware.CAS.Core
Imports MySqlConnector

''' <summary>
''' Each request builds one results table: every Fill call appends rows to the same DataTable, with
''' one query per PrintData row, or a single filtered query for an SMS link. Report then renders
''' those rows, taking the patient and bill from the first row and choosing numeric or text result
''' and range columns by PDC_NORMTYPE. The page is written out as HTML or sent as a mail body, and
''' mailing answers T or a 500 with the error message.
''' </summary>
Public Class ResultReportHandler
    Implements IHttpHandler, IRequiresSessionState

    Private Const ResultSql As String =
        "SELECT b.PTC_NAME, b.BM_NO, p.PDC_DESC, p.PDC_NORMTYPE, t.TSN_RESULT, t.TSC_RESULT, t.TSC_UNITS, t.TSN_FROM_NORM, t.TSN_TO_NORM, t.TSC_NORMAL" &
        " FROM TEST_RESULT t JOIN BILL b ON b.BMC_SLNO = t.BMC_SLNO JOIN PROCEDURES p ON p.PD_CODE = t.TSC_PDCODESUB WHERE t.BMC_SLNO = @bill"

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim req As HttpRequest = context.Request
        Dim results As New DataTable
        Using conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            If req.QueryString("Page") = "SMSLinkView" Then
                Dim bill As String = req.QueryString("BmcSlno")
                If req.QueryString("Session") <> New GenFunction().GetHMACSHA256(bill, "ElAPISession", False) Then
                    context.Response.StatusCode = 403
                    context.Response.Write("This link is not valid.")
                    Return
                End If
                Fill(results, conn, " AND t.TSC_CHECKED = 'Y' AND t.TSC_PRINTED <> 'B' AND t.TSC_RESULTHIDE <> 'Y' ORDER BY t.BMC_CNT, t.TGN_NO", bill)
            Else
                Call New GenFunction().CheckSession()
                Dim printData As DataTable = TryCast(context.Session("PrintData"), DataTable)
                If printData IsNot Nothing Then
                    For Each row As DataRow In printData.Rows
                        Fill(results, conn, " AND t.BMC_CNT = @cnt AND t.TSC_PDCODESUB = @test", row("BmcSlno"), row("BmcCnt"), row("PdSubCode"))
                    Next
                End If
            End If
        End Using
        Dim html As String = Report(results)
        If req.QueryString("Mode") = "M" Then
            Try
                Using mail As New MailMessage(), client As New SmtpClient()
                    mail.To.Add(req.QueryString("Email"))
                    mail.Subject = "Lab results of bill " & If(results.Rows.Count > 0, results.Rows(0)("BM_NO").ToString(), "")
                    mail.Body = html
                    mail.IsBodyHtml = True
                    client.Send(mail)
                End Using
                context.Response.Write("T")
            Catch ex As Exception
                context.Response.StatusCode = 500
                context.Response.Write(ex.Message)
            End Try
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write(html)
    End Sub

    ' Adds the bill's results that the condition (with @cnt and @test, when given) picks.
    Private Shared Sub Fill(ByVal results As DataTable, ByVal conn As MySqlConnection, ByVal condition As String, ByVal bill As Object,
                            Optional ByVal cnt As Object = Nothing, Optional ByVal test As Object = Nothing)
        Using cmd As New MySqlCommand(ResultSql & condition, conn), da As New MySqlDataAdapter(cmd)
            cmd.Parameters.AddWithValue("@bill", bill)
            cmd.Parameters.AddWithValue("@cnt", cnt)
            cmd.Parameters.AddWithValue("@test", test)
            da.Fill(results)
        End Using
    End Sub

    Private Shared Function Report(ByVal results As DataTable) As String
        Dim sb As New StringBuilder("<!DOCTYPE html><html><head><title>Lab results</title><link rel=""icon"" href=""data:,"" /></head><body>")
        If results.Rows.Count = 0 Then
            Return sb.Append("<p>There is no result to print.</p></body></html>").ToString()
        End If
        sb.AppendFormat("<p>Patient: <b>{0}</b><br />Bill#: <b>{1}</b></p>", Enc(results.Rows(0)("PTC_NAME")), Enc(results.Rows(0)("BM_NO")))
        sb.Append("<table border=""1"" cellspacing=""0"" cellpadding=""4""><tr><th>Test</th><th>Result</th><th>Unit</th><th>Normal Range</th></tr>")
        For Each r As DataRow In results.Rows
            Dim numeric As Boolean = r("PDC_NORMTYPE").ToString() = "N"
            sb.AppendFormat("<tr><td>{0}</td><td>{1}</td><td>{2}</td><td>{3}</td></tr>", Enc(r("PDC_DESC")),
                            If(numeric, Num(r("TSN_RESULT")), Enc(r("TSC_RESULT"))), Enc(r("TSC_UNITS")),
                            If(numeric, Num(r("TSN_FROM_NORM")) & " - " & Num(r("TSN_TO_NORM")), Enc(r("TSC_NORMAL"))))
        Next
        Return sb.Append("</table></body></html>").ToString()
    End Function

    Private Shared Function Enc(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(value.ToString())
    End Function

    Private Shared Function Num(ByVal value As Object) As String
        Return If(IsDBNull(value), "", CDec(value).ToString("0.####", CultureInfo.InvariantCulture))
    End Function
End Class
