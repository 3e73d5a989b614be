Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>Runs parameterised SQL against the application's database (connection string "LabDb").</summary>
    Friend Class DataAccess
        Private Shared Function NewCommand(con As NpgsqlConnection, sql As String, nameValues() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValues(i)), If(nameValues(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' A new connection is made on every call from the "LabDb" connection string, and each
        ''' caller disposes it.
        ''' </summary>
        Private Shared Function Connection() As NpgsqlConnection
            Return New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
        End Function

        ''' <param name="nameValues">Each parameter's name followed by its value.</param>
        Public Shared Function GetTable(sql As String, ParamArray nameValues() As Object) As DataTable
            Dim dt As New DataTable()
            Using con As NpgsqlConnection = Connection(), da As New NpgsqlDataAdapter(NewCommand(con, sql, nameValues))
                ' Fill opens and closes the connection itself, so GetTable needs no explicit Open,
                ' unlike Execute.
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Public Shared Function Execute(sql As String, ParamArray nameValues() As Object) As Integer
            Using con As NpgsqlConnection = Connection(), cmd As NpgsqlCommand = NewCommand(con, sql, nameValues)
                con.Open()
                ' Returns the count of rows affected. Using disposes the command and the
                ' connection even when the statement throws.
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Class
End Namespace
