Imports Npgsql

Namespace Datamate.Mediware.CAS.SqlDataLayer

    ' Opens connections with the "CAS" connection string of web.config and runs SQL whose values come as $1, $2, ...
    Public Class DBHelper

        ''' <summary>
        ''' The caller owns the open connection and must dispose it. ConnectionStrings returns
        ''' Nothing for a missing "CAS" entry, so the next member access throws.
        ''' </summary>
        Public Shared Function OpenConnection() As NpgsqlConnection
            Dim con As New NpgsqlConnection(Configuration.ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' Values are added unnamed and in order, so Npgsql binds them positionally: the first to
        ''' $1, the second to $2. A placeholder may appear several times, as $4 does in
        ''' CountUnmarked. With no values, the command has no parameters.
        ''' </summary>
        Public Shared Function NewCommand(ByVal con As NpgsqlConnection, ByVal strSql As String, ByVal ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(strSql, con)
            For Each value As Object In values
                cmd.Parameters.Add(New NpgsqlParameter() With {.Value = value})
            Next
            Return cmd
        End Function

        Public Shared Function GetDataTable(ByVal strSql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            ' Each call opens and closes its own connection, so it never takes part in a caller's
            ' transaction. Passing the values array to NewCommand's ParamArray hands over the
            ' array itself.
            Using con As NpgsqlConnection = OpenConnection(), da As New NpgsqlDataAdapter(NewCommand(con, strSql, values))
                ' DataTable columns take the names of the SELECT's aliases. That is why callers
                ' quote aliases such as "MH_CODE": PostgreSQL folds unquoted names to lower case.
                da.Fill(dt)
            End Using
            Return dt
        End Function
    End Class
End Namespace
