''' <summary>
''' Holds one shared dialog whose form and controls are rebuilt on every XBOX call, so only one box
''' can be shown at a time.
''' </summary>
Public Module modCustomMsgBox
#Region "PUBLIC FUNCTIONS"
    'Call XBOX exactly as you would MsgBox()
    'It will surpass the maximum window height and display the text in a scrollable textbox instead.

#Region "REVISED(CLONED) VB FUNCTION CALL"
    '(like the VB.Net MsgBox() Function, this function will call Dialog with the options provided in Style)
    '(to use this function just include this module in your project and rename it anything you want
    '(then change all references to this new function in your app)
    '(Call it exactly like you call the VB.Net MsgBox() function)

    Function XBOX(Optional ByVal Prompt As String = "", _
        Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, _
        Optional ByVal Title As String = "", _
        Optional ByVal YESTXT As String = "YES", _
        Optional ByVal NOTXT As String = "NO", _
        Optional ByVal OKTXT As String = "OK", _
        Optional ByVal CANCELTXT As String = "CANCEL") As DialogResult


        '  VBNet MsgBox Button Values
        '1 = OK, Cancel buttons
        '4 = Yes, No buttons
        '3 = Yes, No, Cancel buttons


        If MSG_FORM.Visible Then MSG_FORM.Close()
        ' Lets pending window messages run after an open box is closed and before its form is
        ' thrown away and rebuilt.
        Application.DoEvents()

        ' Builds a fresh form and controls each call, so no size, scrollbar, caption or handler
        ' carries over from the previous call.
        InitCustomMsgBox(YESTXT, NOTXT, OKTXT, CANCELTXT)

        '
        '  Initialize dialog to defaults
        '
        '  Set a value for properties that change, even if default matches  _
        '  otherwise you don't know what's gets left over in the next call  _
        '  to function
        '
        If Prompt Is Nothing Then Prompt = ""
        MSG_TXT.Text = Prompt
        ' Puts the caret at the end with nothing selected, so the text does not open highlighted.
        MSG_TXT.Select(Prompt.Length, 0)
        ' These handlers go on the newly built text box, so they are attached only once per box.
        AddHandler MSG_TXT.MouseEnter, AddressOf TXT_MouseEnter
        AddHandler MSG_TXT.MouseLeave, AddressOf TXT_MouseLeave

        If Title <> "" Then
            MSG_FORM.Text = Title
        Else
            MSG_FORM.Text = Application.ProductName
        End If

        '
        '  Adjust form height to that required to display all of message. 1st check message length to see  _
        '  if it's going to be longer than 3/4 screen and if so adjust form to 3/4 and add scrollbars.   _
        '  After that it's just a question of matching the text box to the height of the form to be safe

        Dim G As Graphics = MSG_TXT.CreateGraphics()
        MSG_FORM.Height = G.MeasureString(Prompt, MSG_TXT.Font, MSG_TXT.Width).Height + 50
        G.Dispose()

        ' Caps the form at 3/4 of the working area (e.g. 1040 high gives 780) and lets the text
        ' scroll instead.
        If MSG_FORM.Height > 0.75 * System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then
            MSG_FORM.Height = 0.75 * System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
            MSG_TXT.ScrollBars = ScrollBars.Vertical
        End If

        ' Keeps at least 90 pixels, so a short or empty prompt still shows a usable button strip.
        If MSG_FORM.Height < 90 Then MSG_FORM.Height = 90

        MSG_FORM.StartPosition = FormStartPosition.CenterParent

        '
        '  Bring the buttons to the front for early-versions of VB when MsgBox() style is used  _
        '  but then push the text back to the back
        '
        MSG_OK.BringToFront()
        ' Docking is laid out from the back of the z-order, so the text box sent to the back
        ' claims the left strip first. The top-docked buttons then stack in bring-to-front order:
        ' OK, Yes, No, Cancel.
        MSG_YES.BringToFront()
        MSG_NO.BringToFront()
        MSG_CANCEL.BringToFront()
        MSG_TXT.SendToBack()

        ' Matches the colour MSG_MouseLeave restores, so hovering and leaving look the same.
        MSG_YES.BackColor = MSG_FORM.BackColor
        MSG_NO.BackColor = MSG_FORM.BackColor
        MSG_CANCEL.BackColor = MSG_FORM.BackColor
        MSG_OK.BackColor = MSG_FORM.BackColor

        MSG_YES.Visible = False
        MSG_NO.Visible = False
        MSG_CANCEL.Visible = False
        MSG_OK.Visible = True
        ' OK alone fills the full height beside the text.
        MSG_OK.Height = MSG_TXT.Height

        MSG_FORM.DialogResult = System.Windows.Forms.DialogResult.OK

        '
        '  1. Get the type of parameters passed to us which are of a specific enumeration type   _
        '     [another way of doing it might be just to take an integer?]
        '  2. Split the string so we get the list of enumerated values as strings
        '  3. Loop thru each and display buttons accordingly

        Dim enumType As Type
        Dim enumList() As String
        Dim enumValue As MsgBoxStyle
        Dim counter As Integer
        Dim enumArray As Array

        enumType = Buttons.GetType
        enumArray = [Enum].GetValues(enumType)
        ' Combined styles come out as comma-separated names (e.g. "YesNo, Question"), and each is
        ' checked on its own. Names not matched below leave the OK-only layout.
        enumList = Split(Buttons.ToString(), ",")

        For counter = 0 To enumList.Length - 1
            ' Trim is needed because every name after the first starts with a space.
            enumValue = CType([Enum].Parse(enumType, enumList(counter).Trim), MsgBoxStyle)
            Select Case enumValue
                Case MsgBoxStyle.OkCancel
                    MSG_OK.Visible = True
                    ' Two buttons each take half the text box height.
                    MSG_OK.Height = MSG_TXT.Height / 2
                    MSG_CANCEL.Visible = True
                    MSG_CANCEL.Height = MSG_TXT.Height / 2
                    ' Keeps Cancel front-most so it docks last, under OK.
                    MSG_CANCEL.BringToFront()
                    MSG_FORM.DialogResult = System.Windows.Forms.DialogResult.OK
                    MSG_OK.Focus()
                Case MsgBoxStyle.YesNo
                    MSG_OK.Visible = False
                    MSG_YES.Visible = True
                    MSG_YES.Height = MSG_TXT.Height / 2
                    MSG_NO.Visible = True
                    MSG_NO.Height = MSG_TXT.Height / 2
                    MSG_FORM.DialogResult = System.Windows.Forms.DialogResult.No
                    MSG_YES.Focus()
                Case MsgBoxStyle.YesNoCancel
                    MSG_OK.Visible = False
                    MSG_YES.Visible = True
                    ' Three buttons each take a third of the height.
                    MSG_YES.Height = MSG_TXT.Height / 3
                    MSG_NO.Visible = True
                    MSG_NO.Height = MSG_TXT.Height / 3
                    MSG_CANCEL.Visible = True
                    MSG_CANCEL.Height = MSG_TXT.Height / 3
                    MSG_FORM.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    MSG_YES.Focus()
            End Select
        Next
        ' The clicked button's DialogResult closes the form, and that value is what XBOX returns.
        XBOX = MSG_FORM.ShowDialog()
        Application.DoEvents()
    End Function
