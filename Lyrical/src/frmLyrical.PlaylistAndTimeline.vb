' Keeps a playlist of songs in a list view, shows the selected song in a rich-text editor, and
' scrolls the song on display along a timeline. Each playlist row's Tag holds a clsSong. selSong
' is the song being edited and curSong is the song on display, and ApplyChanges copies the
' editor's fields into either one. The handlers added in LoadTimelinePanel and LoadPreviewPanel
' run on curSong's Changed event. DispChanged uses PaintText to fit the lyrics to the panel and
' CalcSlideStops to mark where scrolling halts. DoScroll then moves slider sldA one step at a time
' until it reaches a stop or an end, fading lyric colors on the way when fading is on.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Partial Public Class frmLyrical
	Inherits System.Windows.Forms.Form

#Region "Preview Panel"

    ''' <summary>
    ''' Loads selSong into the editor and the form fields. Lyrics that produce no editor text are
    ''' rebuilt as plain white 12pt Arial on black, written back into selSong as RTF and saved. The
    ''' next load of that song therefore takes the RTF path.
    ''' </summary>
    Private Sub ShowSelection()
        rtfEditor.RTFObject.Clear()

        ' From here a failing statement is skipped and the next one runs, so one bad field does
        ' not stop the others from loading.
        On Error Resume Next

        rtfEditor.RTFObject.BackColor = selSong.BackColor

        txtTitle.Text = selSong.Title
        txtArtist.Text = selSong.Artist
        txtAlbum.Text = selSong.Album

        txtNotes.Text = selSong.Notes

        chkAutoScroll.Checked = selSong.AutoScroll
        sldPauseLength.SlideHValue = selSong.PauseLength
        If selSong.AutoScroll = True Then
            pnlPauseLength.Enabled = True
            lblPauseLength.Enabled = True
        Else
            pnlPauseLength.Enabled = False
            lblPauseLength.Enabled = False
        End If


        ' Lyrics that are not RTF are not assigned as RTF, so the editor stays empty, because it
        ' was cleared above.
        If selSong.Lyrics <> "" Then

            If selSong.Lyrics.StartsWith("{\rtf") Then rtfEditor.RTFObject.Rtf = selSong.Lyrics
            ' Reached for non-RTF lyrics and also for RTF that renders no text; in both cases the
            ' raw lyrics string is appended as plain text, followed by two line breaks.
            If rtfEditor.RTFObject.Text = "" Then
                rtfEditor.RTFObject.Clear()
                rtfEditor.RTFObject.Font = New Font("Arial", 12)
                rtfEditor.RTFObject.ForeColor = Color.White
                rtfEditor.RTFObject.BackColor = Color.Black
                rtfEditor.RTFObject.AppendText(selSong.Lyrics & vbCrLf & vbCrLf)

                rtfEditor.RTFObject.Refresh()
                ' ApplyChanges stores the rebuilt editor RTF and the current field values into
                ' selSong, which is then saved.
                ApplyChanges(selSong)
                selSong.Save()

            End If


        End If
        ' Each time a selection is shown, its RTF is also placed on the clipboard.
        Clipboard.SetDataObject(rtfEditor.RTFObject.Rtf)

        ' Show is only offered when the selection is not already the song on display.
        If selSong.ID = curSong.ID Then
            btnShow.Enabled = False
        Else
            btnShow.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Only drags that carry a ListViewItem are accepted, and they are accepted as a move; any
    ''' other data gets no drop effect.
    ''' </summary>
    Private Sub lvPlaylist_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvPlaylist.DragEnter

        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub lvPlaylist_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvPlaylist.DragDrop

        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", True) = False Then Exit Sub

        Dim SL As ListViewItem
        SL = CType(e.Data.GetData("System.Windows.Forms.ListViewItem"), ListViewItem)
        ' The dragged item's Tag is taken as a song ID, so the source item must carry an ID in its
        ' Tag.
        AddSong(SL.Tag)


    End Sub

    ''' <summary>
    ''' Loads the song with this ID and appends a row with it. The first column stays blank for the
    ''' SHOWING marker, the second column holds the title, and the clsSong itself goes in the Tag. A
    ''' load that gives ID -1 adds nothing.
    ''' </summary>
    Public Sub AddSong(ByVal ID As Integer)
        Dim NS As New clsSong(ID)
        Dim LS As New ListViewItem("")

        If NS.ID = -1 Then Exit Sub
        LS.Tag = NS
        LS.SubItems.Add(NS.Title)
        lvPlaylist.Items.Add(LS)

    End Sub

    ''' <summary>
    ''' First makes the editor text end with an empty line. For example, if the last line is
    ''' "Chorus", two line breaks are appended. It then copies the RTF, the back color and the form
    ''' fields into S. Images come from the selected row's song; with no selection, SelectedItems(0)
    ''' throws and the empty Catch leaves S.Images as it was.
    ''' </summary>
    Private Sub ApplyChanges(ByRef S As clsSong)
        Dim CS As clsSong

        If rtfEditor.RTFObject.Lines.Length > 0 Then
            If rtfEditor.RTFObject.Lines(rtfEditor.RTFObject.Lines.Length - 1) <> "" Then
                rtfEditor.RTFObject.Select(rtfEditor.RTFObject.Text.Length - 1, 1)
                rtfEditor.RTFObject.AppendText(vbCrLf & vbCrLf)
            End If
        End If

        S.Lyrics = rtfEditor.RTFObject.Rtf
        S.BackColor = rtfEditor.RTFObject.BackColor

        S.Title = txtTitle.Text
        S.Artist = txtArtist.Text
        S.Album = txtAlbum.Text

        S.Notes = txtNotes.Text
        S.AutoScroll = chkAutoScroll.Checked
        S.PauseLength = sldPauseLength.SlideHValue

        Try
            CS = lvPlaylist.SelectedItems(0).Tag
            S.Images = CS.Images
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub

        DisplaySelection()

    End Sub
    ''' <summary>
    ''' Needs a selected row, because SelectedItems(0) is read unguarded; btnShow_Click and
    ''' ChangeSelection make sure one exists first.
    ''' </summary>
    Public Sub DisplaySelection()
        Dim i As Integer

        ' The editor is written into curSong before its ID changes, so curSong takes the selected
        ' song's fields together with its ID.
        ApplyChanges(curSong)

        curSong.ID = selSong.ID

        btnShow.Enabled = False

        ' Every marker is cleared first, so only the selected row ends up showing SHOWING.
        For i = 0 To lvPlaylist.Items.Count - 1
            lvPlaylist.Items(i).Text = ""
        Next
        lvPlaylist.SelectedItems(0).Text = "SHOWING"

        LastStopIndex = -1

    End Sub
    ''' <summary>
    ''' Moves the song on display by Pos rows and wraps at both ends. The current row is found by
    ''' matching curSong's ID. With nothing shown, Idx starts at -1, so Pos 1 picks row 0. With 4
    ''' rows and row 3 showing, Pos 1 gives 4, which wraps to 0. With row 0 showing, Pos -1 gives
    ''' -1, which wraps to 3.
    ''' </summary>
    Public Sub ChangeSelection(ByVal Pos As Integer)
        Dim i, Idx As Integer
        Dim CS As clsSong
        If lvPlaylist.Items.Count = 0 Then Exit Sub

        CurStopIndex = 0
        If curSong.ID = -1 Then
            Idx = -1
        Else
            ' If no row matches curSong's ID, Idx keeps its default of 0.
            For i = 0 To lvPlaylist.Items.Count - 1
                CS = lvPlaylist.Items(i).Tag
                If curSong.ID = CS.ID Then
                    Idx = i
                    Exit For
                End If
            Next
        End If

        Idx += Pos

        If Idx < 0 Then
            Idx = lvPlaylist.Items.Count - 1
        End If

        If Idx > lvPlaylist.Items.Count - 1 Then
            Idx = 0
        End If

        lvPlaylist.SelectedItems.Clear()
        lvPlaylist.Items(Idx).Selected = True
        lvPlaylist.EnsureVisible(Idx)

        ' Lets pending window messages run before DisplaySelection reads the new selection.
        Application.DoEvents()

        DisplaySelection()

        ' Stepping backward sets the slider to value 1, its bottom end, so the previous song is
        ' entered from the bottom.
        If Pos < 0 Then
            sldA.SlideVValue = 1
        End If

    End Sub
    Private Sub chkAutoScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoScroll.CheckedChanged
        If chkAutoScroll.Checked Then
            pnlPauseLength.Enabled = True
            lblPauseLength.Enabled = True
        Else
            pnlPauseLength.Enabled = False
            lblPauseLength.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Saves the editor into selSong and refreshes the title column. When the edited song is also
    ''' on display, curSong gets the same changes and TriggerChange is called so the timeline is
    ''' redrawn.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub


        ApplyChanges(selSong)
        selSong.Save()
        lvPlaylist.SelectedItems(0).SubItems(1).Text = selSong.Title
        If selSong.ID = curSong.ID Then
            ApplyChanges(curSong)
            curSong.TriggerChange()
        End If

    End Sub
    ''' <summary>
    ''' Inserts the title and a blank line at the start of the lyrics. Only the title's characters
    ''' are then set to 16pt bold underline, and its paragraph is centered.
    ''' </summary>
    Private Sub btnAddTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTitle.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub

        If txtTitle.Text = "" Then Exit Sub


        rtfEditor.RTFObject.SelectionStart = 0
        rtfEditor.RTFObject.SelectionLength = 0
        rtfEditor.RTFObject.SelectedText = txtTitle.Text & vbCrLf & vbCrLf
        rtfEditor.RTFObject.SelectionStart = 0
        rtfEditor.RTFObject.SelectionLength = txtTitle.Text.Length
        rtfEditor.RTFObject.SelectionFont = New Font("Arial", 16, FontStyle.Bold Or FontStyle.Underline)
        rtfEditor.RTFObject.SelectionAlignment = HorizontalAlignment.Center

    End Sub
    Private Sub mnuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveUp.Click

        ' The selected row's index must be above 0; the first row has nowhere to move up to.
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub
        Dim i As Integer = lvPlaylist.SelectedItems(0).Index
        If i = 0 Then Exit Sub

        Dim LS As ListViewItem
        LS = lvPlaylist.SelectedItems(0)

        ' The item itself is taken out and put back one place up, still selected.
        LS.Remove()
        lvPlaylist.Items.Insert(i - 1, LS)
        LS.Selected = True

    End Sub
    Private Sub mnuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveDown.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub
        Dim i As Integer = lvPlaylist.SelectedItems(0).Index
        If i = lvPlaylist.Items.Count - 1 Then Exit Sub

        Dim LS As ListViewItem
        LS = lvPlaylist.SelectedItems(0)

        ' Once the item is taken out, index i + 1 is one place below where it was. For A,B,C
        ' moving A down, this gives B,C and then B,A,C.
        LS.Remove()
        lvPlaylist.Items.Insert(i + 1, LS)
        LS.Selected = True
    End Sub
    ''' <summary>
    ''' curSong is compared with selSong before either is reset, so removing the song on display
    ''' also clears the display. ShowSelection then reloads the editor from the reset selSong.
    ''' </summary>
    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub

        If curSong.ID = selSong.ID Then
            curSong.Reset()
        End If
        lvPlaylist.SelectedItems(0).Remove()
        selSong.Reset()
        ShowSelection()
    End Sub
    ''' <summary>
    ''' The new song is saved before AddSong so that it has an ID that AddSong can load.
    ''' </summary>
    Private Sub mnuCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreate.Click
        Dim S As New clsSong

        S.Title = "NEW ENTRY - " & Now.Date()
        S.Save()
        AddSong(S.ID)


    End Sub
    ''' <summary>
    ''' Cancelling the folder dialog saves nothing. Otherwise the chosen folder, with a trailing
    ''' backslash, is stored in Notes.
    ''' </summary>
    Private Sub mnuAddSlideshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSlideshow.Click
        Dim S As New clsSong
        Dim D As New FolderBrowserDialog

        If D.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        S.Title = "Slideshow - " & Now.Date()
        S.Notes = D.SelectedPath & "\"
        S.Save()
        AddSong(S.ID)

    End Sub
    Private Sub mnuSaveCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCopy.Click
        If lvPlaylist.SelectedItems.Count = 0 Then Exit Sub
        Dim S As clsSong = lvPlaylist.SelectedItems(0).Tag

        ' S2 refers to the same song object as S, so " (copy)" ends up in S.Title. The title box,
        ' SaveCopy and the list row all use that new title.
        Dim S2 As clsSong = S
        S2.Title &= " (copy)"
        txtTitle.Text = S.Title
        S.SaveCopy()
        lvPlaylist.SelectedItems(0).SubItems(1).Text = S.Title
    End Sub
    ''' <summary>
    ''' Replaces the list with the IDs read from a Chr(18)-separated settings file, in file order.
    ''' AddSong drops any ID whose load gives -1.
    ''' </summary>
    Public Sub LoadPlaylist(ByVal FName As String)
        Dim i As Integer
        lvPlaylist.Items.Clear()

        Dim VL As clsVarList = GetSettingFile(FName, Chr(18))
        For i = 0 To VL.Count - 1
            AddSong(VL.Value(i, ""))
        Next
    End Sub
    ''' <summary>
    ''' Writes one entry per row, keyed by the row's index and holding the song's ID, so
    ''' LoadPlaylist restores the same order.
    ''' </summary>
    Public Sub SavePlaylist(ByVal FName As String)
        Dim i As Integer
        Dim S As clsSong
        Dim VL As New clsVarList(False)
        For i = 0 To lvPlaylist.Items.Count - 1
            S = lvPlaylist.Items(i).Tag
            VL.add(CStr(i), S.ID)
        Next
        SaveSettingFile(FName, VL, Chr(18))

    End Sub
    ''' <summary>
    ''' The lists menu opens at the click point for any mouse button.
    ''' </summary>
    Private Sub pnlLists_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlLists.MouseDown
        mnuLists.Show(CType(sender, Control), New Point(e.X, e.Y))

    End Sub
    Private Sub mnuSavePlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSavePlaylist.Click
        Dim SD As New SaveFileDialog

        SD.Title = "Save Lyrical Playlist"
        SD.Filter = "Lyrical Playlist (*.lpl)|*.lpl"
        SD.FilterIndex = 2
        SD.RestoreDirectory = True

        ' If the dialog is cancelled, the playlist is not written.
        If SD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        SavePlaylist(SD.FileName)

    End Sub
    Private Sub mnuLoadPlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadPlaylist.Click
        Dim SD As New OpenFileDialog

        SD.Title = "Load Lyrical Playlist"
        SD.Filter = "Lyrical Playlist (*.lpl)|*.lpl"
        SD.FilterIndex = 2
        SD.RestoreDirectory = True

        If SD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        LoadPlaylist(SD.FileName)

    End Sub

