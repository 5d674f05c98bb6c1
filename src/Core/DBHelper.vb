Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Runs SQL on the lab database (connection string LabResult), its values as parameters @p0, @p1, ….</summary>
    Friend Module DBHelper
        Friend Function OpenConnection() As NpgsqlConnection
            ' Each call opens a new connection from the LabResult connection string. The caller
            ' owns the connection and must dispose it, as GetTable and GetValue do with Using.
            Dim connection As New NpgsqlConnection(Configuration.ConfigurationManager.ConnectionStrings("LabResult").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Friend Function NewCommand(ByVal connection As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                ' Value i becomes parameter @pi, so the SQL must number its placeholders by
                ' position. A Nothing value is sent as DBNull.Value, that is, SQL NULL.
                command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return command
        End Function

        Friend Function GetTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable
            Using connection As NpgsqlConnection = OpenConnection()
                Using adapter As New NpgsqlDataAdapter(NewCommand(connection, sql, values))
                    adapter.Fill(table)
                End Using
            End Using
            Return table
        End Function

        Friend Function GetValue(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using connection As NpgsqlConnection = OpenConnection()
                ' ExecuteScalar gives the first column of the first row. It gives Nothing when no
                ' row comes back and DBNull.Value for a NULL column.
                Return NewCommand(connection, sql, values).ExecuteScalar()
            End Using
        End Function
    End Module
End Namespace
