' Stand-in for the larger program's sign-in, served at ~/Login.aspx (web.config): lists the seed's users,
' and signing in as one sets Session HoCode, UserCode and UserName and returns to ReturnUrl (or the page).
Imports System.Configuration
Imports System.Web
Imports System.Web.SessionState
Imports MySqlConnector

''' <summary>
''' On a posted user equal to some US_CODE it fills the session and redirects without ending the
''' response; otherwise it writes every USERS row as an option.
''' </summary>
Public Class SignInHandler
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Using conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            conn.Open()
            Dim cmd As New MySqlCommand("SELECT US_CODE, USC_NAME, MH_CODE FROM USERS ORDER BY US_CODE", conn)
            Dim user As String = context.Request.Form("user")
            Dim options As String = ""
            Using r As MySqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    If user = r.GetString(0) Then
                        context.Session("HoCode") = r.GetString(2)
                        context.Session("UserCode") = r.GetString(0)
                        context.Session("UserName") = r.GetString(1)
                        Dim returnUrl As String = context.Request.QueryString("ReturnUrl")
                        context.Response.Redirect(If(String.IsNullOrEmpty(returnUrl), "~/LabResult/ResultVerificationHome.aspx", returnUrl), False)
                        Return
                    End If
                    options &= String.Format("<option value=""{0}"">{0} {1} ({2})</option>", HttpUtility.HtmlEncode(r.GetString(0)), HttpUtility.HtmlEncode(r.GetString(1)), HttpUtility.HtmlEncode(r.GetString(2)))
                End While
            End Using
            context.Response.ContentType = "text/html"
            context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title><link rel=""icon"" href=""data:,"" /></head><body><form method=""post"">" &
                                   "<select name=""user"">" & options & "</select> <input type=""submit"" value=""Sign in"" /></form></body></html>")
        End Using
    End Sub
End Class
