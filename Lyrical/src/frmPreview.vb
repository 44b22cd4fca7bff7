' Shows a live, scaled copy of the current song's lyrics or slideshow image, and can act as a
' movable projection window. The form subscribes to the song's Changed event when it loads and
' unsubscribes when it closes; SongChanged redraws on each change. SongChanged, CalcPreviewSize
' and ClearBackground work through shared state: cached lyrics, the current background file, the
' last slide index and the offsets rtfTOP and rtfWIDTH. SetProjection and DoResize switch between
' a small 160-wide tool window and a borderless window that fills the screen, and the key handler
' drives the main form's playlist.
Option Strict Off
Option Explicit On

Imports System
Public Class frmPreview
    ''' <summary>
    ''' Cursor position recorded at a mouse press, used as the drag anchor by the MouseMove
    ''' handlers.
    ''' </summary>
    Dim lX, lY As Single
    Public pnlTOP As System.Windows.Forms.Panel
    Public pnlBOTTOM As System.Windows.Forms.Panel

    Private Sub frmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every change to the current song now redraws this form; FormClosed removes the same
        ' handler.
        AddHandler modLyrical.curSong.Changed, AddressOf SongChanged
        If IsADMIN Then mnuTEST.Visible = True
        LoadObjPos(Me, "")
        ' The form is shown and pending messages are processed before the editor's width is read.
        Me.Show()
        Application.DoEvents()
        ' Editor width, used by CalcPreviewSize as the denominator of the zoom ratio.
        ScaleWidth = modLyrical.Lyrical.rtfEditor.RTFObject.Width
    End Sub

    Private Sub frmPreview_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler modLyrical.curSong.Changed, AddressOf SongChanged
    End Sub

    ''' <summary>
    ''' LastText and CurBackFile cache what was last drawn, so unchanged lyrics or backgrounds are
    ''' not loaded again.
    ''' </summary>
    Dim LastText, CurBackFile As String
    Dim IsProjection As Boolean
    ''' <summary>
    ''' Set once in Load.
    ''' </summary>
    Private ScaleWidth As Integer

    ''' <summary>
    ''' Index of the slide last drawn, so an image is shown only when the stop index changes.
    ''' </summary>
    Dim LastStopIndex As Integer
    Public Sub SongChanged()
        ' Any failing line is skipped and the next one runs.
        On Error Resume Next


        If curSong.Title.ToUpper.StartsWith("SLIDESHOW") Then
            BackFile = ""
            UseBackground = False
            If CurBackFile <> "" Then
                ClearBackground(True)
            End If
            Me.pnlback.BackColor = curSong.BackColor
            rtfPreview.Visible = False
            ' Stop index N maps to image N-1; for example CurStopIndex 3 draws image 2, and a
            ' repeat of 3 draws nothing new.
            If LastStopIndex <> CurStopIndex - 1 Then
                curSong.ShowImage(CurStopIndex - 1, pnlback)
                LastStopIndex = CurStopIndex - 1
            Else
                If CurStopIndex = -1 Then
                    pnlback.Refresh()
                End If
            End If
        Else
            ' Resets the slide cache so that a later slideshow redraws its image.
            LastStopIndex = -1
            rtfPreview.Visible = True
            If LastText <> curSong.Lyrics Then
                rtfPreview.Rtf = curSong.Lyrics
                CalcPreviewSize()
                LastText = curSong.Lyrics
            End If
            If UseBackground Then
                If CurBackFile <> BackFile Then
                    LoadBackground(Me)
                    CurBackFile = BackFile
                End If
            Else
                If CurBackFile <> "" Then ClearBackground(True)
                Me.rtfPreview.BackColor = curSong.BackColor
                Me.pnlback.BackColor = curSong.BackColor
            End If
            ' With UpperBound 0.5, a 600-high panel and rtfTOP 0, Top is 600 - 300 = 300, so the
            ' text starts halfway down.
            If UpperBound >= 0 Then
                Me.rtfPreview.Top = Me.pnlback.Height - (UpperBound * Me.pnlback.Height) + (rtfTOP * Me.pnlback.Height)
            ElseIf LowerBound > 0 Then
                Me.rtfPreview.Top = Me.rtfPreview.Height + (rtfTOP * Me.pnlback.Height)
            Else
                ' Scrolls the text so that the character at CurCharPos sits at the top. With Y
                ' 240, rtfTOP 0.1 and a 600-high panel, Top is -240 + 60 = -180.
                Me.rtfPreview.Top = 0 - Me.rtfPreview.GetPositionFromCharIndex(CurCharPos).Y + (rtfTOP * Me.pnlback.Height)
            End If
        End If
    End Sub


    Public Sub CalcPreviewSize()
        On Error Resume Next
        ' Without lyrics the size is left as it was.
        If curSong.Lyrics = "" Then Exit Sub
        ' Zoom is preview width over editor width, times rtfWIDTH; a 320-wide preview of a
        ' 640-wide editor with rtfWIDTH 1 gives 0.5.
        rtfPreview.ZoomFactor = (Me.rtfPreview.Width / ScaleWidth) * rtfWIDTH
        Me.rtfPreview.Height = Me.rtfPreview.GetPositionFromCharIndex(Me.rtfPreview.Text.Length - 1).Y * 1.1
        If Me.rtfPreview.Height < pnlback.Height Then Me.rtfPreview.Height = pnlback.Height
    End Sub


    Private Sub frmPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'keep proportions of vga projector screen if dual
        Me.Height = Me.Width * 0.75
        CalcPreviewSize()
        ' Only a maximized form that is already in projection mode switches to the borderless
        ' layout.
        If IsProjection And Me.WindowState = FormWindowState.Maximized Then SetProjection()
        If UseBackground Then LoadBackground(Me)
    End Sub

    Private Sub rtfPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfPreview.MouseDown
        lX = e.X
        lY = e.Y
    End Sub

    Private Sub rtfPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfPreview.MouseMove
        ' A middle-button drag moves the window by the cursor's offset from the press point.
        If e.Button = MouseButtons.Middle Then
            Me.Top = Me.Top + (e.Y - lY)
            Me.Left = Me.Left + (e.X - lX)
        End If
    End Sub

    Private Sub frmPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, pnlback.MouseDown
        lX = e.X
        lY = e.Y
    End Sub

    Private Sub frmPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove, pnlback.MouseMove
        If e.Button = MouseButtons.Middle Then
            Me.Top = Me.Top + (e.Y - lY)
            Me.Left = Me.Left + (e.X - lX)
        End If
    End Sub

    ''' <summary>
    ''' Both branches end with IsProjection True, so the first call builds the small tool window and
    ''' any later call builds the borderless one.
    ''' </summary>
    Sub SetProjection()
        If IsProjection Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.Text = ""
            Me.ControlBox = False
            Me.TopMost = True
            Me.Cursor = New Cursor(Me.GetType(), "BLANK.ico")
            Me.rtfPreview.Cursor = New Cursor(Me.GetType(), "BLANK.ico")
        Else
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.Text = "PROJECTION WINDOW"
            Me.ControlBox = False
            Me.Cursor = Cursors.NoMove2D
            Me.Width = 160
            Me.Left = modLyrical.Lyrical.Left + 50
            Me.Top = modLyrical.Lyrical.Top + 50
            Me.TopMost = True
            Me.rtfPreview.Cursor = Cursors.NoMove2D
            Me.ContextMenu = mnuProjection
            Me.rtfPreview.ContextMenu = mnuProjection
        End If
        ' Without a background image, both the panel and the text take the song's colour.
        If Not UseBackground Then
            Me.pnlback.BackColor = curSong.BackColor
            Me.rtfPreview.BackColor = curSong.BackColor
        End If
        IsProjection = True
        Me.TopMost = True
        Me.BringToFront()
    End Sub

    Private Sub frmPreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick, rtfPreview.DoubleClick
        If IsProjection Then DoResize()
    End Sub

    Public Sub DoResize()
        ' The current state is read from the border style: a bordered window grows to fill the
        ' screen, and a borderless one shrinks back to the tool window.
        Dim ScreenDims As Rectangle = GetScreenDims(Me, False)
        If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.None Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.Text = ""
            Me.ControlBox = False
            Me.Top = ScreenDims.Top
            Me.Left = ScreenDims.Left
            Me.Height = ScreenDims.Height
            Me.Width = ScreenDims.Width
            Me.Cursor = New Cursor(Me.GetType(), "BLANK.ico")
            Me.rtfPreview.Cursor = New Cursor(Me.GetType(), "BLANK.ico")
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.Text = "PROJECTION WINDOW"
            Me.ControlBox = False
            Me.Cursor = Cursors.NoMove2D
            Me.Width = 160
            Me.Left = modLyrical.Lyrical.Left + 50
            Me.Top = modLyrical.Lyrical.Top + 50
            Me.rtfPreview.Cursor = Cursors.NoMove2D
        End If
    End Sub

    Private Sub rtfPreview_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfPreview.GotFocus
        ' Sends focus to lblTrick instead of the rich text box; lblTrick.KeyDown is still handled
        ' by ACTION_KeyDown.
        Me.lblTrick.Focus()
    End Sub

    Private Sub ACTION_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown, rtfPreview.KeyDown, lblTrick.KeyDown
        ' Keys are ignored until SetProjection has run.
        If IsProjection Then
            If e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Next Then
                If modLyrical.Lyrical.lvPlaylist.Items.Count = 0 Then
                    Me.rtfPreview.AppendText(vbCrLf & "No Songs In Playlist")
                    Exit Sub
                ElseIf modLyrical.Lyrical.lvPlaylist.SelectedItems.Count = 0 Then
                    modLyrical.Lyrical.lvPlaylist.Items(0).Selected = True
                    modLyrical.Lyrical.DisplaySelection()
                End If
                modLyrical.Lyrical.ScrollDown()
            End If
            If e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Then
                If modLyrical.Lyrical.lvPlaylist.Items.Count = 0 Then
                    Me.rtfPreview.AppendText(vbCrLf & "No Songs In Playlist")
                    Exit Sub
                ElseIf modLyrical.Lyrical.lvPlaylist.SelectedItems.Count = 0 Then
                    modLyrical.Lyrical.lvPlaylist.Items(0).Selected = True
                    modLyrical.Lyrical.DisplaySelection()
                End If
                modLyrical.Lyrical.ScrollUp()
            End If
            If e.KeyCode = Keys.Escape Then
                ' Escape closes the small tool window; in the borderless layout it only sets the
                ' border style.
                If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow Then
                    Me.Close()
                Else
                    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                End If
            End If
        End If
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click
        DoResize()
    End Sub

    ''' <summary>
    ''' Like mnuRestore, this toggles the layout, so both items give the same result.
    ''' </summary>
    Private Sub mnuMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMax.Click
        DoResize()
    End Sub

    Private Sub mnuBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        End If
    End Sub

    Public Sub ClearBackground(ByVal Show As Boolean)
        On Error Resume Next
        pnlback.Refresh()
        ' CurBackFile is cleared first, so the nested SongChanged call below sees an empty name
        ' and does not call back into this method.
        CurBackFile = ""
        rtfTOP = 0
        rtfWIDTH = 1
        ' Restores the full panel width with an 8-pixel margin on each side, which matches
        ' rtfWIDTH 1.
        rtfPreview.Width = pnlback.Width - 16
        rtfPreview.Left = 8
        pnlback.BackgroundImage = Nothing
        pnlTOP.Dispose()
        pnlBOTTOM.Dispose()
        ' With Show False the offsets are reset, but nothing is resized or redrawn.
        If Not Show Then Exit Sub
        CalcPreviewSize()
        SongChanged()
    End Sub


End Class
