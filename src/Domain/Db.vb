Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Runs SQL against the EMR database named in web.config. The values are passed as the
    ''' parameters @p0, @p1, ... in their order; Nothing is passed as an empty string.
    ''' </summary>
    Friend Module Db

        Friend Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
            con.Open()
            Return con
        End Function

        Friend Function Command(con As NpgsqlConnection, tx As NpgsqlTransaction, sql As String, ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con, tx)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), ""))
            Next
            Return cmd
        End Function

        Friend Function Table(sql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con = Open(), adapter As New NpgsqlDataAdapter(Command(con, Nothing, sql, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        Friend Function Execute(sql As String, ParamArray values() As Object) As Integer
            Using con = Open(), cmd = Command(con, Nothing, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

    End Module

End Namespace
