<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A song database made from the shipped schema, opened as the program opens its own.
''' </summary>
Public Module TestDatabase
    Public Function NewSongDatabase() As String
        Dim FName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".lyr")
        Mono.Data.Sqlite.SqliteConnection.CreateFile(FName)
        Using Con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & FName)
            Con.Open()
            Using Cmd As New Mono.Data.Sqlite.SqliteCommand(IO.File.ReadAllText("Songs.sql"), Con)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
        InitCon(MyCon, FName, "", "")
        Return FName
    End Function
End Module
