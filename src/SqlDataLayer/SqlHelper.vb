Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.SqlDataLayer
    ' Runs SQL against the database of the connection string "PettyCash"; @p0, @p1, ... take the arguments in order.
    Public Class SqlHelper
        ''' <summary>
        ''' Each call opens a new connection that the caller must dispose, as GetTable and GetScalar
        ''' do with Using.
        ''' </summary>
        Public Shared Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("PettyCash").ConnectionString)
            con.Open()
            Return con
        End Function

        Public Shared Function Command(con As NpgsqlConnection, sql As String, ParamArray args() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To args.Length - 1
                ' Names run p0, p1 and so on by position, so @p0 in the SQL binds args(0); a
                ' Nothing argument is sent as SQL NULL through DBNull.Value.
                cmd.Parameters.AddWithValue("p" & i, If(args(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function GetTable(sql As String, ParamArray args() As Object) As DataTable
            Dim dt As New DataTable
            ' Load reads every row before the reader and then the connection are disposed, so the
            ' returned table outlives the connection.
            Using con As NpgsqlConnection = Open(), rdr As NpgsqlDataReader = Command(con, sql, args).ExecuteReader()
                dt.Load(rdr)
            End Using
            Return dt
        End Function

        Public Shared Function GetScalar(sql As String, ParamArray args() As Object) As Object
            Using con As NpgsqlConnection = Open()
                ' Gives the first column of the first row, Nothing when there is no row, and
                ' DBNull for SQL NULL.
                Return Command(con, sql, args).ExecuteScalar()
            End Using
        End Function
    End Class
End Namespace
