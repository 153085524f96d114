Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Runs the BLL classes' SQL against the database that the "OPD" connection string in
    ''' web.config names. Values are bound to the ? markers in the order they are given.
    ''' </summary>
    Friend Module DataAccess
        Function OpenConnection() As SqliteConnection
            Dim con As New SqliteConnection(ConfigurationManager.ConnectionStrings("OPD").ConnectionString)
            con.Open()
            Return con
        End Function

        Function NewCommand(con As SqliteConnection, sql As String, values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, con)
            For Each value As Object In values
                cmd.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return cmd
        End Function

        Function GetTable(sql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As SqliteConnection = OpenConnection(), cmd As SqliteCommand = NewCommand(con, sql, values)
                Call New SqliteDataAdapter(cmd).Fill(dt)
            End Using
            Return dt
        End Function

        Function Execute(sql As String, ParamArray values() As Object) As Integer
            Using con As SqliteConnection = OpenConnection(), cmd As SqliteCommand = NewCommand(con, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
