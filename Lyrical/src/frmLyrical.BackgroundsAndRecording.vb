' Drives the form's song preview, its background library and its audio recorder. SongChanged is
' the central redraw. It switches between slideshow images and the lyric box, and reloads lyrics
' and backgrounds only when they differ from the cached LastText and CurBackFile. It then places
' the lyric box from UpperBound, LowerBound and CurCharPos, with CalcPreviewSize and
' ClearBackground feeding into it. Background thumbnails come from Backgrounds\*.INI files with
' matching .jpg files, and a double-click selects one through BackFile, BackIMG and UseBackground.
' Recording runs through MyWav, whose buffer events draw a waveform and a level meter guarded by
' the Drawing flag, and MyLame encodes the temporary WAV into an MP3 while MP3ANX shows progress.
Imports System.Math
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Drawing

Partial Public Class frmLyrical
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' On Error Resume Next skips failing lines one by one, so a failed step leaves earlier changes
    ''' in place and the method carries on.
    ''' </summary>
    Public Sub SongChanged()
        On Error Resume Next
        ' Songs whose title starts with SLIDESHOW, in any letter case, show images instead of
        ' lyrics and turn off any background.
        If curSong.Title.ToUpper.StartsWith("SLIDESHOW") Then
            BackFile = ""
            UseBackground = False

            If CurBackFile <> "" Then ClearBackground()

            pnlback.BackColor = curSong.BackColor
            rtfPreview.Visible = False

            ' CurStopIndex is one ahead of the image index. LastStopIndex caches the image shown
            ' so the same image is not redrawn, and an index of -1 only repaints the panel.
            If LastStopIndex <> (CurStopIndex - 1) Then
                curSong.ShowImage(CurStopIndex - 1, pnlback)
                LastStopIndex = CurStopIndex - 1
            Else
                If CurStopIndex = -1 Then
                    pnlback.Refresh()
                End If
            End If


            Exit Sub
        End If

        ' Resetting the cache makes the next slideshow song draw its first image again.
        LastStopIndex = -1
        rtfPreview.Visible = True

        ' Assigning Rtf and resizing are skipped when the lyrics match the last text shown.
        If LastText <> curSong.Lyrics Then
            rtfPreview.Rtf = curSong.Lyrics

            CalcPreviewSize()

            LastText = curSong.Lyrics

        End If


        If UseBackground Then

            ' LoadBackground runs only when the chosen file differs from the one already loaded,
            ' so repeated calls for the same song do not reload the image.
            If CurBackFile <> BackFile Then
                LoadBackground(Me)
                CurBackFile = BackFile
            End If

        Else
            ' ClearBackground sets CurBackFile to empty before it calls back into this method, so
            ' the re-entry does not clear again.
            If CurBackFile <> "" Then
                ClearBackground()
            End If

            rtfPreview.BackColor = curSong.BackColor
            pnlback.BackColor = curSong.BackColor
        End If

        ' Vertical placement, with offsets given as fractions of the panel height. With UpperBound
        ' 0.25, rtfTOP 0 and a panel 400 high, the box sits at 400 - 100 = 300. With neither bound
        ' set, the box moves up so the character at CurCharPos lands at the panel's top.
        If UpperBound >= 0 Then
            rtfPreview.Top = pnlback.Height - (UpperBound * pnlback.Height) + (rtfTOP * pnlback.Height)
        Else
            If LowerBound > 0 Then
                rtfPreview.Top = rtfPreview.Height + (rtfTOP * pnlback.Height)
            Else
                rtfPreview.Top = 0 - rtfPreview.GetPositionFromCharIndex(CurCharPos).Y + (rtfTOP * pnlback.Height)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sizes the lyric box so all its text fits and it is never shorter than the background panel.
    ''' Zoom scales with the box width relative to ScaleWidth and by rtfWIDTH. The height is the
    ''' last character's vertical offset plus 10 percent, so a last line at 500 gives 550.
    ''' </summary>
    Public Sub CalcPreviewSize()
        On Error Resume Next

        ' Empty lyrics keep the previous size.
        If curSong.Lyrics = "" Then Exit Sub
        rtfPreview.ZoomFactor = ((rtfPreview.Width / ScaleWidth) * rtfWIDTH)

        rtfPreview.Height = rtfPreview.GetPositionFromCharIndex(rtfPreview.Text.Length - 1).Y * 1.1

        If rtfPreview.Height < pnlback.Height Then rtfPreview.Height = pnlback.Height
    End Sub


    ''' <summary>
    ''' Holds the preview at 4:3, so a width of 640 gives a height of 480, then resizes the lyrics
    ''' and reloads any background for the new size.
    ''' </summary>
    Private Sub pnlPView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPView.Resize
        pnlPView.Height = pnlPView.Width * 0.75

        CalcPreviewSize()

        If UseBackground Then
            LoadBackground(Me)

        End If

    End Sub
    Private Sub pnlPView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPView.DoubleClick, rtfPreview.DoubleClick

    End Sub

    ''' <summary>
    ''' Returns the preview to no background. Offsets and the zoom multiplier go back to neutral,
    ''' the lyric box gets an 8-pixel margin on each side, and pnlTop and pnlBOTTOM are disposed.
    ''' Passing Show as False skips the resize and the redraw through SongChanged.
    ''' </summary>
    Public Sub ClearBackground(Optional ByVal Show As Boolean = True)
        On Error Resume Next

        pnlback.Refresh()
        ' Cleared first so that SongChanged, reached at the end, does not call back here.
        CurBackFile = ""

        rtfTOP = 0
        rtfWIDTH = 1


        rtfPreview.Width = pnlback.Width - 16
        rtfPreview.Left = 8

        pnlback.BackgroundImage = Nothing

        pnlTop.Dispose()
        pnlBOTTOM.Dispose()


        If Show = False Then Exit Sub
        CalcPreviewSize()
        SongChanged()
    End Sub
    Private Sub LoadBackgroundPanel()

        ' Any exception while loading the icons leads to creating the Backgrounds folder under the
        ' startup path.
        Try
            LoadBackgroundIcons()
        Catch ex As Exception
            MakeFolders(Application.StartupPath & "\Backgrounds")
        End Try

    End Sub
    Private Sub lvBack_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBackgrounds.SelectedIndexChanged
    End Sub
    Private Sub lvBack_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBackgrounds.DoubleClick
        If lvBackgrounds.SelectedItems.Count = 0 Then Exit Sub

        Dim CurItem As ListViewItem
        CurItem = lvBackgrounds.SelectedItems(0)

        ' The first list entry stands for no background.
        If CurItem.Index = 0 Then
            BackFile = ""
            UseBackground = False
            curSong.TriggerChange()

            Exit Sub
        End If


        ' The Tag holds the full-size bitmap loaded in LoadBackgroundIcons, not the thumbnail.
        BackIMG = CurItem.Tag

        BackFile = "Backgrounds\" & CurItem.Text & ".INI"
        UseBackground = True

        curSong.TriggerChange()

    End Sub
    ''' <summary>
    ''' Rebuilds the background list from the .INI files that Dir finds, giving each one a 64 by 64
    ''' thumbnail of its .jpg.
    ''' </summary>
    Public Sub LoadBackgroundIcons()
        Dim CurFile As String
        Dim T As String

        Dim ANX As New clsANX

        Dim Curimg As Bitmap
        Dim IMG As Bitmap

        Dim graph As Graphics

        ANX.Show("Loading Backgrounds")

        ' The paths are relative to the current directory. Every .INI needs a matching .jpg, or
        ' the Bitmap constructor throws, and the loading window goes first.
        CurFile = Dir("Backgrounds\*.INI")

        Dim I As Integer

        ' Removing from the end keeps the remaining indexes valid. Item 0 and image 0 stay, so the
        ' list and the image list stay aligned.
        For I = lvBackgrounds.Items.Count - 1 To 1 Step -1
            Dim CurItem As ListViewItem
            CurItem = lvBackgrounds.Items(I)
            CurItem.Remove()
            ilstBackgrounds.Images.RemoveAt(I)
        Next

        Do While CurFile <> ""
            T = CurFile.Substring(0, CurFile.LastIndexOf("."))

            ANX.Text = "Loading: " & T

            Try
                IMG = New Bitmap(IO.Path.Combine("Backgrounds", T & ".jpg"))
            Catch
                ANX.Dispose()
                Throw
            End Try

            ' The whole image is stretched into 64 by 64 without keeping its aspect ratio.
            Curimg = New Bitmap(64, 64)


            graph = Graphics.FromImage(Curimg)

            graph.DrawImage(IMG, New Rectangle(0, 0, 64, 64), New Rectangle(0, 0, IMG.Width, IMG.Height), GraphicsUnit.Pixel)
            graph.Dispose()

            ilstBackgrounds.Images.Add(Curimg)

            Dim ITM As New ListViewItem(T)
            ITM.Tag = IMG
            ' Points to the thumbnail just added, which lines up because the list and the image
            ' list grow together.
            ITM.ImageIndex = ilstBackgrounds.Images.Count - 1

            lvBackgrounds.Items.Add(ITM)

            ' Dir with no arguments continues the same search, and an empty result ends the loop.
            CurFile = Dir()
        Loop

        ANX.Hide()
        ANX.Dispose()

    End Sub


    ''' <summary>
    ''' Removes the selected entry after confirmation, then deletes its .INI and .jpg. A file that
    ''' cannot be deleted is ignored.
    ''' </summary>
    Private Sub mnuBGDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBGDelete.Click
        If lvBackgrounds.SelectedItems.Count = 0 Then Exit Sub

        Dim CurItem As ListViewItem
        CurItem = lvBackgrounds.SelectedItems(0)

        If XBOX("This will permanently delete the background labeled: " & CurItem.Text & vbCrLf & vbCrLf & "Are you sure you want to do this?", MsgBoxStyle.OKCancel, "Delete Selected Background", "YES", "NO", "OK", "CANCEL") = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim T As String

        T = CurItem.Text

        CurItem.Remove()

        Try
            Kill("Backgrounds\" & T & ".INI")
        Catch ex As Exception

        End Try

        Try
            Kill("Backgrounds\" & T & ".jpg")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The generator runs modally, so the list is rebuilt only after it closes.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Dim Gen As New frmBackGenerator

        Gen.ShowDialog()

        LoadBackgroundPanel()
    End Sub
    ' The delimiter of the RECORDING settings file, the same as the other settings files'.
    Private Const AppKey As String = Chr(18)
    ''' <summary>
    ''' Restores the recording choices saved by btnStartRecording_Click under the same keys. The
    ''' defaults are the first sample rate, the first bit depth and VBR entry 4.
    ''' </summary>
    Public Sub LoadRecording()
        cboSampleRate.SelectedIndex = GetSettingValue("RECORDING", "SAMPLE", 0, AppKey)
        cboBits.SelectedIndex = GetSettingValue("RECORDING", "BIT", 0, AppKey)
        cboVBR.SelectedIndex = GetSettingValue("RECORDING", "VBR", 4, AppKey)
        optStereo.Checked = GetSettingValue("RECORDING", "STEREO", False, AppKey)
        optMono.Checked = GetSettingValue("RECORDING", "MONO", False, AppKey)
    End Sub
    ''' <summary>
    ''' Buffers that arrive while an earlier one is still being drawn are dropped.
    ''' </summary>
    Private Sub MyWav_AddWaveBuffer(ByVal Data() As Byte) Handles MyWav.AddWaveBuffer8
        If Drawing = True Then Exit Sub

        DrawWave8(Data)

    End Sub
    Private Sub MyWav_AddWaveBuffer(ByVal Data() As Short) Handles MyWav.AddWaveBuffer16
        If Drawing = True Then Exit Sub

        DrawWave16(Data)

    End Sub
    ''' <summary>
    ''' Draws one 8-bit buffer as a line across pnlWave and as a level bar in pnlVolume. At most one
    ''' sample per pixel column is plotted, so a 1000-byte buffer on a 400-wide panel plots samples
    ''' 0 to 400 with XC = 1.
    ''' </summary>
    Public Sub DrawWave8(ByVal Data() As Byte)
        Dim Points As Integer
        Dim Set2 As Integer

        If Data.Length < 2 Then Exit Sub

        Drawing = True

        Dim IMG As Bitmap

        IMG = New Bitmap(pnlWave.Width, pnlWave.Height)

        Dim G As Graphics

        G = Graphics.FromImage(IMG)

        Dim I As Integer

        Points = Data.Length - 1

        If pnlWave.Width < Points Then Points = pnlWave.Width

        G.Clear(Color.White)

        Dim C As Color

        Dim XC As Single


        XC = IMG.Width / Points

        Dim YC As Single
        ' A byte value of 255 maps to the top edge and 0 to the bottom.
        YC = IMG.Height / 255

        Dim VU As Integer

        Dim LastX As Single = XC
        Dim LastY As Single = IMG.Height - (Data(0) * YC)

        For I = 1 To Points
            VU = Data(I)

            Dim X1, X2, Y1, Y2 As Single

            X1 = LastX
            Y1 = LastY

            X2 = I * XC
            Y2 = IMG.Height - (VU * YC)

            LastX = X2
            LastY = Y2

            G.DrawLine(Pens.Black, X1, Y1, X2, Y2)

            ' Set2 starts at 0 and keeps the largest sample as the peak for the meter.
            If VU > Set2 Then Set2 = VU
        Next

        G.Dispose()
        pnlWave.BackgroundImage = IMG


        IMG = New Bitmap(pnlVolume.Width, pnlVolume.Height)

        G = Graphics.FromImage(IMG)
        G.Clear(Color.Black)


        ' 8-bit samples are unsigned with silence at 128, so the full-scale peak 255 gives 100. A
        ' peak of 192 gives (64 / 127) * 100 = 50. A peak below 128 gives a negative value, which
        ' no Case below matches.
        Set2 = ((Set2 - 128) / 127) * 100

        Select Case Set2
            Case 0 To 20
                C = Color.Green
            Case 21 To 40
                C = Color.YellowGreen
            Case 41 To 70
                C = Color.Yellow
            Case 71 To 95
                C = Color.Orange
            Case Is > 95
                C = Color.Red
        End Select

        Dim Brush As New SolidBrush(C)
        ' The bar fills upward from the bottom in proportion to the percentage, so 50 on a
        ' 200-high panel starts at 100.
        G.FillRectangle(Brush, 0, CSng(IMG.Height - ((Set2 / 100) * IMG.Height)), IMG.Width, IMG.Height)
        Brush.Dispose()
        G.Dispose()

        ' The clip indicator stays red until it is clicked or recording stops.
        If Set2 > 99 Then lblClip.BackColor = Color.Red

        pnlVolume.BackgroundImage = IMG

        Drawing = False

    End Sub
    ''' <summary>
    ''' Same drawing as DrawWave8 for 16-bit buffers, reading every second sample.
    ''' </summary>
    Public Sub DrawWave16(ByVal Data() As Short)
        Dim Points As Integer
        Dim Set2 As Integer

        If Data.Length < 2 Then Exit Sub

        Drawing = True

        Dim IMG As Bitmap

        IMG = New Bitmap(pnlWave.Width, pnlWave.Height)

        Dim G As Graphics

        G = Graphics.FromImage(IMG)

        Dim I As Integer

        Points = Data.Length - 1

        If pnlWave.Width < Points Then Points = pnlWave.Width

        G.Clear(Color.White)

        Dim C As Color

        Dim XC As Single

        XC = IMG.Width / Points
        Dim YC As Single

        ' Signed samples are shifted by 32768 into 0 to 65535, so the scale works like the 8-bit
        ' case.
        YC = IMG.Height / 65536

        Dim VU As Integer

        Dim LastX As Single = XC
        Dim LastY As Single = IMG.Height - ((Data(0) + 32768) * YC)

        For I = 1 To Points Step 2
            VU = (Data(I) + 32768)

            Dim X1, X2, Y1, Y2 As Single

            X1 = LastX
            Y1 = LastY

            X2 = I * XC
            Y2 = IMG.Height - (VU * YC)

            LastX = X2
            LastY = Y2

            G.DrawLine(Pens.Black, X1, Y1, X2, Y2)


            If VU > Set2 Then Set2 = VU
        Next

        G.Dispose()
        pnlWave.BackgroundImage = IMG

        IMG = New Bitmap(pnlVolume.Width, pnlVolume.Height)


        G = Graphics.FromImage(IMG)
        G.Clear(Color.Black)


        ' A peak sample of 16384 becomes 49152, so (16384 / 32768) * 100 = 50. The full-scale
        ' 32767 gives just under 100, which rounds to 100 when assigned to the Integer.
        Set2 = ((Set2 - 32768) / 32768) * 100

        Select Case Set2
            Case 0 To 20
                C = Color.Green
            Case 21 To 40
                C = Color.YellowGreen
            Case 41 To 70
                C = Color.Yellow
            Case 71 To 95
                C = Color.Orange
            Case Is > 95
                C = Color.Red
        End Select

        Dim Brush As New SolidBrush(C)
        G.FillRectangle(Brush, 0, CSng(IMG.Height - ((Set2 / 100) * IMG.Height)), IMG.Width, IMG.Height)
        Brush.Dispose()
        G.Dispose()

        If Set2 > 99 Then lblClip.BackColor = Color.Red

        pnlVolume.BackgroundImage = IMG

        Drawing = False
    End Sub
    Private Sub lblClip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClip.Click
        lblClip.BackColor = Color.White
    End Sub
    Private Sub btnStartRecording_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartRecording.Click
        If Saved = False Then
            If XBOX("The current recording has not been encoded/svaed yet." & vbCrLf & vbCrLf & "The current recording will be lost unless you save." & vbCrLf & vbCrLf & "Are you sure you want to continue?", MsgBoxStyle.YesNo, "Current Recording NOT Saved!", "YES", "NO", "OK", "CANCEL") = Windows.Forms.DialogResult.No Then Exit Sub
        End If


        ' Settings are saved before Record is called, so they persist even if recording fails to
        ' start.
        SaveSettingValue("RECORDING", "SAMPLE", cboSampleRate.SelectedIndex, AppKey)
        SaveSettingValue("RECORDING", "BIT", cboBits.SelectedIndex, AppKey)
        SaveSettingValue("RECORDING", "VBR", cboVBR.SelectedIndex, AppKey)
        SaveSettingValue("RECORDING", "STEREO", optStereo.Checked, AppKey)
        SaveSettingValue("RECORDING", "MONO", optMono.Checked, AppKey)

        ' A nonzero result from Record ends the method here with every control unchanged.
        If MyWav.Record(Application.StartupPath & "\tmpWAV.wav", cboSampleRate.SelectedItem, IIf(optMono.Checked = True, WaveIn.RecordingType.Mono, WaveIn.RecordingType.Stereo), cboBits.SelectedItem) <> 0 Then Exit Sub

        btnStartRecording.Enabled = False
        btnSaveRecording.Enabled = False

        cboSampleRate.Enabled = False
        cboBits.Enabled = False
        optMono.Enabled = False
        optStereo.Enabled = False

        btnSaveRecording.Enabled = False
        btnStopRecording.Enabled = True

        ' Marks the new temporary recording as unsaved, so the next start asks for confirmation.
        Saved = False
    End Sub
    ''' <summary>
    ''' Puts the controls back, clears the clip indicator and both drawings, and resets Drawing so
    ''' later buffers are drawn again.
    ''' </summary>
    Private Sub btnStopRecording_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopRecording.Click
        MyWav.StopRecording()

        Drawing = False
        lblClip.BackColor = Color.White

        btnStartRecording.Enabled = True
        btnSaveRecording.Enabled = True

        cboSampleRate.Enabled = True
        cboBits.Enabled = True
        optMono.Enabled = True
        optStereo.Enabled = True

        pnlWave.BackgroundImage = Nothing
        pnlVolume.BackgroundImage = Nothing
    End Sub
    Private Sub btnSaveRecording_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveRecording.Click
        SaveMP3()
    End Sub
    Public Sub SaveMP3()
        Dim Diag As New System.Windows.Forms.SaveFileDialog

        Diag.Filter = "mp3 Files (*.mp3)|*.mp3"
        Diag.FilterIndex = 2
        Diag.Title = "Create MP3 Recording"
        Diag.RestoreDirectory = True

        If Diag.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The recording panel stays disabled until encoding reports completion in Progress or
        ' Done, or the encoder fails to start.
        pnlRecord.Enabled = False

        Dim T As String = Diag.FileName

        MyLame.InFile = Application.StartupPath & "\tmpWAV.wav"
        MyLame.OutFile = T
        ' The VBR list index goes straight into the option string, so index 4 gives "-h -V4".
        MyLame.Options = "-h -V" & cboVBR.SelectedIndex


        ' An encoder that does not start gives the panel back and leaves the recording unsaved.
        If MyLame.Start() = True Then
            MP3ANX = New clsANX
            MP3ANX.Show("Encoding MP3")
            ' Saved turns True as soon as encoding starts, not when it ends.
            Saved = True
        Else
            pnlRecord.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' A new FrameMax restarts the bar at 0, and later reports copy the current frame. Reaching the
    ''' maximum closes the window and gives back the panel, as Done does.
    ''' </summary>
    Private Sub MyLame_Progress(ByRef Progress As LameProgress) Handles MyLame.Progress
        If MP3ANX.Max <> Progress.FrameMax Then
            MP3ANX.Value = 0
            MP3ANX.Max = Progress.FrameMax
        Else
            MP3ANX.Value = Progress.FrameCurrent
        End If

        If MP3ANX.Value >= MP3ANX.Max Then
            MP3ANX.Dispose()
            pnlRecord.Enabled = True
        End If
    End Sub
    Private Sub MyLame_Done() Handles MyLame.Done
        MP3ANX.Dispose()
        pnlRecord.Enabled = True
    End Sub
End Class
