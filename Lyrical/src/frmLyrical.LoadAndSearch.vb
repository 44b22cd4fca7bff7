Imports RTFEditControl
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class frmLyrical
    Inherits System.Windows.Forms.Form

    Private Sub frmLyrical_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMain()
        LoadPlaylistPanel()
        LoadTimelinePanel()
        LoadPreviewPanel()
        LoadBackgroundPanel()
        LoadRecording()
    End Sub

    Public Sub LoadMain()
        ' If another instance is already running, End stops the whole process at once, before any
        ' database or window work starts.
        If PrevInstance() Then End

        Dim A As New clsANX
        A.Show("Loading Database")
        ' SetDB ends the process itself when the connection cannot be opened, so everything after
        ' this line runs with MyCon open.
        SetDB()
        A.Hide()

        ' The form stays hidden while the licence agreement is shown. Acceptance is stored as
        ' "TRUE" under LYRICAL/EULA, so the dialog appears only until it is first accepted, and
        ' any other result ends the process.
        Me.Visible = False
        If GetSettingValue("LYRICAL", "EULA") <> "TRUE" Then
            Dim E As New frmEULA
            E.ShowDialog()
            If E.DialogResult = Windows.Forms.DialogResult.OK Then
                SaveSettingValue("LYRICAL", "EULA", "TRUE")
            Else
                XBOX("BYE!")
                Me.Close()
                End
            End If
        End If
        Me.Visible = True
        Me.Show()
        System.Windows.Forms.Application.DoEvents()
        ' Lyrical is set to this instance here; FocusMain_Click later calls Lyrical.Focus, so it
        ' must be assigned before those clicks can happen.
        Lyrical = Me

        Try
            ' GetCommandLineArgs puts the executable path at index 0, so cmd(1) is the first real
            ' argument. "ADMIN" turns off TopMost, writes MyVersion to VERSION.txt, sets IsADMIN
            ' and so skips the update check below. Any exception here, including reading cmd(1)
            ' with no argument given, is ignored and IsADMIN keeps its value.
            Dim cmd() As String = Environment.GetCommandLineArgs
            If cmd.Length > 0 Then
                If cmd(1) = "ADMIN" Then
                    Me.TopMost = False
                    Dim intfN As Integer = FreeFile()
                    FileOpen(intfN, "VERSION.txt", OpenMode.Output)
                    Print(intfN, MyVersion)
                    FileClose(intfN)
                    IsADMIN = True
                End If
            End If
        Catch ex As Exception
        End Try

        ' Restores saved layout for the form and its panels. frmLyrical_Closing saves the same
        ' objects with SaveObjPos, so a panel added to one list should be added to the other.
        LoadObjPos(Me)
        LoadObjPos(pnlPlaylist)
        LoadObjPos(pnlTimeline)
        LoadObjPos(pnlTLine)
        LoadObjPos(pnlRecord)
        ' Derived from the restored playlist panel (16 pixels shorter), so this must follow the
        ' LoadObjPos calls; e.g. a 500-pixel playlist gives a 484-pixel timeline line.
        pnlTLine.Height = pnlPlaylist.Height - 16
        LoadObjPos(pnlPView)
        LoadObjPos(pnlStartSpacer)
        pnlSearch.Height = 28

        ' CheckReg can end the process on a date mismatch or write failure, so it runs before the
        ' title is set and before the update check.
        CheckReg()

        Me.Text = "LYRICAL    ver: " + MyVersion

        ' Only non-admin runs check for updates. On Yes the form is disabled and four files are
        ' downloaded under a ".new" name beside the running ones. CheckFile for lame.exe is called
        ' on every non-admin start, whether or not an update was accepted.
        If Not IsADMIN Then
            A.Show("Checking For Updates")
            If CheckUpdate() Then
                If XBOX("There is a new version available for download.  Do you want to upgrade now?", MsgBoxStyle.YesNo, "Download New Version") = Windows.Forms.DialogResult.Yes Then
                    Me.Enabled = False
                    DownloadFile("http://updates.example/Lyrical.exe", "Lyrical.new")
                    DownloadFile("http://updates.example/Slider.dll", "Slider.new")
                    DownloadFile("http://updates.example/RTFEditControl.dll", "RTFEditControl.new")
                    DownloadFile("http://updates.example/lame.exe", "lame.new")
                End If
            End If
            CheckFile("lame.exe", "http://updates.example/lame.exe")
            A.Hide()
            A.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' An explicit name wins; otherwise the stored DB/NAME setting is used, with "Lyrical.lyr" as
    ''' the default. The name is saved back only after the Songs count query succeeds, so a database
    ''' that connects but cannot be read is not remembered.
    ''' </summary>
    Public Sub SetDB(Optional ByVal DB As String = "")
        If DB <> "" Then
            DBName = DB
        Else
            DBName = GetSettingValue("DB", "NAME", "Lyrical.lyr")
        End If

        Dim TO_i As Integer = 15
        InitCon(MyCon, DBName, "", "", TO_i)

        ' Any state other than 1 is treated as a failed connection and ends the process.
        If MyCon.State <> 1 Then
            XBOX("Could Not Connect to database")
            Me.Close()
            End
        End If

        Try
            Dim rs As New clsSQLRecordset(MyCon)
            rs.Open("Select Count(ID) as C From Songs")
            ' rs(0) is the single count column, shown in the search header as the number of songs.
            lblTitle.Text = "SEARCH      (" & rs(0) & " records)"
            rs.Close()
            SaveSettingValue("DB", "NAME", DBName)
        Catch ex As Exception
            XBOX("Could not open database at: " & DBName)
        End Try
    End Sub

    Public Sub CheckReg()
        Dim strKey As String
        Dim sInstall As String = GetWindowsDir()
        Dim intdaysLeft As Integer

        ' The trial record is a file in system32\drivers under the Windows folder holding a GUID,
        ' the encrypted install date and the encrypted last-run date, separated by Chr(18). An
        ' empty read means a first run, so the file is created with both dates set to now.
        Dim strGuid As String = GetFileAsString(sInstall + "\system32\drivers\lyr.sys")
        Dim intfN As Integer = FreeFile()

        Dim sVals() As String

        If strGuid = "" Then
            strGuid = System.Guid.NewGuid.ToString & Chr(18) & DateEncrypt(Now()) & Chr(18) & DateEncrypt(Now())
            FileOpen(intfN, sInstall + "\system32\drivers\lyr.sys", OpenMode.Output)
            Print(intfN, strGuid)
            FileClose(intfN)
        End If

        sVals = strGuid.Split(Chr(18))
        GuidVal = sVals(0)
        Dim InstallDate As Date = DateDecrypt(sVals(1))
        Dim broDate As Date = DateDecrypt(sVals(2))

        ' Example: installed 12 days ago gives 30 - 12 = 18 days left; 31 days after install gives
        ' -1, which locks the program below.
        intdaysLeft = 30 - DateDiff(DateInterval.Day, InstallDate, Now())

        ' broDate is the last recorded run. If it lies after today (last run on the 10th, today
        ' the 8th gives DateDiff 2 > 0), or the install date is in the future so more than 30 days
        ' remain, the program closes.
        If DateDiff(DateInterval.Day, Now().Date, broDate) > 0 Or intdaysLeft > 30 Then
            XBOX("Changing the computer date will not bypass registration.", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "SIN Detected")
            Me.Close()
            End
        End If

        Try
            ' Rewrites the record with the same GUID and install date and today as the new
            ' last-run date. A failure to write is reported as missing privileges and ends the
            ' process.
            strGuid = sVals(0) & Chr(18) & DateEncrypt(InstallDate) & Chr(18) & DateEncrypt(Now())

            FileOpen(intfN, sInstall + "\system32\drivers\lyr.sys", OpenMode.Output)
            Print(intfN, strGuid)
            FileClose(intfN)
        Catch ex As Exception
            XBOX("The current user does not have sufficient security privledges to use this program.")
            Me.Close()
            End
        End Try

        Dim x As String
        x = GetSettingValue("REGISTRATION", "KEY")
        ' The expected key is derived from the GUID and compared with the stored REGISTRATION/KEY
        ' setting. An empty stored key only suppresses the "invalid" message; both cases count as
        ' unregistered.
        strKey = RegKeyVal(GUIDKey(GuidVal))

        If strKey <> x Then
            If x <> "" Then XBOX("INVALID KEY FOUND")
            IsReg = False
            XBOX("You have " & intdaysLeft & " days left to evaluate this software.", vbOKOnly, "NOT REGISTERED")

            ' Day 30 gives 0 and still works; from -1 on, import, projection, position reset and
            ' the main panels are disabled. frmNag gets the days past the end, e.g. -3 gives
            ' TimeToWait 3.
            If intdaysLeft < 0 Then
                mnuImport.Enabled = False
                mnuOpenProjection.Enabled = False
                mnuResetPos.Enabled = False
                pnlPlaylist.Enabled = False
                pnlSearch.Enabled = False
                pnlPView.Enabled = False
                pnlTimeline.Enabled = False

                Dim fn As New frmNag
                fn.TimeToWait = Math.Abs(intdaysLeft)
                fn.ShowDialog()

            End If
        Else
            IsReg = True
            mnuReg.Visible = False
        End If
    End Sub

    Public Sub RemoveDups()
    End Sub

    Private Sub frmLyrical_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The connection close and the layout save sit in separate Try blocks, so a failure
        ' closing the connection still lets the layout and the playlist (CURLIST.ini, the file
        ' LoadPlaylistPanel reads at start) be saved.
        Try
            MyCon.Close()
            MyCon.Dispose()
        Catch ex As Exception
        End Try

        Try
            SaveObjPos(Me)
            SaveObjPos(pnlPlaylist)
            SaveObjPos(pnlTimeline)
            SaveObjPos(pnlTLine)
            SaveObjPos(pnlPView)
            SaveObjPos(pnlStartSpacer)
            SaveObjPos(pnlRecord)
            SavePlaylist("CURLIST.ini")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblCloseSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCloseSearch.Click
        ' 28 pixels is the collapsed search panel height and 304 the expanded one;
        ' lblTitle_DoubleClick toggles between the same two values.
        pnlSearch.Height = 28
    End Sub

    Private Sub lblOpenSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOpenSearch.Click
        pnlSearch.Height = 304
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        DoSearch()
    End Sub

    ''' <summary>
    ''' Enter (Chr(13)) in any of the four search boxes runs the same search as the button.
    ''' </summary>
    Public Sub SearchOnEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSLyrics.KeyPress, txtSTitle.KeyPress, txtSAlbum.KeyPress, txtSArtist.KeyPress
        If e.KeyChar = Chr(13) Then DoSearch()
    End Sub

    ''' <summary>
    ''' Each non-empty field adds a prefix LIKE match, joined with AND and ordered by Title; single
    ''' quotes become %, which matches any text. Example: title "Grace", album "Hymns" gives Select
    ''' * From Songs  WHERE Title Like 'Grace%'  AND Album Like 'Hymns%'  Order By Title. With every
    ''' field empty all songs are listed. SearchSQL is kept for mnuExport.
    ''' </summary>
    Public Sub DoSearch()
        ' The trimmed text is written back into the boxes, so the user sees exactly what was
        ' searched.
        txtSArtist.Text = txtSArtist.Text.Trim
        txtSAlbum.Text = txtSAlbum.Text.Trim
        txtSTitle.Text = txtSTitle.Text.Trim
        txtSLyrics.Text = txtSLyrics.Text.Trim

        Dim rs As New clsSQLRecordset(MyCon)

        Dim Ttitle As String = txtSTitle.Text.Replace("'", "%")
        Dim Tartist As String = txtSArtist.Text.Replace("'", "%")
        Dim Talbum As String = txtSAlbum.Text.Replace("'", "%")
        Dim Tlyrics As String = txtSLyrics.Text.Replace("'", "%")

        Dim logic As String
        SearchSQL = "Select * From Songs "

        If Ttitle <> "" Then
            If logic = "" Then
                logic = " WHERE Title Like '" & Ttitle & "%' "
            End If
        End If

        If Tartist <> "" Then
            If logic = "" Then
                logic &= " WHERE"
            Else
                logic &= " AND"
            End If
            logic &= " Artist Like '" & Tartist & "%' "
        End If

        If Talbum <> "" Then
            If logic = "" Then
                logic &= " WHERE"
            Else
                logic &= " AND"
            End If
            logic &= " Album Like '" & Talbum & "%' "
        End If

        If Tlyrics <> "" Then
            If logic = "" Then
                logic &= " WHERE"
            Else
                logic &= " AND"
            End If
            logic &= " Lyrics Like '" & Tlyrics & "%' "
        End If

        SearchSQL &= logic & " Order By Title"

        lvResults.Items.Clear()
        rs.Open(SearchSQL)
        While Not rs.EOF
            Dim item As New ListViewItem(CStr(rs!Title))
            ' The song ID rides in Tag; mnuAdd, mnuPreview and mnuDelete read the ID from there.
            item.Tag = rs!ID
            item.SubItems.Add(rs!Artist)
            item.SubItems.Add(rs!Album)
            lvResults.Items.Add(item)
            rs.MoveNext()
        End While
        rs.Close()
        ' A new sorter is attached to the freshly filled list after each search.
        ResSort = New clsLVSorter(lvResults)
    End Sub

    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub lblTitle_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.DoubleClick
        If pnlSearch.Height > 28 Then
            pnlSearch.Height = 28
        Else
            pnlSearch.Height = 304
        End If
    End Sub

    Private Sub lvResults_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvResults.ItemDrag
        ' The dragged ListViewItem itself is the drag data, with Move as the only allowed effect.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Public Sub ResetPos()
        ' Moves the form to the top-left corner and sizes it to the rectangle GetScreenDims
        ' returns.
        Me.Top = 0
        Me.Left = 0
        Dim rScreen As New Rectangle
        rScreen = GetScreenDims(Me, True)
        Me.Width = rScreen.Width
        Me.Height = rScreen.Height
    End Sub

    Private Sub mnuOpenProjection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProjection.Click
        Dim frm As New frmPreview
        frm.Show()
        ' SetProjection is called only after Show, on the already visible preview form.
        frm.SetProjection()
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        If lvResults.SelectedItems.Count = 0 Then Exit Sub
        AddSong(lvResults.SelectedItems(0).Tag)
    End Sub

    Private Sub mnuPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPreview.Click
        If lvResults.SelectedItems.Count = 0 Then Exit Sub
        ' Builds a throwaway dialog with a docked RichTextBox. Lyrics beginning with "{\rtf" are
        ' loaded as RTF. If loading fails or yields no text, the raw string is shown as plain
        ' text. All text is then forced to black on white, whatever the stored colours, with the
        ' caret at the start.
        Dim rf As New Form
        Dim rt As RichTextBox
        Dim s As New clsSong(lvResults.SelectedItems(0).Tag)

        rt = New RichTextBox()
        rf.Width = rtfEditor.Width
        rf.Height = 480
        rf.StartPosition = FormStartPosition.CenterParent
        rf.Text = lvResults.SelectedItems(0).Text
        rf.FormBorderStyle = FormBorderStyle.SizableToolWindow
        rf.Controls.Add(rt)
        rt.Dock = DockStyle.Fill
        rt.Clear()

        Try
            If s.Lyrics.StartsWith("{\rtf") Then rt.Rtf = s.Lyrics
        Catch ex As Exception
        End Try

        If rt.Text = "" Then
            rt.Clear()
            rt.Text = s.Lyrics
        End If

        rt.SelectAll()
        rt.SelectionColor = Color.Black
        rt.BackColor = Color.White
        rt.Select(0, 0)
        rf.ShowDialog()

    End Sub

    Private Sub mnuResetPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetPos.Click
        ResetPos()
    End Sub

    Private Sub mnuReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReg.Click
        Dim frmReg As New frmReg
        frmReg.ShowDialog()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        If lvResults.SelectedItems.Count = 0 Then Exit Sub
        ' Only the first selected item is deleted, by its ID from Tag, and only after a Yes. The
        ' list entry is removed after the database delete.
        If XBOX("are you sure you want to delete the selected song from the database?", MsgBoxStyle.YesNo, "Delete A Song") = DialogResult.No Then Exit Sub
        Dim rs As New clsSQLRecordset(MyCon)
        rs.Execute("Delete From Songs Where ID = " & lvResults.SelectedItems(0).Tag)
        rs.Close()
        lvResults.SelectedItems(0).Remove()
    End Sub

    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Dim fd As New OpenFileDialog()

        fd.InitialDirectory = "c:\"
        fd.Filter = "lyric files (*.lf)|*.lf"
        fd.FilterIndex = 2
        fd.RestoreDirectory = True

        If fd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ImportData(fd.FileName)
        End If
    End Sub

    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExport.Click
        ' Export needs a search to have run and at least one listed result. ExportData is given
        ' the last search's SQL rather than the list items. The ".lf" extension is added unless
        ' already present in any case, e.g. "songs" becomes "songs.lf" while "SONGS.LF" is kept.
        If SearchSQL = "" Then Exit Sub
        If XBOX("This will export all items in the 'Search Results' window.", MsgBoxStyle.OkCancel, "Export") = DialogResult.Cancel Then Exit Sub
        If lvResults.Items.Count = 0 Then
            XBOX("Nothing to export.")
            Exit Sub
        End If

        Dim fd As New SaveFileDialog
        fd.Title = "Enter Filename"
        fd.Filter = "lyric files (*.lf)|*.lf"

        If fd.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If fd.FileName = "" Then Exit Sub

        Dim strFile As String
        If fd.FileName.ToUpper.EndsWith(".LF") Then
            strFile = fd.FileName
        Else
            strFile = fd.FileName & ".lf"
        End If

        ExportData(SearchSQL, strFile)
    End Sub

    Private Sub mnuCCLI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCCLI.Click
        Dim frm As New frmCCLI
        frm.ShowDialog()
    End Sub

    Private Sub FocusMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click, _
