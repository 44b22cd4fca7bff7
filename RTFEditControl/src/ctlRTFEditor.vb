' Provides a rich-text editing user control: a toolbar, context-menu items and a font menu act on
' an inner RichTextBox named rtf. Most formatting commands record the selection, walk it one
' character at a time so that each character keeps its other font attributes, and then restore the
' selection. Selection changes push the bold, italic, underline and alignment state back onto the
' toolbar buttons. Images, color, size and scale values are gathered from modal dialogs, and
' PopupSlider builds a slider window on demand. Images enter the text through the clipboard, so
' inserting or scaling one replaces whatever the clipboard held.
Option Explicit On 

Imports Slider

Public Class ctlRTFEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raised for every key pressed in the inner box; it passes no key data, so handlers only learn
    ''' that a key went down.
    ''' </summary>
    Public Event RTFKeyDown()

    ''' <summary>
    ''' Custom colors picked in the color dialog are kept here so that the next GetColor call shows
    ''' them again; it stays Nothing until a dialog is accepted.
    ''' </summary>
    Dim _customcolors() As Integer
    ''' <summary>
    ''' A row-definition fragment with two cells whose right edges sit at 2912 and 5939 twips;
    ''' mnuInsertTable_Click wraps it in an rtf1 group before inserting it.
    ''' </summary>
    Public Const TableRTF As String = "\trowd\trgaph110\trleft-110\cellx2912\cellx5939" _
    & "\pard\intbl Column 1\cell Column 2\cell\row\pard\cf2\f1\par"
    Public Const DictionaryURL As String = "http://dictionary.reference.com/search?q="
    Dim _Locked As Boolean = False

    ''' <summary>
    ''' Locking disables the whole toolbar and makes the text read-only in one step, and unlocking
    ''' reverses both.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal Value As Boolean)
            _Locked = Value
            tbarRTF.Enabled = Not Value
            rtf.ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Because the handlers below are bound with Handles rtf, they follow whatever box is assigned
    ''' here.
    ''' </summary>
    Public Property RTFObject() As RichTextBox
        Get
            Return rtf
        End Get
        Set(ByVal Value As RichTextBox)
            rtf = Value
        End Set
    End Property

    ''' <summary>
    ''' The WordWrap toolbar button is kept in step with the box, so the WORDWRAP toolbar case reads
    ''' the same value back.
    ''' </summary>
    Public Property WordWrap() As Boolean
        Get
            Return rtf.WordWrap
        End Get
        Set(ByVal Value As Boolean)
            rtf.WordWrap = Value
            toolBarWordWrap.Pushed = Value
        End Set
    End Property

    ''' <summary>
    ''' Dispatches on the button's Tag, compared without regard to case. The selection is captured
    ''' first because the per-character loops move it.
    ''' </summary>
    Private Sub tbarRTF_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarRTF.ButtonClick
        Dim NewStyle As System.Drawing.FontStyle = NewFontStyle()
        Dim i As Integer
        Dim newfont As System.Drawing.Font
        Dim SelPos As Integer = rtf.SelectionStart
        Dim SelLen As Integer = rtf.SelectionLength

        ' From here on, any failing statement is skipped and the next one runs, so a character
        ' whose font cannot be read or rebuilt is simply left as it was.
        On Error Resume Next

        Select Case CStr(e.Button.Tag).ToUpper
            Case "TEXTCUT"
                rtf.Cut()

            Case "TEXTCOPY"
                rtf.Copy()

            Case "TEXTPASTE"
                rtf.Paste()

            Case "FORMATBOLD"
                ' Each character is restyled on its own so that its font name and size survive
                ' even when the selection mixes fonts. With an empty selection (SelLen 0) the loop
                ' does not run.
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    rtf.SelectionFont = New System.Drawing.Font(newfont.Name, newfont.Size, NewStyle)
                Next
                ' The loop moves the caret, so the old selection is restored after it.
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "FORMATITALIC"
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    rtf.SelectionFont = New System.Drawing.Font(newfont.Name, newfont.Size, NewStyle)
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "FORMATUNDERLINE"
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    rtf.SelectionFont = New System.Drawing.Font(newfont.Name, newfont.Size, NewStyle)
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "COLORDIALOG"
                ' If the dialog is cancelled, GetColor returns Black, so the selection is set to
                ' black.
                Dim Clr As System.Drawing.Color = GetColor(Color.Black)
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    rtf.SelectionColor = Clr
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "FONTSIZE"
                Dim NewSize As Integer
                ' The vertical slider uses a scale of 101, an offset of 1, whole-number precision
                ' and a default of 12, and its value becomes the new point size.
                NewSize = CInt(PopupSlider("Font Size", Slider.ctlSlider.SlideDirectionType.Vertical, 1, 101, 0, 1, 0, 12))
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    rtf.SelectionFont = New System.Drawing.Font(newfont.Name, NewSize, newfont.Style)
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "FONTINCREASE"
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    ' Grows by half a point per click and stops at 500; for example, 12 becomes
                    ' 12.5.
                    If newfont.Size < 500 Then rtf.SelectionFont = New System.Drawing.Font(newfont.Name, newfont.Size + 0.5F, newfont.Style)
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "FONTDECREASE"
                For i = SelPos To SelPos + SelLen - 1
                    rtf.SelectionStart = i
                    rtf.SelectionLength = 1
                    newfont = rtf.SelectionFont
                    ' Shrinks by half a point only while the size is above 0.5, so 1.0 becomes 0.5
                    ' and 0.5 stays as it is.
                    If newfont.Size > 0.5 Then rtf.SelectionFont = New System.Drawing.Font(newfont.Name, newfont.Size - 0.5F, newfont.Style)
                Next
                rtf.SelectionStart = SelPos
                rtf.SelectionLength = SelLen

            Case "JUSTIFYLEFT"
                rtf.SelectionAlignment = HorizontalAlignment.Left

            Case "JUSTIFYCENTER"
                rtf.SelectionAlignment = HorizontalAlignment.Center

            Case "JUSTIFYRIGHT"
                rtf.SelectionAlignment = HorizontalAlignment.Right

            ' The chosen file is loaded as a bitmap, put on the clipboard and pasted at the caret.
            Case "INSERTIMAGE"
                Dim ImageFile As New OpenFileDialog
                Dim CB As System.Drawing.Bitmap
                ImageFile.Title = "Select An Image"
                ImageFile.Filter = "JPEG (*.jpg)|*.jpg|GIF (*.GIF)|*.GIF|BMP (*.BMP)|*.BMP"
                If ImageFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                    CB = New Bitmap(ImageFile.FileName)
                    System.Windows.Forms.Clipboard.SetDataObject(CB)
                    rtf.Paste()
                End If

            Case "BACKCOLOR"
                ' Passing the current back color means that cancelling the dialog leaves it
                ' unchanged.
                rtf.BackColor = GetColor(rtf.BackColor)

            Case "WORDWRAP"
                rtf.WordWrap = e.Button.Pushed

        End Select

    End Sub

    ''' <summary>
    ''' Bold, italic and underline are read from their three toolbar buttons together, so one click
    ''' rewrites all three attributes of the selection.
    ''' </summary>
    Private Function NewFontStyle() As System.Drawing.FontStyle
        NewFontStyle = 0
        If toolBarBold.Pushed Then NewFontStyle = NewFontStyle Or Drawing.FontStyle.Bold
        If toolBarItalic.Pushed Then NewFontStyle = NewFontStyle Or Drawing.FontStyle.Italic
        If toolBarUnderline.Pushed Then NewFontStyle = NewFontStyle Or Drawing.FontStyle.Underline
    End Function

    ''' <summary>
    ''' Returns DefaultColor unless the dialog is accepted, and only an accepted dialog updates
    ''' _customcolors. The dialog is owned by the parent form and disposed after use.
    ''' </summary>
    Private Function GetColor(ByVal DefaultColor As System.Drawing.Color) As Color
        GetColor = DefaultColor
        Dim ColorSel As ColorDialog = New ColorDialog()
        ColorSel.AnyColor = True
        ColorSel.SolidColorOnly = True
        ColorSel.AllowFullOpen = True
        ColorSel.Color = DefaultColor
        ColorSel.CustomColors = _customcolors
        If ColorSel.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK Then
            _customcolors = ColorSel.CustomColors
            GetColor = ColorSel.Color
        End If
        ColorSel.Dispose()
    End Function

    Private Sub rtf_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles rtf.SelectionChanged

        ' Scaling is offered only while the selection is an embedded object such as a pasted
        ' image.
        If rtf.SelectionType = RichTextBoxSelectionTypes.Object Then
            mnuScale.Enabled = True
        Else
            mnuScale.Enabled = False
        End If

        ' When the selection mixes fonts SelectionFont can be Nothing, so the style lines fail and
        ' are skipped, and the style buttons keep their earlier state.
        On Error Resume Next
        Dim SelFont As System.Drawing.Font = rtf.SelectionFont
        Dim JustAlign As HorizontalAlignment = rtf.SelectionAlignment

        toolBarBold.Pushed = ((SelFont.Style And Drawing.FontStyle.Bold) = Drawing.FontStyle.Bold)
        toolBarItalic.Pushed = ((SelFont.Style And Drawing.FontStyle.Italic) = Drawing.FontStyle.Italic)
        toolBarUnderline.Pushed = ((SelFont.Style And Drawing.FontStyle.Underline) = Drawing.FontStyle.Underline)

        toolBarJustLeft.Pushed = (JustAlign = HorizontalAlignment.Left)
        toolBarJustCenter.Pushed = (JustAlign = HorizontalAlignment.Center)
        toolBarJustRight.Pushed = (JustAlign = HorizontalAlignment.Right)

    End Sub

    Private Sub ctlRTFEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CreateFontMenu()

    End Sub

    ''' <summary>
    ''' Adds one menu item per installed font family, each routed to SelFont; a family whose item
    ''' cannot be built is skipped by the empty Catch.
    ''' </summary>
    Sub CreateFontMenu()
        Dim tCount As Integer
        Dim tMenuItem As MenuItem
        For tCount = 0 To System.Drawing.FontFamily.Families.Length - 1
            Try
                tMenuItem = New MenuItem(System.Drawing.FontFamily.Families(tCount).Name, _
                   New System.EventHandler(AddressOf SelFont))
                mnuFontNames.MenuItems.Add(tMenuItem)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Applies the clicked item's caption as the font name to each selected character while keeping
    ''' that character's size and style.
    ''' </summary>
    Sub SelFont(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NewFont As System.Drawing.Font
        Dim SelPos As Integer = rtf.SelectionStart
        Dim SelLen As Integer = rtf.SelectionLength
        Dim tMenu As MenuItem = CType(sender, MenuItem)
        Dim i As Integer

        On Error Resume Next

        ' Layout is suspended for the per-character loop and resumed only after the selection has
        ' been restored.
        rtf.SuspendLayout()
        For i = SelPos To SelPos + SelLen - 1
            rtf.SelectionStart = i
            rtf.SelectionLength = 1
            NewFont = rtf.SelectionFont
            rtf.SelectionFont = New System.Drawing.Font(tMenu.Text, NewFont.Size, NewFont.Style)
        Next
        rtf.SelectionStart = SelPos
        rtf.SelectionLength = SelLen
        rtf.ResumeLayout()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        rtf.Paste()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        rtf.Copy()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        rtf.Cut()
    End Sub

    ''' <summary>
    ''' Cuts the selected image to the clipboard, redraws it at the slider's factor and pastes the
    ''' result back in its place.
    ''' </summary>
    Private Sub mnuScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale.Click
        Dim CB As System.Drawing.Bitmap
        ' The horizontal slider uses a scale of 2, precision 1 and a default of 1, so keeping the
        ' default leaves the size unchanged.
        Dim tMult As Single = PopupSlider("Set Image Scale", _
            Slider.ctlSlider.SlideDirectionType.Horizontal, 2, -1, , , 1, 1)

        rtf.Cut()

        CB = CType(System.Windows.Forms.Clipboard.GetDataObject.GetData(DataFormats.Bitmap), System.Drawing.Bitmap)

        ' Each side keeps at least one pixel, so a scale near zero still gives an image.
        Dim bm As New Bitmap(Math.Max(1, CType(CB.Width * tMult, Int32)), Math.Max(1, CType(CB.Height * tMult, Int32)))
        Dim g As Graphics
        g = Graphics.FromImage(bm)
        g.DrawImage(CB, New Rectangle(0, 0, bm.Width, bm.Height), New Rectangle(0, 0, CB.Width, CB.Height), GraphicsUnit.Pixel)
        g.Dispose()
        CB.Dispose()

        System.Windows.Forms.Clipboard.SetDataObject(bm)
        rtf.Paste()

    End Sub

    ''' <summary>
    ''' Shows a borderless tool window holding a ctlSlider set up from the arguments, blocks until
    ''' it is closed, and then returns the slider value for the chosen direction. For Any, that
    ''' value is the horizontal value times the vertical value.
    ''' </summary>
    Function PopupSlider(ByVal Title As String, _
      Optional ByVal SlideDirection As Slider.ctlSlider.SlideDirectionType = Slider.ctlSlider.SlideDirectionType.Horizontal, _
      Optional ByVal SlideHScale As Single = 1, _
      Optional ByVal SlideVScale As Single = 1, _
      Optional ByVal SlideHOffset As Single = 0, _
      Optional ByVal SlideVOffset As Single = 0, _
      Optional ByVal Precision As Integer = 2, _
      Optional ByVal DefaultValue As Single = 0, _
      Optional ByVal xPos As Integer = -1, _
      Optional ByVal yPos As Integer = -1 _
    ) As Single

        Dim frmSlide As New Form
        frmSlide.TopMost = True
        frmSlide.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        frmSlide.Text = Title

        Dim tSlider As ctlSlider
        tSlider = New ctlSlider
        tSlider.Dock = Windows.Forms.DockStyle.Fill
        tSlider.SlideDirection = SlideDirection
        tSlider.SlideHScale = SlideHScale
        tSlider.SlideHOffset = SlideHOffset
        tSlider.SlideVScale = SlideVScale
        tSlider.SlideVOffset = SlideVOffset
        tSlider.ValuePrecision = Precision
        tSlider.ShowValue = True
        frmSlide.Controls.Add(tSlider)

        ' Sets the window size to suit the direction, and the default value is preset only for
        ' Horizontal or Vertical.
        Select Case SlideDirection
            Case ctlSlider.SlideDirectionType.Any
                frmSlide.Width = 200
                frmSlide.Height = 200

            Case ctlSlider.SlideDirectionType.Horizontal
                frmSlide.Width = 200
                frmSlide.Height = 50
                tSlider.SlideHValue(True) = DefaultValue

            Case ctlSlider.SlideDirectionType.Vertical
                frmSlide.Width = 50
                frmSlide.Height = 200
                tSlider.SlideVValue(True) = DefaultValue

        End Select

        ' An explicit position is used only when xPos + yPos is above zero, so the defaults (-1,
        ' -1) and also (0, 0) center the window on its parent.
        If (xPos + yPos) > 0 Then
            frmSlide.Top = yPos
            frmSlide.Left = xPos
        Else
            frmSlide.StartPosition = Windows.Forms.FormStartPosition.CenterParent
        End If

        frmSlide.ShowDialog()

        Select Case SlideDirection
            Case ctlSlider.SlideDirectionType.Any
                PopupSlider = tSlider.SlideHValue(True) * tSlider.SlideVValue(True)

            Case ctlSlider.SlideDirectionType.Horizontal
                PopupSlider = tSlider.SlideHValue(True)

            Case ctlSlider.SlideDirectionType.Vertical
                PopupSlider = tSlider.SlideVValue(True)

        End Select

        ' The slider value is read before disposing, because it lives in the window's control.
        frmSlide.Dispose()

    End Function

    ''' <summary>
    ''' SelectedRtf needs a complete rtf1 group, so the fragment is wrapped in one, with a leading
    ''' paragraph break that starts the table on a new line.
    ''' </summary>
    Private Sub mnuInsertTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertTable.Click

        ' The table is always added at the end whatever the caret position, without reloading
        ' the rest of the document.
        rtf.Select(rtf.TextLength, 0)

        'Insert
        rtf.SelectedRtf = "{\rtf1\par" & TableRTF & "}"

    End Sub

    Private Sub mnuDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDictionary.Click
        ' The trimmed selection is URL-encoded and appended to DictionaryURL, so spaces and
        ' symbols in the selection remain part of one query.
        Dim QueryString As String = rtf.SelectedText.Trim

        'Launch The Browser
        Shell("explorer.exe """ & DictionaryURL & System.Net.WebUtility.UrlEncode(QueryString) & """", AppWinStyle.NormalFocus, False, 30)

    End Sub

    ''' <summary>
    ''' Forwards the key press as RTFKeyDown without handling or suppressing it.
    ''' </summary>
    Private Sub rtf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtf.KeyDown
        RaiseEvent RTFKeyDown()
    End Sub

End Class
