''' <summary>
''' The main window's jobs, each driven through frmLyrical's own code on songs of the test's own.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so the window is opened and reset by the
    ''' constructor below before every test.
    ''' </summary>
    Private ReadOnly F As frmLyrical = MainWindow.Open()
    ''' <summary>
    ''' There are three verses separated by empty lines, and the first verse has two lines.
    ''' </summary>
    Private Const ThreeVerses As String = "First verse line" & vbCrLf & "still first" & vbCrLf & vbCrLf & "Second verse" & vbCrLf & vbCrLf & "Third verse" & vbCrLf

    Public Sub New()
        Dim RS As New clsSQLRecordset(MyCon)
        ' Removing every song means searches see only the songs the running test adds.
        RS.Execute("Delete From Songs")
        F.lvPlaylist.Items.Clear()
        F.lvResults.Items.Clear()
        ' curSong is shared by the window and the tests, which read it after showing or scrolling.
        curSong.Reset()
        ' No pause between scroll steps, whatever speed an earlier test chose.
        GetType(frmLyrical).GetField("ScrollPause", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(F, 0)
        ' Search sets one field and leaves the others as they are, so text left from an earlier
        ' test would narrow the next search.
        For Each T As TextBox In {F.txtSTitle, F.txtSArtist, F.txtSAlbum, F.txtSLyrics}
            T.Text = ""
        Next
    End Sub

    Private Function Titles(ByVal LV As ListView, Optional ByVal Column As Integer = 0) As String()
        ' Returns one column's text for every row in display order. Column 0 is the item's own
        ' text, because SubItems(0) is the item.
        Return LV.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(Column).Text).ToArray
    End Function

    Private Function Field(ByVal Name As String) As Object
        ' Reads a private instance field of the window by reflection. A wrong name makes GetField
        ' return Nothing, and the GetValue call then throws.
        Return GetType(frmLyrical).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)
    End Function

    Private Sub Search(ByVal Field As TextBox, ByVal Text As String)
        Field.Text = Text
        ' PerformClick raises the button's Click as a user's click would, so the window's own
        ' search code runs.
        F.btnSearch.PerformClick()
    End Sub

    <Fact>
    Public Sub SearchesByEachFieldAndSortsByColumn()
        NewSong("Be Thou My Vision", "Be thou my vision, O Lord of my heart")
        NewSong("Amazing Grace", "Amazing grace, how sweet the sound")
        NewSong("Abide With Me", "Abide with me, fast falls the eventide")
        ' The search for "a" finds the two titles that contain one. Be Thou My Vision has none.
        ' The results come back in title order, not in the order the songs were added.
        Search(F.txtSTitle, "a")
        Assert.Equal({"Abide With Me", "Amazing Grace"}, Titles(F.lvResults))
        F.txtSTitle.Text = ""
        ' As column 1 shows below, each song's artist is "Artist of" plus its title, so this text
        ' matches only the first song.
        Search(F.txtSArtist, "Artist of Be")
        Assert.Equal({"Be Thou My Vision"}, Titles(F.lvResults))
        F.txtSArtist.Text = ""
        ' Lower-case "amazing grace" still finds the lyric that begins "Amazing grace", so the
        ' lyrics search ignores case.
        Search(F.txtSLyrics, "amazing grace")
        Assert.Equal({"Amazing Grace"}, Titles(F.lvResults))
        F.txtSLyrics.Text = ""
        Search(F.txtSAlbum, "Album")
        Assert.Equal(3, F.lvResults.Items.Count)
        ' OnColumnClick is protected, so it is called through reflection to raise ColumnClick as a
        ' click on the header would.
        Dim ColumnClick As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The first click on the title column sorts ascending, and a second click on the same
        ' column reverses the order.
        ColumnClick.Invoke(F.lvResults, {New ColumnClickEventArgs(0)})
        Assert.Equal({"Abide With Me", "Amazing Grace", "Be Thou My Vision"}, Titles(F.lvResults))
        Assert.Equal(SortOrder.Ascending, F.lvResults.Sorting)
        ColumnClick.Invoke(F.lvResults, {New ColumnClickEventArgs(0)})
        Assert.Equal({"Be Thou My Vision", "Amazing Grace", "Abide With Me"}, Titles(F.lvResults))
        Assert.Equal(SortOrder.Descending, F.lvResults.Sorting)
        ' A click on a different column sorts by that column in ascending order, even though the
        ' title sort was descending.
        ColumnClick.Invoke(F.lvResults, {New ColumnClickEventArgs(1)})
        Assert.Equal({"Artist of Abide With Me", "Artist of Amazing Grace", "Artist of Be Thou My Vision"}, Titles(F.lvResults, 1))
    End Sub

    <Fact>
    Public Sub AddsAResultToThePlaylistAndDeletesOneAfterConfirmation()
        NewSong("Amazing Grace")
        NewSong("Abide With Me")
        ' The results are in title order, so Items(1) is Amazing Grace and Items(0) is Abide With
        ' Me.
        Search(F.txtSTitle, "A")
        F.lvResults.Items(1).Selected = True
        F.mnuAdd.PerformClick()
        ' The playlist shows the title in column 1. Column 0 holds the status that the show test
        ' reads as SHOWING.
        Assert.Equal({"Amazing Grace"}, Titles(F.lvPlaylist, 1))
        F.lvResults.Items(0).Selected = True
        ' DialogAnswerer answers the confirmation with No and collects the dialog texts in Seen.
        ' Refusing must leave both songs in place.
        Using Answer As New DialogAnswerer(DialogResult.No)
            F.mnuDelete.PerformClick()
            Assert.Contains(Answer.Seen, Function(S) S.StartsWith("Delete A Song"))
        End Using
        Assert.Equal(2, F.lvResults.Items.Count)
        ' Answering Yes removes Abide With Me from the results. The fresh search below shows that
        ' it is also gone from the database.
        Using Answer As New DialogAnswerer(DialogResult.Yes)
            F.mnuDelete.PerformClick()
        End Using
        Assert.Equal({"Amazing Grace"}, Titles(F.lvResults))
        Search(F.txtSTitle, "A")
        Assert.Equal({"Amazing Grace"}, Titles(F.lvResults))
    End Sub

    <Fact>
    Public Sub PlaylistIsSavedLoadedAndMoved()
        For Each T As String In {"One", "Two", "Three"}
            ' AddSong takes the id that NewSong returns and appends a row to the playlist.
            F.AddSong(NewSong(T))
        Next
        Dim Moved As ListViewItem = F.lvPlaylist.Items(0)
        Moved.Selected = True
        ' Moving the first row down swaps it with the second.
        F.mnuMoveDown.PerformClick()
        Assert.Equal({"Two", "One", "Three"}, Titles(F.lvPlaylist, 1))
        ' The row itself moves, with its title and its song, and stays selected.
        Assert.Same(Moved, F.lvPlaylist.SelectedItems(0))
        Assert.Equal("One", CType(Moved.Tag, clsSong).Title)
        ' The selection is cleared first so that only the third row is selected when Move Up runs.
        F.lvPlaylist.SelectedItems.Clear()
        F.lvPlaylist.Items(2).Selected = True
        F.mnuMoveUp.PerformClick()
        Assert.Equal({"Two", "Three", "One"}, Titles(F.lvPlaylist, 1))
        Assert.Equal("Three", CType(F.lvPlaylist.SelectedItems(0).Tag, clsSong).Title)
        Dim FName As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".lpl")
        ' This is a round trip through a temp file: after the list is cleared, loading must bring
        ' back the same order.
        F.SavePlaylist(FName)
        F.lvPlaylist.Items.Clear()
        F.LoadPlaylist(FName)
        Assert.Equal({"Two", "Three", "One"}, Titles(F.lvPlaylist, 1))
        F.lvPlaylist.SelectedItems.Clear()
        F.lvPlaylist.Items(1).Selected = True
        ' Removing the middle row keeps the other two rows in their order.
        F.mnuRemove.PerformClick()
        Assert.Equal({"Two", "One"}, Titles(F.lvPlaylist, 1))
    End Sub

    <Fact>
    Public Sub SelectionFillsTheEditorAndApplySavesIt()
        Dim ID As Integer = NewSong("Amazing Grace", "Amazing grace, how sweet the sound")
        F.AddSong(ID)
        ' Selecting a playlist row loads its song into the title box and the rich-text editor.
        F.lvPlaylist.Items(0).Selected = True
        Assert.Equal("Amazing Grace", F.txtTitle.Text)
        Assert.Contains("how sweet the sound", F.rtfEditor.RTFObject.Text)
        F.txtTitle.Text = "Amazing Grace (My Chains Are Gone)"
        F.txtNotes.Text = "Key of G"
        ' Apply writes the edited title and notes to the playlist row and to the database, as a
        ' fresh clsSong read by id shows. The lyrics are kept.
        F.btnApply.PerformClick()
        Assert.Equal("Amazing Grace (My Chains Are Gone)", F.lvPlaylist.Items(0).SubItems(1).Text)
        Dim Saved As New clsSong(ID)
        Assert.Equal("Amazing Grace (My Chains Are Gone)", Saved.Title)
        Assert.Equal("Key of G", Saved.Notes)
        Assert.Contains("how sweet the sound", Saved.Lyrics)
        ' Add Title puts the title into the lyrics, and the second Apply saves that change.
        F.btnAddTitle.PerformClick()
        F.btnApply.PerformClick()
        ' The title stands on a line of its own, with a blank line before the lyrics.
        Assert.Matches("Gone\)(\\\w+)*\s*\\par\s*\\par\s*Amazing grace", New clsSong(ID).Lyrics)
    End Sub

    <Fact>
    Public Sub ShowPutsTheSongOnTheTimelineAndScrollStopsAtEachVerse()
        F.AddSong(NewSong("Verses", ThreeVerses))
        F.AddSong(NewSong("Next Song", "Next song" & vbCrLf))
        F.lvPlaylist.Items(0).Selected = True
        ' Show marks the row SHOWING and puts the lyrics into both the timeline text and the
        ' preview.
        F.btnShow.PerformClick()
        ' The window lays itself out before the user scrolls.
        For I As Integer = 1 To 20
            Application.DoEvents()
        Next
        Assert.Equal("SHOWING", F.lvPlaylist.Items(0).Text)
        Assert.Contains("Second verse", F.rtfText.Text)
        Assert.Contains("Second verse", F.rtfPreview.Text)
        ' The top, below the blank panel, and the start of verses two and three.
        Assert.Equal(4, CType(Field("SlideStops"), ArrayList).Count)
        Dim Stops As New List(Of Integer)
        For I As Integer = 1 To 3
            ' Stops are held as "P" followed by a pixel top. Each ScrollDown moves the slider to
            ' the next stop, so three steps must visit stops 1 to 3 in order.
            F.ScrollDown()
                Stops.Add(F.sldA.SlideTop)
        Next
        ' Skip(1) drops stop 0, the top, where the slider starts.
        Assert.Equal(CType(Field("SlideStops"), ArrayList).Cast(Of String).Skip(1).ToArray, Stops.Select(Function(S) "P" & S).ToArray)
        ' Scrolling up from the last stop goes back to stop 2.
        F.ScrollUp()
        Assert.Equal("P" & F.sldA.SlideTop, CType(Field("SlideStops"), ArrayList)(2))
        ' Past the end the playlist moves on to the next song, and back again.
        F.sldA.SlideVValue = 1
        F.ScrollDown()
        Assert.Equal("SHOWING", F.lvPlaylist.Items(1).Text)
        Assert.Equal("Next Song", curSong.Title)
        F.ChangeSelection(1)
        Assert.Equal("Verses", curSong.Title)
        ' A verse that starts with the line that ended the one before stops at its own line.
        F.rtfText.Text = "Praise him" & vbLf & "Hallelujah" & vbLf & vbLf & "Hallelujah" & vbLf & "again"
        ' The stops are worked out again from the new text. Stop 2 must sit at the second
        ' Hallelujah, found with LastIndexOf, moved down by the height of the blank panel above
        ' the text.
        F.CalcSlideStops()
        Assert.Equal("P" & (F.rtfText.GetPositionFromCharIndex(F.rtfText.Text.LastIndexOf("Hallelujah")).Y + F.pnlBlankTop.Height), CType(Field("SlideStops"), ArrayList)(2))
    End Sub

    <Fact>
    Public Sub ExportsTheResultsAndImportsThem()
        NewSong("Amazing Grace", "Amazing grace, how sweet the sound")
        NewSong("Abide With Me", "Abide with me")
        Search(F.txtSTitle, "A")
        Dim FName As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".lf")
        Using Answer As New DialogAnswerer(DialogResult.OK)
            ' SearchSQL holds the query behind the current results, so the export writes the two
            ' songs found.
            ExportData(CStr(Field("SearchSQL")), FName)
            Assert.Contains(Answer.Seen, Function(S) S.Contains("Export Complete"))
            Dim RS As New clsSQLRecordset(MyCon)
            ' With the table emptied, the import is the only source of the songs found afterwards.
            RS.Execute("Delete From Songs")
            ImportData(FName)
            Assert.Contains(Answer.Seen, Function(S) S.Contains("Import Complete"))
        End Using
        ' The word Amazing must not appear in the file, so titles and lyrics are not stored as
        ' readable text.
        Assert.DoesNotContain("Amazing", IO.File.ReadAllText(FName))
        Search(F.txtSTitle, "A")
        Assert.Equal({"Abide With Me", "Amazing Grace"}, Titles(F.lvResults))
        ' Each result row keeps its song id in Tag. Reading the song back shows that the lyrics
        ' survived the round trip.
        Assert.Equal("Amazing grace, how sweet the sound", New clsSong(CInt(F.lvResults.Items(1).Tag)).Lyrics)
    End Sub

    <Fact>
    Public Sub ListsBackgroundsAndDeletesOne()
        ' The folder and its files are made relative to the current directory.
        IO.Directory.CreateDirectory("Backgrounds")
        Using B As New Bitmap(40, 30)
            B.Save(IO.Path.Combine("Backgrounds", "Sunrise.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ' Each line is a KEY|value pair. As asserted below, BACKGROUND|0-0-64 becomes the
        ' preview's back colour: red 0, green 0, blue 64.
        IO.File.WriteAllLines(IO.Path.Combine("Backgrounds", "Sunrise.INI"), {"IMAGE|Sunrise.jpg", "LEFT|0.1", "TOP|0.1", "WIDTH|0.8", "HEIGHT|0.8", "BACKGROUND|0-0-64"})
        F.LoadBackgroundIcons()
        ' The first entry is No Background, ahead of any file found.
        Assert.Equal("No Background", Titles(F.lvBackgrounds)(0))
        Assert.Contains("Sunrise", Titles(F.lvBackgrounds))
        F.lvBackgrounds.Items(Array.IndexOf(Titles(F.lvBackgrounds), "Sunrise")).Selected = True
        ' A double click puts it behind the preview.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.lvBackgrounds, {EventArgs.Empty})
        Assert.True(UseBackground)
        Assert.NotNull(F.pnlback.BackgroundImage)
        Assert.Equal(Color.FromArgb(0, 0, 64).ToArgb, F.rtfPreview.BackColor.ToArgb)
        Using Answer As New DialogAnswerer(DialogResult.OK)
            ' Deleting with OK takes Sunrise off the list and removes its INI from disk, as the
            ' last assert checks.
            F.mnuBGDelete.PerformClick()
        End Using
        Assert.DoesNotContain("Sunrise", Titles(F.lvBackgrounds))
        ' A double click on the No Background entry turns the background off.
        F.lvBackgrounds.Items(0).Selected = True
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.lvBackgrounds, {EventArgs.Empty})
        Assert.False(UseBackground)
        Assert.False(IO.File.Exists(IO.Path.Combine("Backgrounds", "Sunrise.INI")))
    End Sub

    <Fact>
    Public Sub NewBackgroundIsSavedAndListed()
        Dim Gen As New frmBackGenerator
        Gen.Show()
        Dim Img As New Bitmap(320, 240)
        Graphics.FromImage(Img).Clear(Color.SteelBlue)
        ' The generator's private IMG bitmap is set directly, so Save has a 320 by 240 picture to
        ' write.
        GetType(frmBackGenerator).GetField("IMG", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Gen, Img)
        ' A colour chosen by a double click is kept by the mouse-up that ends it.
        Gen.pnlSample.BackColor = Color.Blue
        Using Answer As New DialogAnswerer(DialogResult.OK)
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Gen.pnlSample, {EventArgs.Empty})
        End Using
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Gen.pnlSample, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
        Gen.txtName.Text = "Steel"
        ' Saving writes Steel.jpg and Steel.INI into Backgrounds, which the asserts check after
        ' the list is reloaded.
        Gen.btnSave.PerformClick()
        ' A background that can't be written is told, not passed over.
        Dim Blocked As String = IO.Path.Combine("Backgrounds", "Blocked.jpg")
        ' A directory named Blocked.jpg stops a file of that name from being created. This save
        ' must fail and show exactly one message.
        IO.Directory.CreateDirectory(Blocked)
        Gen.txtName.Text = "Blocked"
        Using Answer As New DialogAnswerer(DialogResult.OK)
            Gen.btnSave.PerformClick()
            Assert.Single(Answer.Seen)
        End Using
        Gen.Close()
        ' Its settings without an image don't stop the list from loading after the generator.
        Using Answer As New DialogAnswerer(DialogResult.Cancel)
            F.mnuNew.PerformClick()
        End Using
        ' The leftovers of the failed save are removed before the list is reloaded, so only the
        ' good background is expected.
        IO.Directory.Delete(Blocked)
        IO.File.Delete(IO.Path.Combine("Backgrounds", "Blocked.INI"))
        F.LoadBackgroundIcons()
        Assert.Contains("Steel", Titles(F.lvBackgrounds))
        Assert.Equal(320, Image.FromFile(IO.Path.Combine("Backgrounds", "Steel.jpg")).Width)
        ' The blue chosen on the sample panel is stored as 0-0-255.
        Assert.Contains("BACKGROUND|0-0-255", IO.File.ReadAllText(IO.Path.Combine("Backgrounds", "Steel.INI")))
    End Sub

    <Fact>
    Public Sub ProjectionWindowFollowsTheSongAndScrollsWithTheKeys()
        F.AddSong(NewSong("Verses", ThreeVerses))
        F.mnuOpenProjection.PerformClick()
        ' The newest open preview form is the projection window that the menu has just opened.
        Dim P As frmPreview = Application.OpenForms.OfType(Of frmPreview).Last
        Assert.Equal("PROJECTION WINDOW", P.Text)
        ' A middle-button drag over the background moves the window.
        Dim Left As Integer = P.Left
        ' A press at x 10 and a move to x 30 with the middle button must shift the window 20
        ' pixels right.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(P.pnlback, {New MouseEventArgs(MouseButtons.Middle, 1, 10, 10, 0)})
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(P.pnlback, {New MouseEventArgs(MouseButtons.Middle, 0, 30, 10, 0)})
        Assert.Equal(Left + 20, P.Left)
        ' ACTION_KeyDown is private, so it is called by reflection with the form as sender.
        Dim KeyDown As Reflection.MethodInfo = GetType(frmPreview).GetMethod("ACTION_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' With nothing showing, Down shows the first song and scrolls it.
        KeyDown.Invoke(P, {P, New KeyEventArgs(Keys.Down)})
        Assert.Equal("Verses", curSong.Title)
        Assert.Contains("Second verse", P.rtfPreview.Text)
        Assert.True(F.sldA.SlideTop > 0)
        ' The first DoResize makes the window borderless and as wide as GetScreenDims reports for
        ' it.
        P.DoResize()
        Assert.Equal(FormBorderStyle.None, P.FormBorderStyle)
        Assert.Equal(GetScreenDims(P, False).Width, P.Width)
        P.DoResize()
        KeyDown.Invoke(P, {P, New KeyEventArgs(Keys.Escape)})
        Assert.True(P.IsDisposed)
        ' The closed window no longer follows the song.
        Dim Handlers As [Delegate] = CType(GetType(clsSong).GetField("ChangedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(curSong), [Delegate])
        Assert.DoesNotContain(P, Handlers.GetInvocationList.Select(Function(D) D.Target))
    End Sub

    <Fact>
    Public Sub SlideshowShowsItsFolderImagesAsTheTimelineSteps()
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        For Each C As Color In {Color.Red, Color.Blue}
            Using B As New Bitmap(40, 30)
                Graphics.FromImage(B).Clear(C)
                B.Save(IO.Path.Combine(Folder, C.Name & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        ' As Add Slideshow saves it: the folder with a trailing backslash in Notes.
        Dim Show As New clsSong
        Show.Title = "Slideshow - test"
        Show.Notes = Folder & "\"
        Show.Save()
        F.AddSong(Show.ID)
        F.lvPlaylist.Items(0).Selected = True
        F.btnShow.PerformClick()
        For I As Integer = 1 To 20
            Application.DoEvents()
        Next
        ' Both images in the folder load into the song. The timeline text lists their file names,
        ' and the lyric preview is hidden.
        Assert.Equal(2, curSong.Images.Count)
        Assert.Contains("Blue.jpg", F.rtfText.Text)
        Assert.False(F.rtfPreview.Visible)
        F.ScrollDown()
        F.ScrollDown()
        ' LastStopIndex is private, so it is read by reflection after the two steps.
        Assert.Equal(1, CInt(GetType(frmLyrical).GetField("LastStopIndex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)))
    End Sub

    <Fact>
    Public Sub TimelineMenuSetsSpeedFadeAndJumps()
        F.AddSong(NewSong("Verses", ThreeVerses))
        F.lvPlaylist.Items(0).Selected = True
        F.btnShow.PerformClick()
        ' Jump to Bottom sets the vertical value to 1.0, the far end. Jump to Top puts the top
        ' back at 0.
        F.mnuJumpBottom.PerformClick()
        Assert.Equal(1.0!, F.sldA.SlideVValue)
        F.mnuJumpTop.PerformClick()
        Assert.Equal(0, F.sldA.SlideTop)
        ' The speed popup is horizontal from -100 to 0; the pause is its size.
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D) D.Controls.OfType(Of Slider.ctlSlider).First.SlideHValue = -40)
            F.mnuSetScrollSpeed.PerformClick()
        End Using
        ' A slider value of -40 gives a pause of 40. The range allows 2 either way for rounding.
        Assert.InRange(CInt(GetSettingValue("TIMELINE", "SPEED")), 38, 42)
        F.mnuFadeOn.PerformClick()
        Assert.True(F.mnuFadeOn.Checked)
        Assert.True(CBool(GetSettingValue("TIMELINE", "FADE")))
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D) D.Controls.OfType(Of Slider.ctlSlider).First.SlideHValue = 5)
            F.mnuFadeRate.PerformClick()
        End Using
        ' A fade-rate slider value of 5 must be stored as 0.01, compared to three decimal places.
        Assert.Equal(0.01, CDbl(GetSettingValue("TIMELINE", "FADERATE")), 3)
        F.mnuFadeOff.PerformClick()
        Assert.False(CBool(GetSettingValue("TIMELINE", "FADE")))
    End Sub

    <Fact>
    Public Sub AutoscrollCountsDownThePause()
        Dim S As New clsSong
        S.Title = "Auto"
        S.Lyrics = ThreeVerses
        S.AutoScroll = True
        S.PauseLength = 2
        S.Save()
        F.AddSong(S.ID)
        F.lvPlaylist.Items(0).Selected = True
        ' The song's AutoScroll flag appears in the checkbox as soon as its row is selected.
        Assert.True(F.chkAutoScroll.Checked)
        F.btnShow.PerformClick()
        For I As Integer = 1 To 20
            Application.DoEvents()
        Next
        Assert.True(F.tmrAuto.Enabled)
        ' The timer is stopped and its Tick handler is called by hand, so each step happens only
        ' when the test asks for it.
        F.tmrAuto.Enabled = False
        Dim Tick As Reflection.MethodInfo = GetType(frmLyrical).GetMethod("tmrAuto_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A new song scrolls at once, then counts 2, 1 before the next scroll.
        Tick.Invoke(F, {F.tmrAuto, EventArgs.Empty})
        Dim First As Integer = F.sldA.SlideTop
        Assert.True(First > 0)
        Tick.Invoke(F, {F.tmrAuto, EventArgs.Empty})
        Assert.Equal("2", F.sldA.SlideText)
        Tick.Invoke(F, {F.tmrAuto, EventArgs.Empty})
        Assert.Equal("1", F.sldA.SlideText)
        Assert.Equal(First, F.sldA.SlideTop)
        Tick.Invoke(F, {F.tmrAuto, EventArgs.Empty})
        Assert.True(F.sldA.SlideTop > First)
        ' The timer is stopped again so that it does not tick into later tests.
        F.tmrAuto.Enabled = False
    End Sub

    <Fact>
    Public Sub ChainFieldsAndRegisterAnswerTheirClicks()
        Dim Chain As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Linked is shared state, so the test checks only that each click flips it and that two
        ' clicks restore it.
        Dim WasLinked As Boolean = Linked
        Chain.Invoke(F.pnlChain, {EventArgs.Empty})
        Assert.NotEqual(WasLinked, Linked)
        Chain.Invoke(F.pnlChain, {EventArgs.Empty})
        Assert.Equal(WasLinked, Linked)
        Dim DoubleClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A double click collapses the fields panel from 216 to 40 pixels, and a second double
        ' click restores the earlier height.
        F.pnlFields.Height = 216
        DoubleClick.Invoke(F.pnlFields, {EventArgs.Empty})
        Assert.Equal(40, F.pnlFields.Height)
        DoubleClick.Invoke(F.pnlFields, {EventArgs.Empty})
        Assert.Equal(216, F.pnlFields.Height)
        Using Answer As New DialogAnswerer(DialogResult.Cancel)
            F.mnuReg.PerformClick()
            ' The registration dialog's text begins with the install id held in GuidVal.
            Assert.Contains(Answer.Seen, Function(S) S.StartsWith("Register: Install ID: " & GuidVal))
        End Using
    End Sub
End Class
