Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web.SessionState
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs page methods in process: a request with a session, as the site gives it, on the seed database.
''' </summary>
Public Module TestSupport
    ' Mono's System.Web puts its own configuration system in place, which reads a hosted site's web.config;
    ' in process there is no site, so the tests put this assembly's own configuration (App.config) back.
    Private ReadOnly ExeConfigSystem As Object = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)

    ''' <summary>
    ''' A request for the page whose session holds the signed-in seed user (none when userCode is Nothing).
    ''' </summary>
    Public Sub SignIn(ByVal userCode As String, Optional ByVal userName As String = "")
        Dim ctx As New HttpContext(New HttpRequest("ResultVerificationHome.aspx", "http://127.0.0.1/LabResult/ResultVerificationHome.aspx", ""),
                                   New HttpResponse(New StringWriter()))
        SessionStateUtility.AddHttpSessionStateToContext(ctx, New HttpSessionStateContainer("test", New SessionStateItemCollection(),
            New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False))
        HttpContext.Current = ctx
        RuntimeHelpers.RunClassConstructor(GetType(System.Web.Configuration.WebConfigurationManager).TypeHandle)
        GetType(ConfigurationManager).GetMethod("ChangeConfigurationSystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {ExeConfigSystem})
        If userCode IsNot Nothing Then
            ctx.Session("HoCode") = "H01"
            ctx.Session("UserCode") = userCode
            ctx.Session("UserName") = userName
            ctx.Session("LbCode") = "L01"
        End If
    End Sub

    ''' <summary>
    ''' Loads db/schema.sql and the seed files anew, so that a test that changes data starts from the seed.
    ''' </summary>
    Public Sub ResetDatabase()
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(dir.FullName, "db", "schema.sql"))
            dir = dir.Parent
        End While
        Dim db As String = Path.Combine(dir.FullName, "db")
        Using conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            conn.Open()
            For Each file As String In {Path.Combine(db, "schema.sql")}.Concat(Directory.GetFiles(Path.Combine(db, "seed"), "*.sql").OrderBy(Function(f) f, StringComparer.Ordinal))
                Using cmd As New MySqlCommand(IO.File.ReadAllText(file), conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Runs SQL on the test database (values as @p0, @p1, ...) and gives the first column of the first row as text.
    ''' </summary>
    Public Function Db(ByVal sql As String, ByVal ParamArray args() As Object) As String
        Using conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Function Param(ByVal ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function
End Module
