''' <summary>The program's database, as the tests reach it to insert what the vendor's side would.</summary>
Module TestDb
    Public ReadOnly conStr As String = Global.autoFtpClient.My.MySettings.Default.autoFtpConnetionString

    ''' <summary>Runs one statement with @p0, @p1... bound to args and returns its first value.</summary>
    Public Function sql(text As String, ParamArray args() As Object) As Object
        Using c As New Npgsql.NpgsqlConnection(conStr)
            c.Open()
            Using cmd As New Npgsql.NpgsqlCommand(text, c)
                For i = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, args(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
