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

''' <summary>
''' Answers every modal dialog that opens while it runs, as a user would, and keeps what each said.
''' </summary>
Public Class DialogAnswerer
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Public Answer As DialogResult
    Private WithEvents Tick As New Timer With {.Interval = 50}

    Public Sub New(ByVal Answer As DialogResult)
        Me.Answer = Answer
        Tick.Start()
    End Sub

    Private Shared Function Texts(ByVal C As Control) As String
        Dim S As String = If(TypeOf C Is TextBox OrElse TypeOf C Is Label, C.Text & " ", "")
        For Each Child As Control In C.Controls
            S &= Texts(Child)
        Next
        Return S
    End Function

    Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            If F.Modal AndAlso F.Visible Then
                Seen.Add(F.Text & ": " & Texts(F).Trim)
                F.DialogResult = Answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