rtfText.Click, pnlPView.Click, pnlBack.Click, rtfPreview.Click, lvBackgrounds.Click, pnlTLine.Click, pnlStartSpacer.Click, pnlSBot.Click, pnlSBotRight.Click, pnlSTop.Click, pnlSTopRight.Click
        ' Clicks on these display controls move focus back to the main form through Lyrical.
        Lyrical.Focus()
    End Sub

    Private Sub frmLyrical_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Arrow and page keys scroll unless the RTF editor is the active control, where they keep
        ' their editing use.
        If Me.ActiveControl.Name <> "rtfEditor" Then
            If e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Next Then ScrollDown()
            If e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Then ScrollUp()
        End If

        ' The Ctrl+Alt shortcuts below exist only in admin mode: M switches the database, R shows
        ' a key value after a password prompt, B opens the background generator.
        If Not IsADMIN Then Exit Sub

        If e.Alt And e.Control And (e.KeyCode = Keys.M) Then
            ' A cancelled InputBox returns an empty string, so SetDB falls back to the stored
            ' database name. The playlist view is cleared because its items belong to the previous
            ' database.
            SetDB(InputBox("Enter DBName", "Set DataSource", DBName))
            lvPlaylist.Items.Clear()
        ElseIf e.Alt And e.Control And (e.KeyCode = Keys.R) Then
            Dim PWD As String = InputBox("PWD")
            If PWD <> "<ADMIN_PASSWORD>" Then Exit Sub
            MsgBox(RegKeyVal(InputBox("KEY")))
        ElseIf e.Alt And e.Control And (e.KeyCode = Keys.B) Then
            Dim frmBackGenerator As New frmBackGenerator
            frmBackGenerator.Show()
        End If
    End Sub

    Private Sub LoadPlaylistPanel()
        Dim A As New clsANX
        A.Show("Loading Playlist")

        ' The fields panel height is restored from PLAYLIST/FIELDS, defaulting to 216; the resize
        ' handler caps it at 216 and saves every change.
        pnlFields.Height = CInt(GetSettingValue("PLAYLIST", "FIELDS", 216))
        LoadPlaylist("CURLIST.ini")
        rtfEditor.RTFObject.BackColor = Color.Black
        rtfEditor.RTFObject.ForeColor = Color.White
        rtfEditor.RTFObject.Font = New Font("Arial", 12, FontStyle.Regular)

        ' The linked image is cloned from the designer's chain image so pnlChain_Click can swap
        ' back to it after showing the embedded unlinked image.
        img_Linked = pnlChain.BackgroundImage.Clone()
        img_UnLinked = GetEmbeddedImage("Playlist_UnLinked.jpg")
        A.Hide()
        A.Dispose()
    End Sub

    Private Sub pnlFields_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub pnlFields_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFields.Resize
        ' Any height above 216 is pulled back to 216, and every height, including the one restored
        ' at startup, is saved at once.
        If pnlFields.Height > 216 Then pnlFields.Height = 216
        SaveSettingValue("PLAYLIST", "FIELDS", pnlFields.Height)
    End Sub

    Private Sub pnlFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFields.DoubleClick
        ' A double-click toggles between the full 216 pixels and a 40-pixel strip.
        If pnlFields.Height < 216 Then
            pnlFields.Height = 216
        Else
            pnlFields.Height = 40
        End If
    End Sub

    Private Sub pnlChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlChain.Click
        ' The Linked flag and the chain image are always switched together, so the image shows the
        ' current state.
        If Linked Then
            Linked = False
            pnlChain.BackgroundImage = img_UnLinked
        Else
            Linked = True
            pnlChain.BackgroundImage = img_Linked
        End If
    End Sub

    Private Sub rtfEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfEditor.Load
        ' Applies the same black-on-white-text Arial 12 look as LoadPlaylistPanel, so the editor
        ' looks the same whichever of the two runs last.
        rtfEditor.RTFObject.Font = New Font("Arial", 12)
        rtfEditor.RTFObject.BackColor = Color.Black
        rtfEditor.RTFObject.ForeColor = Color.White
    End Sub

    Private Sub lvPlaylist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPlaylist.SelectedIndexChanged
        ' Deselecting everything leaves selSong at the previously selected song; otherwise the
        ' first selected item's Tag becomes selSong before ShowSelection.
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub

        selSong = lvPlaylist.SelectedItems(0).Tag

        ShowSelection()
    End Sub

End Class
