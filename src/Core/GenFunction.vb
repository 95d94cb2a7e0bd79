Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Functions the pages share: the session check, the error log, start-up scripts and date handling.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' A request whose session has no signed-in user goes to the sign-in page, which brings it back.
        ''' </summary>
        Public Sub CheckSession()
            Dim ctx As HttpContext = HttpContext.Current
            If ctx.Session Is Nothing OrElse Len(ctx.Session("UserCode")) = 0 Then
                ctx.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(ctx.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' Appends the message and the exception to App_Data/ErrorLog.txt of the site.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, Optional ByVal source As String = "", Optional ByVal detail As String = "")
            Dim root As String = If(HostingEnvironment.ApplicationPhysicalPath, AppDomain.CurrentDomain.BaseDirectory)
            Dim folder As String = Path.Combine(root, "App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & " " & source & " " & detail &
                               Environment.NewLine & If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
        End Sub

        ''' <summary>
        ''' Registers a start-up script through the ScriptManager, so that it also runs after a partial postback.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTags As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, addScriptTags)
        End Sub

        ''' <summary>
        ''' The HMAC-SHA256 of the data under the key, Base64; URL-encoded when urlEncode is set.
        ''' </summary>
        Public Function GetHMACSHA256(ByVal data As String, ByVal key As String, ByVal urlEncode As Boolean) As String
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(key))
                Dim hash As String = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(data)))
                Return If(urlEncode, HttpUtility.UrlEncode(hash), hash)
            End Using
        End Function

        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Parses the text with the given format; says whether it could.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef value As DateTime, ByVal format As String) As Boolean
            Return DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function
    End Class
End Namespace
