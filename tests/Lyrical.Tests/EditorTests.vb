''' <summary>
''' Tests a ctlRTFEditor hosted on a shown Form and seeded with "Hello World", working it through
''' its toolbar, menus and popup dialogs as a user would. Click fires a real toolbar click by
''' finding the button by its Tag and invoking the ToolBar's protected OnButtonClick through
''' reflection, so the editor's own handler runs. Modal dialogs opened by a click are met by a
''' DialogAnswerer, given a result and an action on the dialog form, inside a Using block around
''' that click. FontAt reads results back one character at a time, and it moves the selection as it
''' does so.
''' </summary>
Public Class EditorTests
    Private ReadOnly Editor As New ctlRTFEditor
    Private ReadOnly Host As New Form

    Public Sub New()
        Host.Controls.Add(Editor)
        Host.Show()
        ' Characters 0 to 4 are "Hello", 5 is the space and 6 to 10 are "World", so the tests
        ' sample index 1 for the first word and index 8 for the second.
        Editor.RTFObject.Text = "Hello World"
    End Sub

    ''' <summary>
    ''' Pushed is set before the click so that a toggle button's handler sees the new state. First
    ''' throws if no button has the tag.
    ''' </summary>
    Private Sub Click(ByVal Tag As String, Optional ByVal Pushed As Boolean = False)
        Dim Button As ToolBarButton = Editor.tbarRTF.Buttons.Cast(Of ToolBarButton).First(Function(B) String.Equals(CStr(B.Tag), Tag, StringComparison.OrdinalIgnoreCase))
        Button.Pushed = Pushed
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Editor.tbarRTF, {New ToolBarButtonClickEventArgs(Button)})
    End Sub

    ''' <summary>
    ''' This changes the editor's selection, so any later step that works on a selection must select
    ''' again first.
    ''' </summary>
    Private Function FontAt(ByVal I As Integer) As Font
        Editor.RTFObject.Select(I, 1)
        Return Editor.RTFObject.SelectionFont
    End Function

    ''' <summary>
    ''' Only the axis the slider uses is set; a slider of any other direction takes the horizontal
    ''' value.
    ''' </summary>
    Private Sub SliderTo(ByVal Value As Single, ByVal Dialog As Form)
        Dim S As Slider.ctlSlider = Dialog.Controls.OfType(Of Slider.ctlSlider).First
        If S.SlideDirection = Slider.ctlSlider.SlideDirectionType.Vertical Then S.SlideVValue = Value Else S.SlideHValue = Value
    End Sub

    <Fact>
    Public Sub ToolbarStylesSizesAndAlignsAMixedSelection()
        ' The test needs at least two installed font families.
        Dim Families() As String = FontFamily.Families.Select(Function(F) F.Name).Take(2).ToArray
        Editor.RTFObject.Select(0, 5)
        Editor.RTFObject.SelectionFont = New Font(Families(0), 10)
        Editor.RTFObject.Select(6, 5)
        Editor.RTFObject.SelectionFont = New Font(Families(1), 20)
        Editor.RTFObject.Select(0, 11)
        Click("FORMATBOLD", True)
        ' One step adds half a point to each run: 10 becomes 10.5 and 20 becomes 20.5, and each
        ' family is kept.
        Click("FONTINCREASE")
        Assert.Equal(Families(0), FontAt(1).Name)
        Assert.Equal(10.5!, FontAt(1).Size)
        Assert.True(FontAt(1).Bold)
        Assert.Equal(Families(1), FontAt(8).Name)
        Assert.Equal(20.5!, FontAt(8).Size)
        Assert.True(FontAt(8).Bold)
        Editor.RTFObject.Select(6, 5)
        ' The bold button is released by hand so that the next click also clears bold on "World",
        ' as the asserts below expect.
        Editor.toolBarBold.Pushed = False
        Click("FORMATITALIC", True)
        ' One step down takes "World" from 20.5 back to 20.
        Click("FONTDECREASE")
        Assert.True(FontAt(8).Italic)
        Assert.False(FontAt(8).Bold)
        Assert.Equal(20.0!, FontAt(8).Size)
        Assert.True(FontAt(1).Bold)
        ' The buttons follow the selection.
        Editor.RTFObject.Select(1, 1)
        Assert.True(Editor.toolBarBold.Pushed)
        Assert.False(Editor.toolBarItalic.Pushed)
        Click("JUSTIFYCENTER")
        Assert.Equal(HorizontalAlignment.Center, Editor.RTFObject.SelectionAlignment)
        Editor.RTFObject.Select(2, 0)
        ' An empty selection still reports the paragraph's centre alignment.
        Assert.True(Editor.toolBarJustCenter.Pushed)
        ' The font size from the popup slider: 14 for every character, each keeping its family.
        Editor.RTFObject.Select(0, 11)
        ' The slider is set to 14 while the dialog is open, and the dialog is answered with OK.
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D) SliderTo(14, D))
            Click("FONTSIZE")
        End Using
        Assert.Equal(14.0!, FontAt(1).Size)
        Assert.Equal(14.0!, FontAt(8).Size)
        Assert.Equal(Families(1), FontAt(8).Name)
        ' A family from the font menu keeps each character's size and style.
        Editor.RTFObject.Select(0, 5)
        ' The handler is called directly, with the family name as the menu item's text.
        Editor.SelFont(New MenuItem(Families(1)), EventArgs.Empty)
        Assert.Equal(Families(1), FontAt(1).Name)
        Assert.True(FontAt(1).Bold)
        Assert.True(Editor.mnuFontNames.MenuItems.Count >= 2)
    End Sub

    <Fact>
    Public Sub ColourDialogColoursTheSelectionAndTheBack()
        ' Takes the first control on the dialog that holds more than ten children, then sends a
        ' left mouse down and a click at (2,2) to that control's first child.
        Dim ClickSwatch As Action(Of Form) = Sub(D)
                                                 Dim Swatch As Control = D.Controls.Cast(Of Control).First(Function(C) C.Controls.Count > 10).Controls(0)
                                                 For Each Name As String In {"OnMouseDown", "OnClick"}
                                                     GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Swatch, {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
                                                 Next
                                             End Sub
        Editor.RTFObject.Select(6, 5)
        Using Answer As New DialogAnswerer(DialogResult.OK, ClickSwatch)
            Click("COLORDIALOG")
        End Using
        Editor.RTFObject.Select(7, 1)
        Dim Chosen As Color = Editor.RTFObject.SelectionColor
        ' The chosen colour must differ from black so that the checks below can tell it apart.
        Assert.NotEqual(Color.Black.ToArgb, Chosen.ToArgb)
        Editor.RTFObject.Select(10, 1)
        Assert.Equal(Chosen.ToArgb, Editor.RTFObject.SelectionColor.ToArgb)
        Editor.RTFObject.Select(1, 1)
        ' The 'e' at index 1 lies outside the selection and must keep its colour.
        Assert.NotEqual(Chosen.ToArgb, Editor.RTFObject.SelectionColor.ToArgb)
        Using Answer As New DialogAnswerer(DialogResult.OK, ClickSwatch)
            Click("BACKCOLOR")
        End Using
        ' Alpha is forced to 255 before the comparison, so only the red, green and blue parts must
        ' match.
        Assert.Equal(Color.FromArgb(255, Chosen).ToArgb, Editor.RTFObject.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub InsertTableAddsATableAtTheEnd()
        Editor.RTFObject.Select(0, 5)
        Editor.RTFObject.SelectionFont = New Font(FontFamily.GenericSerif, 10.5, FontStyle.Bold)
        Editor.RTFObject.Select(6, 5)
        Editor.RTFObject.SelectionFont = New Font(FontFamily.GenericMonospace, 16, FontStyle.Italic)
        Editor.RTFObject.Select(0, 0)
        Editor.mnuInsertTable.PerformClick()
        ' The table starts on a new line after the existing text, even though the caret is at 0.
        Assert.StartsWith("Hello World" & vbLf & "Column 1", Editor.RTFObject.Text)
        Assert.Contains("Column 2", Editor.RTFObject.Text)
        ' The earlier text keeps its fonts, sizes and styles.
        Assert.Equal(New Font(FontFamily.GenericSerif, 10.5, FontStyle.Bold), FontAt(1))
        Assert.Equal(New Font(FontFamily.GenericMonospace, 16, FontStyle.Italic), FontAt(8))
    End Sub

    <Fact>
    Public Sub PopupSliderAnswersForEachDirection()
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D) SliderTo(1.5, D))
            ' The last argument of Assert.Equal is the number of decimal places to compare.
            Assert.Equal(1.5!, Editor.PopupSlider("H", Slider.ctlSlider.SlideDirectionType.Horizontal, 2, 1, 0, 0, 1, 1), 1)
        End Using
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D) SliderTo(40, D))
            Assert.Equal(40.0!, Editor.PopupSlider("V", Slider.ctlSlider.SlideDirectionType.Vertical, 1, 100, 0, 0, 0, 10), 0)
        End Using
        Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D)
                                                               Dim S As Slider.ctlSlider = D.Controls.OfType(Of Slider.ctlSlider).First
                                                               S.SlideHValue = 0.5
                                                               S.SlideVValue = 0.8
                                                           End Sub)
            ' Both axes are set here, and the expected 0.4 is 0.5 times 0.8.
            Assert.Equal(0.4!, Editor.PopupSlider("Any", Slider.ctlSlider.SlideDirectionType.Any), 1)
        End Using
    End Sub

    <Fact>
    Public Sub WordWrapButtonAndKeysAsTheProgramUsesThem()
        Dim Keys As Integer
        AddHandler Editor.RTFKeyDown, Sub() Keys += 1
        ' Word wrap starts off, so only the pushed button can turn it on.
        Editor.WordWrap = False
        Click("WORDWRAP", True)
        Assert.True(Editor.RTFObject.WordWrap)
        ' The key goes to the inner rich text box, and the editor must raise RTFKeyDown exactly
        ' once for it.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Editor.RTFObject, {New KeyEventArgs(Windows.Forms.Keys.A)})
        Assert.Equal(1, Keys)
    End Sub

    <Fact>
    Public Sub DictionaryOpensTheBrowserOnTheSelectedWord()
        ' Removes any log left by an earlier run, so the wait below sees only what this click
        ' writes.
        IO.File.Delete("explorer.log")
        Editor.RTFObject.Select(6, 5)
        Editor.mnuDictionary.PerformClick()
        ' The log may appear after PerformClick returns, so the test polls every 50 ms for up to
        ' ten seconds. If the file never appears, ReadAllText throws.
        Dim Until As Date = Now.AddSeconds(10)
        Do Until IO.File.Exists("explorer.log") OrElse Now > Until
            Threading.Thread.Sleep(50)
        Loop
        ' The expected text is the dictionary address followed by "World", the word at 6 to 10
        ' that was selected.
        Assert.Equal(ctlRTFEditor.DictionaryURL & "World", IO.File.ReadAllText("explorer.log").Trim)
    End Sub
End Class
