''' <summary>
''' Runs clsSong and the settings and registration routines against a fresh temporary database and
''' real settings files. Each song test first calls NewSongDatabase, so MyCon points at an empty
''' database made from the shipped schema. The registration test drives frmReg with a DialogAnswerer
''' that records and confirms each modal message.
''' </summary>
Public Class SongTests
    <Fact>
    Public Sub SongIsSavedLoadedAndSavedAsCopy()
        NewSongDatabase()
        Dim Song As New clsSong
        Song.Title = "Amazing Grace"
        Song.Artist = "John Newton"
        Song.Album = "Hymns"
        Song.Lyrics = "Amazing grace, how sweet the sound"
        Song.BackColor = Color.FromArgb(10, 20, 30)
        Song.AutoScroll = True
        Song.PauseLength = 7
        Song.Save()
        ' Saving a new song assigns it a database ID, which the ID constructor then loads.
        Assert.True(Song.ID > 0)

        Dim Loaded As New clsSong(Song.ID)
        Assert.Equal("Amazing Grace", Loaded.Title)
        Assert.Equal("John Newton", Loaded.Artist)
        Assert.Equal("Hymns", Loaded.Album)
        Assert.Equal("Amazing grace, how sweet the sound", Loaded.Lyrics)
        ' Colours are compared by ARGB because Color equality also compares how a colour was
        ' named.
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, Loaded.BackColor.ToArgb)
        Assert.True(Loaded.AutoScroll)
        Assert.Equal(7, Loaded.PauseLength)

        Loaded.Title = "Amazing Grace (copy)"
        Loaded.SaveCopy()
        ' SaveCopy writes a new row with its own ID and leaves the original row's title unchanged.
        Assert.NotEqual(Song.ID, Loaded.ID)
        Assert.Equal("Amazing Grace", New clsSong(Song.ID).Title)
        Assert.Equal("Amazing Grace (copy)", New clsSong(Loaded.ID).Title)
    End Sub

    <Fact>
    Public Sub EmptyFieldReadsBackAsEmptyString()
        NewSongDatabase()
        Dim Song As New clsSong
        Song.Title = "No Notes"
        Song.Save()
        Dim RS As New clsSQLRecordset(MyCon)
        ' The update has no Where clause; the fresh database holds only this song, so only its
        ' fields become NULL.
        RS.Execute("Update Songs Set Notes = NULL, Album = NULL")
        Dim Loaded As New clsSong(Song.ID)
        ' NULL columns are read back as empty strings.
        Assert.Equal("", Loaded.Notes)
        Assert.Equal("", Loaded.Album)
        Assert.Equal("No Notes", Loaded.Title)
    End Sub

    <Fact>
    Public Sub SettingsAreKeptWithTheirDelimiter()
        Dim Section As String = "TEST" & Guid.NewGuid.ToString("N")
        SaveSettingValue(Section, "A", "one")
        SaveSettingValue(Section, "B", "two")
        ' Saving A again replaces its value rather than adding a line, as the two-line file below
        ' shows.
        SaveSettingValue(Section, "A", "three")
        Assert.Equal("three", GetSettingValue(Section, "A"))
        Assert.Equal("two", GetSettingValue(Section, "B", "x"))
        Assert.Equal("x", GetSettingValue(Section, "C", "x"))
        ' A file written with another delimiter is read with that delimiter alone.
        SaveSettingValue(Section & "P", "K", "v", "|")
        Assert.Equal("v", GetSettingValue(Section & "P", "K", "", "|"))
        ' Read with the default delimiter, the key in the pipe-delimited file is not found, so the
        ' given default comes back.
        Assert.Equal("none", GetSettingValue(Section & "P", "K", "none"))
        ' Each section is kept in a file named after it with an .ini ending in the working
        ' directory.
        Assert.Equal(2, IO.File.ReadAllLines(Section & ".ini").Length)
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAWrongKey()
        ' A random GUID and IsReg set to False make the program treat this run as unregistered.
        GuidVal = Guid.NewGuid.ToString
        IsReg = False
        Dim Before As String = GetSettingValue("REGISTRATION", "KEY")
        Using Answer As New DialogAnswerer(DialogResult.OK)
            Dim Reg As New frmReg
            Reg.Show()
            Reg.txtKey.Text = "WRONGKEY"
            Reg.btnOK.PerformClick()
            ' The answerer confirmed the message box, and the form's DialogResult stays None, so
            ' frmReg does not close on a bad key.
            Assert.Contains(Answer.Seen, Function(S) S.Contains("INVALID KEY"))
            Assert.Equal(DialogResult.None, Reg.DialogResult)
            Reg.Close()
        End Using
        Assert.False(IsReg)
        ' The stored key is left as it was.
        Assert.Equal(Before, GetSettingValue("REGISTRATION", "KEY"))
    End Sub
End Class
