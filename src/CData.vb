''' <summary>
''' One .ngm database file. The .ngm files were Access databases; the Access engine does not exist
''' here, so they are SQLite databases, read through Mono.Data.Sqlite.
''' </summary>
Public Class CData
    Dim ConnString As String

    Public Sub New(ByVal FileName As String)
        ConnString = "Data Source=" & FileName
    End Sub

    Public Function QueryDatabase(ByVal SQL As String) As DataTable
        QueryDatabase = New DataTable
        Using Conn As New SqliteConnection(ConnString)
            Dim Adapter As New SqliteDataAdapter(SQL, Conn)
            Adapter.Fill(QueryDatabase)
        End Using
    End Function

    Public Sub DatabaseCommand(ByVal SQL As String)
        ' Access writes DELETE as "delete * from", which SQLite refuses.
        SQL = Regex.Replace(SQL, "^delete \* from", "delete from", RegexOptions.IgnoreCase)
        Using Conn As New SqliteConnection(ConnString)
            Conn.Open()
            Using Cmd As New SqliteCommand(SQL, Conn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class
