''' <summary>Reads the rows the program wrote, over a connection of the test's own.</summary>
Public Module Db
    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Using cnn As New MySqlConnector.MySqlConnection("Server=127.0.0.1;Port=3306;User ID=ya0501;Password=ya0501;Database=ya0501")
            cnn.Open()
            Using cmd As New MySqlConnector.MySqlCommand(sql, cnn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
