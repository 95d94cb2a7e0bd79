Imports System.Configuration
Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Runs SQL on the lab database of the connection string "LabDb". Values go in as parameters @p0, @p1, ...
    ''' </summary>
    Friend NotInheritable Class DbHelper

        ''' <summary>
        ''' Each call opens a new connection and returns the command on it. The caller must dispose
        ''' of both, as Query, Execute and Scalar do through cmd.Connection.
        ''' </summary>
        Private Shared Function OpenCommand(ByVal sql As String, ByVal args() As Object) As MySqlCommand
            Dim conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            conn.Open()
            Dim cmd As New MySqlCommand(sql, conn)
            For i As Integer = 0 To args.Length - 1
                ' Parameters are named by position, and a Nothing argument becomes DBNull. For
                ' example, Execute(sql, "B1", Nothing) binds @p0 = 'B1' and @p1 = NULL.
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function Query(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
            ' The connection is in the same Using as the command, so it closes even when Fill
            ' throws.
            Using cmd As MySqlCommand = OpenCommand(sql, args), conn As MySqlConnection = cmd.Connection
                Dim dt As New DataTable
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                Return dt
            End Using
        End Function

        Public Shared Function Execute(ByVal sql As String, ByVal ParamArray args() As Object) As Integer
            Using cmd As MySqlCommand = OpenCommand(sql, args), conn As MySqlConnection = cmd.Connection
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
            Using cmd As MySqlCommand = OpenCommand(sql, args), conn As MySqlConnection = cmd.Connection
                ' ExecuteScalar returns the first column of the first row.
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class
End Namespace