#End Region

#Region "Timeline Panel"
    ''' <summary>
    ''' Hooks DispChanged to curSong and takes the panel's current height as the target height for
    ''' PaintText. Scroll pause, fade rate and fade on/off are read from settings, with defaults 0,
    ''' 0.01 and False, and the fade menu checks are set to match.
    ''' </summary>
    Private Sub LoadTimelinePanel()
        AddHandler curSong.Changed, AddressOf DispChanged

        NewHeight = pnlTLine.Height

        ScrollPause = CInt(GetSettingValue("TIMELINE", "SPEED", 0, Chr(18)))
        FadeRate = CDbl(GetSettingValue("TIMELINE", "FADERATE", 0.01, Chr(18)))
        DoFade = CBool(GetSettingValue("TIMELINE", "FADE", False, Chr(18)))

        If DoFade Then
            mnuFadeOn.Checked = True
            mnuFadeOff.Checked = False
        Else
            mnuFadeOn.Checked = False
            mnuFadeOff.Checked = True
        End If


    End Sub
    ''' <summary>
    ''' When the ID on display has changed, the timeline is reset. This resets the panel height and
    ''' the slider, moves the character position to the start, and sets CurTic to PauseLength so the
    ''' first timer tick scrolls at once. The lyric color table is also saved so it can be restored
    ''' after fades.
    ''' </summary>
    Public Sub DispChanged()
        If CurID <> curSong.ID Then

            pnlTLine.Height = pnlPlaylist.Height - 16
            ColorTable = GetRTFColorTable(curSong.Lyrics)
            sldA.SlideTop = 0
            UpperBound = 0
            CurID = curSong.ID
            CurCharPos = 0
            CurTic = curSong.PauseLength
            curSong.TriggerChange()
        End If
        PaintText(False)

        ' The auto-scroll timer follows the song's AutoScroll setting; when it is off, the
        ' countdown text is cleared.
        If curSong.AutoScroll Then
            tmrAuto.Enabled = True
        Else
            tmrAuto.Enabled = False
            sldA.SlideText = ""
        End If

    End Sub
    ''' <summary>
    ''' Loads curSong's lyrics into rtfText and zooms them to fit the box. Unless Force is set, it
    ''' returns early when the RTF equals CurText, the RTF from the last paint. Adjusting stops the
    ''' Resize handler from re-entering while this method changes the panel height.
    ''' </summary>
    Public Sub PaintText(ByVal Force As Boolean)
        Dim tVal, Factor As Single


        On Error Resume Next

        If Adjusting Then Exit Sub

        rtfText.Rtf = curSong.Lyrics
        rtfText.BackColor = curSong.BackColor

        If rtfText.Text = "" Then
            CurText = ""
        End If

        If CurText = rtfText.Rtf And Not Force Then Exit Sub

        CurText = rtfText.Rtf


        If rtfText.Text = "" Then Exit Sub

        Adjusting = True
        pnlTLine.Height = NewHeight
        rtfText.ZoomFactor = 1

        Application.DoEvents()
        ' The last character's Y at zoom 1, plus a 140-pixel margin, sets the scale. For example,
        ' a 400-pixel box with the last character at Y 660 gives 400 / 800 = 0.5.
        tVal = rtfText.GetPositionFromCharIndex(rtfText.Text.Length - 1).Y + 140

        Factor = rtfText.Height / tVal

        rtfText.ZoomFactor = Factor

        ' Lets the new zoom take effect before the last character's position is measured again.
        Application.DoEvents()

        tVal = rtfText.GetPositionFromCharIndex(rtfText.Text.Length - 1).Y

        ' The panel only ever shrinks here, to the text end plus 220 pixels, and never grows past
        ' NewHeight.
        If tVal + 220 < NewHeight Then
            pnlTLine.Height = tVal + 220
        End If
        CalcSlideStops()

        Adjusting = False

    End Sub
    ''' <summary>
    ''' Stores each stop as the string "P" followed by a Y value, so DoScroll can find the slider's
    ''' position with IndexOf. Stops are placed at 0, just below the blank top area, and at each
    ''' non-empty line that follows a blank line. For lines "a", "", "Chorus", a stop is added at
    ''' the Y of Chorus plus the blank-top height.
    ''' </summary>
    Public Sub CalcSlideStops()
        'setup slide stops Index, Y pos
        Dim i, start As Integer
        Dim buf, last As String
        Dim lns() As String
        SlideStops = New ArrayList
        SlideStops.Add("P" & 0)
        SlideStops.Add("P" & pnlBlankTop.Height + 1)

        lns = rtfText.Lines
        start = 0
        ' lns(0) needs at least one line; PaintText calls this only when the text is not empty.
        last = lns(0).Trim
        With rtfText.Text
            For i = 1 To lns.Length - 1
                buf = lns(i).Trim

                ' The search starts after the previous line's match, so repeated lines map to their
                ' own positions in order.
                start = .IndexOf(buf, start + last.Length)

                If last = "" And buf <> "" Then SlideStops.Add("P" & (rtfText.GetPositionFromCharIndex(start).Y + pnlBlankTop.Height))
                last = buf

            Next
        End With

    End Sub
    Private Sub sldA_SlideEvent(ByVal oldX As Integer, ByVal oldY As Integer, ByVal newX As Integer, ByVal newY As Integer) Handles sldA.SlideEvent
        SetPosition()
    End Sub
    ''' <summary>
    ''' Turns the slider's top into a character position and bounds. A position inside the blank top
    ''' area gives character 0 and an UpperBound from its fraction of that area. A position past the
    ''' text gives the last character and LowerBound 1. Any other position maps to the character at
    ''' that Y inside rtfText.
    ''' </summary>
    Public Sub SetPosition()
        Dim atY As Integer = sldA.SlideTop



        If atY <= pnlBlankTop.Height Then
            LowerBound = -1
            UpperBound = atY / pnlBlankTop.Height
            CurCharPos = 0
        ElseIf atY >= pnlBlankTop.Height + rtfText.Height Then
            LowerBound = 1
            UpperBound = -1
            CurCharPos = rtfText.Text.Length - 1
        Else
            LowerBound = -1
            UpperBound = -1
            CurCharPos = rtfText.GetCharIndexFromPosition(New Point(0, sldA.SlideTop - pnlBlankTop.Height))
        End If


        ' If only the last line remains from the current character on, this counts as the end, the
        ' same as being past the text.
        If rtfText.Text <> "" Then If rtfText.Text.Substring(CurCharPos).Trim = rtfText.Lines(rtfText.Lines.Length - 1).Trim Then LowerBound = 1 : UpperBound = -1
        curSong.TriggerChange()
    End Sub
    ''' <summary>
    ''' A user resize sets the new target height and forces a repaint; resizes made by PaintText
    ''' itself are ignored through Adjusting.
    ''' </summary>
    Private Sub pnltline_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlTLine.Resize
        If Not Adjusting Then
            NewHeight = pnlTLine.Height
            PaintText(True)
        End If
    End Sub
    ''' <summary>
    ''' Adjusting stays set for the whole scroll, so resizes during the DoEvents calls do not
    ''' repaint. When scrolling down with fading on, leaving the last stop fades the colors toward
    ''' the background, and landing on stop 1 fades them back in from it. Each fade has about
    ''' 1/FadeRate steps, for example 100 steps at 0.01, and ends early if CurStopIndex changes.
    ''' </summary>
    Public Sub DoScroll()
        Adjusting = True

        Dim Keep As Boolean = True
        Dim nTable As String
        Dim CArray As New ArrayList
        Dim i As Double
        If SlideVal > 0 And DoFade Then
            If sldA.SlideTop = 0 Then
                ' At the very top, the lyrics get a one-entry black color table.
                curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, "{\colortbl ;\red0\green0\blue0;}")
            Else
                If CurStopIndex = SlideStops.Count - 1 Then
                    CArray = RTFColorTableToArray(ColorTable)
                    For i = 0 To 1 Step FadeRate
                        nTable = ColorArrayToRTFColorTable(BlendColorArray(CArray, curSong.BackColor, i))
                        curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, nTable)
                        Application.DoEvents()
                        If CurStopIndex <> SlideStops.Count - 1 Then Exit For
                    Next
                    curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, "{\colortbl ;\red0\green0\blue0;}")
                End If
            End If
        End If
        ' Moves SlideVal pixels per pass until the slider's top matches a stop or the slider
        ' reaches either end. There is a pause of ScrollPause ms between passes.
        While Keep
            sldA.SlideTop += SlideVal
            ' IndexOf gives -1 between stops, which keeps the loop going.
            CurStopIndex = SlideStops.IndexOf("P" & sldA.SlideTop)
            SetPosition()
            If CurStopIndex <> -1 Or sldA.SlideVValue = 0 Or sldA.SlideVValue = 1 Then
                Keep = False
                If curSong.AutoScroll Then tmrAuto.Enabled = True
            End If
            Pause(ScrollPause)
        End While

        If SlideVal > 0 And DoFade Then
            If CurStopIndex = 1 Then
                CArray = RTFColorTableToArray(ColorTable)
                For i = 1 To 0 Step -FadeRate
                    nTable = ColorArrayToRTFColorTable(BlendColorArray(CArray, curSong.BackColor, i))
                    curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, nTable)
                    Application.DoEvents()
                    If CurStopIndex <> 1 Then Exit For
                Next
                curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, ColorTable)
            Else
                ' On reaching the bottom, the saved color table is put back.
                If sldA.SlideTop = sldA.Height - sldA.SlideHeight Then

                    curSong.Lyrics = SetRTFColorTable(curSong.Lyrics, ColorTable)

                End If
            End If
        End If
        Adjusting = False
    End Sub
    ''' <summary>
    ''' Waits by pumping messages until MS milliseconds pass. It pumps once even when MS is 0, so
    ''' other handlers can run during any pause.
    ''' </summary>
    Public Sub Pause(ByVal MS As Integer)
        Dim SaveTime As DateTime
        Application.DoEvents()
        If MS = 0 Then Exit Sub
        SaveTime = Now
        Do While Now.Subtract(SaveTime).TotalMilliseconds < MS
            Application.DoEvents()
        Loop
    End Sub
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ScrollDown()
    End Sub
    ''' <summary>
    ''' At the bottom, value 1, a press sends the slider back to the top and, when Linked, moves on
    ''' to the next song. Otherwise it scrolls down to the next stop. ScrollUp mirrors this at the
    ''' top, going to the previous song.
    ''' </summary>
    Public Sub ScrollDown()

        SlideVal = 1
        If sldA.SlideVValue = 1 Then
            sldA.SlideVValue = 0
            If Linked Then ChangeSelection(1)
        Else
            DoScroll()
        End If

    End Sub
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ScrollUp()
    End Sub
    Public Sub ScrollUp()
        SlideVal = -1
        If sldA.SlideVValue = 0 Then
            sldA.SlideVValue = 1
            If Linked Then ChangeSelection(-1)
        Else
            DoScroll()
        End If
    End Sub
    ''' <summary>
    ''' Counts ticks up to the song's PauseLength and then scrolls. The text shows the ticks left:
    ''' with PauseLength 5, ticks 1 to 5 after a scroll show 5 down to 1, and tick 6 scrolls.
    ''' </summary>
    Private Sub tmrAuto_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAuto.Tick
        Dim B As Slider.ctlSlider
        CurTic += 1
        If CurTic > curSong.PauseLength Then
            sldA.SlideText = "SCROLL"
            SlideVal = 1
            ' Counting starts again before the scroll, so a tick while it runs does not scroll too.
            CurTic = 0
            DoScroll()
        Else
            sldA.SlideText = curSong.PauseLength - CurTic + 1
        End If

        ' A LowerBound of 0 or more means the slider is past the end, so it goes back to the top.
        If LowerBound >= 0 Then
            B = sldA
            B.SlideTop = 0

        End If

    End Sub
    Private Sub mnuJumpBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJumpBottom.Click
        sldA.SlideVValue = 1
    End Sub
    Private Sub mnuJumpTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJumpTop.Click
        sldA.SlideVValue = 0
    End Sub
    Private Sub sldA_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub sldA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sldA.MouseMove
        sltdX = e.X
        sltdY = e.Y
    End Sub

#Region "Context Menu"


    ''' <summary>
    ''' ScrollPause is passed in negated and read back through Math.Abs, so the stored pause is not
    ''' negative. It is saved at once.
    ''' </summary>
    Private Sub mnuSetScrollSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetScrollSpeed.Click
        Dim CurPosition As Point

        GetCursorPos(CurPosition)
        ScrollPause = Math.Abs(PopupSlider("Scroll Speed", Slider.ctlSlider.SlideDirectionType.Horizontal, 100, 1, -100, 0, 1, -ScrollPause, CurPosition.X, _
          CurPosition.Y))
        SaveSettingValue("TIMELINE", "SPEED", ScrollPause, Chr(18))
    End Sub
    Private Sub rtfText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfText.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Adds the blank-top height to the click's Y, the opposite of the mapping in
            ' SetPosition, so a right click moves the slider to that line.
            sldA.SlideTop = e.Y + pnlBlankTop.Height
            SetPosition()
        End If
    End Sub
    Private Sub mnuFadeOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFadeOn.Click
        mnuFadeOn.Checked = True
        mnuFadeOff.Checked = False
        DoFade = True
        SaveSettingValue("TIMELINE", "FADE", True, Chr(18))

    End Sub
    Private Sub mnuFadeOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFadeOff.Click
        mnuFadeOn.Checked = False
        mnuFadeOff.Checked = True
        DoFade = False
        SaveSettingValue("TIMELINE", "FADE", False, Chr(18))
    End Sub
    Private Sub mnuFadeRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFadeRate.Click
        Dim CurPosition As Point
        GetCursorPos(CurPosition)
        ' The rate is multiplied by 500 for the slider and divided by 500 on return; for example,
        ' 0.01 is shown as 5.
        FadeRate = PopupSlider("Fade Rate", Slider.ctlSlider.SlideDirectionType.Horizontal, 9, 1, 1, 0, 0, FadeRate * 500, CurPosition.X, _
         CurPosition.Y) / 500
        SaveSettingValue("TIMELINE", "FADERATE", FadeRate, Chr(18))

    End Sub
#End Region

#End Region

#Region "RTF Editor"

    ''' <summary>
    ''' Hooks SongChanged to curSong and records the editor's width in ScaleWidth. The test menu is
    ''' shown only when IsADMIN is set.
    ''' </summary>
    Private Sub LoadPreviewPanel()
        AddHandler curSong.Changed, AddressOf SongChanged

        ScaleWidth = rtfEditor.RTFObject.Width

        If IsADMIN Then mnuTEST.Visible = True

    End Sub
#End Region

End Class
