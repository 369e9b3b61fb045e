Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Opens the lab database named in web.config and runs queries whose values are parameters @p0, @p1, ...</summary>
    Friend NotInheritable Class DataAccess

        ''' <summary>
        ''' The caller owns the returned open connection and must dispose of it. The connection
        ''' string comes from the LabDb entry.
        ''' </summary>
        Friend Shared Function Open() As NpgsqlConnection
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Friend Shared Function Command(ByVal connection As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Friend Shared Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable
            ' Fill uses the connection that is already open, and the Using block closes it. A
            ' query that matches nothing returns an empty table.
            Using connection As NpgsqlConnection = Open(), adapter As New NpgsqlDataAdapter(Command(connection, sql, values))
                adapter.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
