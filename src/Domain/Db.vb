Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>The database that the connection string "CSSD" names. Values go in as parameters @p0, @p1, … in order.</summary>
    Friend Module Db
        ''' <summary>
        ''' The caller owns the open connection and must dispose of it.
        ''' </summary>
        Function Open() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CSSD").ConnectionString)
            conn.Open()
            Return conn
        End Function

        Function Command(ByVal conn As NpgsqlConnection, ByVal tx As NpgsqlTransaction, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, conn, tx)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable()
            ' Each query opens and closes its own connection, outside any transaction.
            Using conn As NpgsqlConnection = Open(), adapter As New NpgsqlDataAdapter(Command(conn, Nothing, sql, values))
                adapter.Fill(table)
            End Using
            Return table
        End Function

        Function Execute(ByVal tx As NpgsqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            ' The command runs on the transaction's own connection. The affected-row count it
            ' returns is how SaveReturn tells that a stock row is missing or would go below zero.
            Using cmd As NpgsqlCommand = Command(tx.Connection, tx, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The text as an ILIKE pattern that matches values containing it.</summary>
        Function Containing(ByVal text As String) As String
            ' Backslashes are escaped first, so the escapes added for % and _ are not doubled. For
            ' example, "5%_a" becomes "%5\%\_a%". Backslash is PostgreSQL's default LIKE escape.
            Return "%" & text.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_") & "%"
        End Function
    End Module
End Namespace
