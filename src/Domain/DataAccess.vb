Namespace Cylaza.Mediware.CAS.Domain
    ' Runs the BLL classes' SQL on the database of web.config's "Portal" connection string.
    ' The parameters come as name, value pairs.
    Friend Module DataAccess

        ''' <summary>
        ''' Fill opens the closed connection and closes it again, so no Open call is needed; the
        ''' table keeps its rows after the connection is disposed.
        ''' </summary>
        Function GetTable(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
            Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Portal").ConnectionString)
                Dim table As New DataTable
                Call New NpgsqlDataAdapter(NewCommand(sql, connection, parameters)).Fill(table)
                Return table
            End Using
        End Function

        ' The number of rows that sql changed.
        Function Execute(ByVal sql As String, ByVal ParamArray parameters() As Object) As Integer
            Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Portal").ConnectionString)
                ' ExecuteNonQuery needs an open connection, unlike Fill; the Using block closes it
                ' after the count is returned.
                connection.Open()
                Return NewCommand(sql, connection, parameters).ExecuteNonQuery()
            End Using
        End Function

        Private Function NewCommand(ByVal sql As String, ByVal connection As NpgsqlConnection, ByVal parameters() As Object) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            ' The array is read in pairs: an even index holds the name and the next index holds
            ' its value, so the array must have an even length.
            For i As Integer = 0 To parameters.Length - 1 Step 2
                ' A Nothing value is sent as DBNull, so the column gets SQL NULL. For example, a
                ' donor whose Email is Nothing stores NULL.
                command.Parameters.AddWithValue(CStr(parameters(i)), If(parameters(i + 1), DBNull.Value))
            Next
            Return command
        End Function
    End Module
End Namespace
