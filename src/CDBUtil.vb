Namespace POSMySQL.POSControl
    ''' <summary>
    ''' Opens the connections and runs the parameterized queries and commands that ClsBackOffice and
    ''' the tests go through.
    ''' </summary>
    Public Class CDBUtil

        ''' <summary>
        ''' Reads the "MySQL" connection string from configuration and returns the connection
        ''' already open. The caller owns it and must dispose it, as Fixture.Seed does with Using.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("MySQL").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        ''' <summary>Runs a query whose values are named @p0, @p1, ... in the order given.</summary>
        Public Function List(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using da As New MySqlDataAdapter(NewCommand(sql, objCnn, values))
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Public Function Execute(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As Integer
            Using cmd As MySqlCommand = NewCommand(sql, objCnn, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Function NewCommand(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, objCnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function
    End Class
End Namespace
