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
    Private ReadOnly Act As Action(Of Form)
    Private WithEvents Tick As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Act, where given, does what the user does in the dialog before answering it.
    ''' </summary>
    Public Sub New(ByVal Answer As DialogResult, Optional ByVal Act As Action(Of Form) = Nothing)
        Me.Answer = Answer
        Me.Act = Act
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
                If Act IsNot Nothing Then Act(F)
                F.DialogResult = Answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class

''' <summary>
''' The main window, started once as a user starts it (a first start, on a database of its own),
''' with every dialog of the start answered OK.
''' </summary>
Public Module MainWindow
    Private Main As frmLyrical
    Public StartDialogs As List(Of String)

    Public Function Open() As frmLyrical
        If Main IsNot Nothing Then Return Main
        ' A first start: no EULA accepted, no playlist and no saved window positions.
        For Each Saved As String In {"LYRICAL", "CURLIST", "frmLyrical", "pnlPlaylist", "pnlTimeline", "pnlTLine", "pnlRecord", "pnlPView", "pnlStartSpacer", "PLAYLIST", "TIMELINE"}
            IO.File.Delete(Saved & ".ini")
        Next
        SaveSettingValue("DB", "NAME", NewSongDatabase())
        Using Answer As New DialogAnswerer(DialogResult.OK)
            Main = New frmLyrical
            Main.Show()
            Application.DoEvents()
            StartDialogs = Answer.Seen
        End Using
        Return Main
    End Function

    ''' <summary>
    ''' Adds a song to the database and returns its ID.
    ''' </summary>
    Public Function NewSong(ByVal Title As String, Optional ByVal Lyrics As String = "") As Integer
        Dim S As New clsSong
        S.Title = Title
        S.Artist = "Artist of " & Title
        S.Album = "Album"
        S.Lyrics = Lyrics
        S.Save()
        Return S.ID
    End Function
End Module