#End Region
#End Region

#Region "PRIVATE ROUTINES"
    ''' <summary>
    ''' Created at load so the Visible check in XBOX works on the first call. The other controls
    ''' stay Nothing until InitCustomMsgBox runs.
    ''' </summary>
    Private MSG_FORM As New Form
    Private MSG_TXT As TextBox
    Private MSG_OK As Button
    Private MSG_CANCEL As Button
    Private MSG_YES As Button
    Private MSG_NO As Button

    '
    ' Makes sure textbox doesn't use selection shading or select text
    '
    Private Sub TXT_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A disabled box can't be selected or shaded while the mouse is over it. It is re-enabled
        ' on leave. This is a late-bound call. A box with a scrollbar stays enabled, so it scrolls.
        If MSG_TXT.ScrollBars = ScrollBars.None Then sender.enabled = False
    End Sub
    Private Sub TXT_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.enabled = True
    End Sub
    Private Sub InitCustomMsgBox(Optional ByVal YESTXT As String = "YES", Optional ByVal NOTXT As String = "NO", Optional ByVal OKTXT As String = "OK", Optional ByVal CANCELTXT As String = "CANCEL")
        Try
            ' Disposing the form also disposes the previous box's controls, but not their fonts. Any
            ' error from the old form is ignored.
            MSG_FORM.Dispose()
            MSG_TXT.Font.Dispose() : MSG_YES.Font.Dispose() : MSG_NO.Font.Dispose() : MSG_OK.Font.Dispose() : MSG_CANCEL.Font.Dispose()
        Catch ex As Exception
        End Try
        MSG_FORM = New Form
        MSG_TXT = New TextBox
        MSG_OK = New Button
        MSG_CANCEL = New Button
        MSG_YES = New Button
        MSG_NO = New Button
        MSG_FORM.Tag = "INIT"

        ' XBOX replaces this with CenterParent before showing.
        MSG_FORM.StartPosition = FormStartPosition.CenterScreen
        MSG_FORM.TopMost = True
        MSG_FORM.FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' With no close box, the dialog ends only through one of its buttons.
        MSG_FORM.ControlBox = False
        MSG_FORM.Text = Application.ProductName
        MSG_FORM.Width = 375
        MSG_FORM.Height = 300
        MSG_FORM.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)

        MSG_TXT.Text = ""
        MSG_TXT.TextAlign = HorizontalAlignment.Center
        MSG_TXT.Multiline = True
        MSG_TXT.Dock = DockStyle.Left
        MSG_TXT.Width = 220
        MSG_TXT.BorderStyle = BorderStyle.Fixed3D
        MSG_TXT.Font = New System.Drawing.Font("Courier New", 12)

        MSG_YES.Text = YESTXT
        MSG_YES.Dock = DockStyle.Top
        MSG_YES.Height = 60
        MSG_YES.FlatStyle = FlatStyle.Popup
        MSG_YES.DialogResult = System.Windows.Forms.DialogResult.Yes
        MSG_YES.Font = New System.Drawing.Font("Courier New", 16, FontStyle.Bold)
        AddHandler MSG_YES.MouseEnter, AddressOf MSG_MouseEnter
        AddHandler MSG_YES.MouseLeave, AddressOf MSG_MouseLeave

        MSG_NO.Text = NOTXT
        MSG_NO.Dock = DockStyle.Top
        MSG_NO.Height = 60
        MSG_NO.FlatStyle = FlatStyle.Popup
        MSG_NO.DialogResult = System.Windows.Forms.DialogResult.No
        MSG_NO.Font = New System.Drawing.Font("Courier New", 16, FontStyle.Bold)
        AddHandler MSG_NO.MouseEnter, AddressOf MSG_MouseEnter
        AddHandler MSG_NO.MouseLeave, AddressOf MSG_MouseLeave

        MSG_OK.Text = OKTXT
        MSG_OK.Dock = DockStyle.Top
        MSG_OK.Height = 60
        MSG_OK.FlatStyle = FlatStyle.Popup
        MSG_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        MSG_OK.Font = New System.Drawing.Font("Courier New", 16, FontStyle.Bold)
        AddHandler MSG_OK.MouseEnter, AddressOf MSG_MouseEnter
        AddHandler MSG_OK.MouseLeave, AddressOf MSG_MouseLeave

        MSG_CANCEL.Text = CANCELTXT
        MSG_CANCEL.Dock = DockStyle.Top
        MSG_CANCEL.Height = 60
        MSG_CANCEL.FlatStyle = FlatStyle.Popup
        MSG_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        MSG_CANCEL.Font = New System.Drawing.Font("Courier New", 16, FontStyle.Bold)
        AddHandler MSG_CANCEL.MouseEnter, AddressOf MSG_MouseEnter
        AddHandler MSG_CANCEL.MouseLeave, AddressOf MSG_MouseLeave

        MSG_FORM.Controls.Add(MSG_TXT)
        MSG_FORM.Controls.Add(MSG_CANCEL)
        MSG_FORM.Controls.Add(MSG_OK)
        MSG_FORM.Controls.Add(MSG_NO)
        MSG_FORM.Controls.Add(MSG_YES)

    End Sub
    Private Sub MSG_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim b As Button = sender
        b.BackColor = Color.Gold
    End Sub
    Private Sub MSG_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim b As Button = sender
        b.BackColor = MSG_FORM.BackColor
    End Sub
#End Region

End Module
