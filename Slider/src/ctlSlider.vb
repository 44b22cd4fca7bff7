' A user control whose draggable handle panel's pixel position maps to one or two numeric values,
' through an offset and a scale for each axis. The mouse handlers move the handle. FixBounds
' shifts the stored grab point so a drag stops flush at an edge, and AdjustPosition and AdjustSize
' keep the handle inside the control after property changes, resizes and mouse releases. The value
' getters read the handle's Left or Top, the value setters move it by the inverse formula, and
' UpdateValue rewrites the handle's label when ShowValue is on. SlideEvent reports the handle's
' old and new pixel positions after drags and, optionally, after value sets.
Partial Public Class ctlSlider
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Chooses which handle coordinate a drag changes and which value UpdateValue shows; Any moves
    ''' both coordinates and shows the product of both values.
    ''' </summary>
    Public Enum SlideDirectionType
        Horizontal = 0
        Vertical = 1
        Any = 2
    End Enum
    ''' <summary>
    ''' The arguments are the handle's Left and Top in pixels before and after the change, not
    ''' slider values; it is raised after every drag move, even when clamping left the handle where
    ''' it was.
    ''' </summary>
    Public Event SlideEvent(ByVal oldX As Integer, ByVal oldY As Integer, ByVal newX As Integer, ByVal newY As Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each axis value runs from its offset at the near edge to offset plus scale at the far edge.
    ''' Writing these public fields directly skips the label refresh that the properties do.
    ''' </summary>
    Public _SlideVOffset As Single = 0
    Public _SlideHOffset As Single = 0
    Public _SlideVScale As Single = 1
    Public _SlideHScale As Single = 1

    Public Property SlideVOffset() As Single
        Set(ByVal Value As Single)
            _SlideVOffset = Value
            UpdateValue()
        End Set
        Get
            Return _SlideVOffset
        End Get
    End Property
    Public Property SlideHOffset() As Single
        Set(ByVal Value As Single)
            _SlideHOffset = Value
            UpdateValue()
        End Set
        Get
            Return _SlideHOffset
        End Get
    End Property
    Public Property SlideVScale() As Single
        Set(ByVal Value As Single)
            _SlideVScale = Value
            UpdateValue()
        End Set
        Get
            Return _SlideVScale
        End Get
    End Property
    Public Property SlideHScale() As Single
        Set(ByVal Value As Single)
            _SlideHScale = Value
            UpdateValue()
        End Set
        Get
            Return _SlideHScale
        End Get
    End Property

    ''' <summary>
    ''' Decimal places shown in the label; assigning the field directly skips the clamp to zero that
    ''' ValuePrecision applies.
    ''' </summary>
    Public _ValPrec As Integer = 2
    Private ReadOnly Property VFormat() As String
        Get
            ' Builds "0." followed by one "0" per decimal place, so a precision of 2 gives "0.00".
            Return "0." & Space(_ValPrec).Replace(" ", "0")
        End Get
    End Property
    Public Property ValuePrecision() As Integer
        Set(ByVal Value As Integer)
            If Value < 0 Then Value = 0
            _ValPrec = Value
            UpdateValue()
        End Set
        Get
            Return _ValPrec
        End Get
    End Property
    Private _ShowValue As Boolean = False
    Public Property ShowValue() As Boolean
        Set(ByVal Value As Boolean)
            _ShowValue = Value
            UpdateValue()
        End Set
        Get
            Return _ShowValue
        End Get
    End Property
    Private _SDir As SlideDirectionType = SlideDirectionType.Any
    Public Property SlideDirection() As SlideDirectionType
        Set(ByVal Value As SlideDirectionType)
            _SDir = Value
            ' The cursor over the handle shows which axes a drag may move.
            Select Case Value
                Case SlideDirectionType.Any
                    Me.pnlSlider.Cursor = Cursors.SizeAll
                Case SlideDirectionType.Horizontal
                    Me.pnlSlider.Cursor = Cursors.SizeWE
                Case SlideDirectionType.Vertical
                    Me.pnlSlider.Cursor = Cursors.SizeNS
            End Select
            UpdateValue()
        End Set
        Get
            Return _SDir
        End Get
    End Property
    Public Property SlideColor() As Color
        Set(ByVal Value As Color)
            Me.pnlSlider.BackColor = Value
        End Set
        Get
            Return Me.pnlSlider.BackColor
        End Get
    End Property
    Public Property SlideTop() As Integer
        Set(ByVal Value As Integer)
            ' Setting the position directly clamps it to the control but does not raise
            ' SlideEvent.
            Me.pnlSlider.Top = Value
            AdjustPosition()
            UpdateValue()
        End Set
        Get
            Return Me.pnlSlider.Top
        End Get
    End Property
    Public Property SlideLeft() As Integer
        Set(ByVal Value As Integer)
            Me.pnlSlider.Left = Value
            AdjustPosition()
            UpdateValue()
        End Set
        Get
            Return Me.pnlSlider.Left
        End Get
    End Property

    Public Property SlideHeight() As Integer
        Set(ByVal Value As Integer)
            ' AdjustSize keeps the size between 1 pixel and the control's size, then reclamps the
            ' position, since a larger handle may now overhang an edge.
            Me.pnlSlider.Height = Value
            AdjustSize()
            UpdateValue()
        End Set
        Get
            Return Me.pnlSlider.Height
        End Get
    End Property
    Public Property SlideWidth() As Integer
        Set(ByVal Value As Integer)
            Me.pnlSlider.Width = Value
            AdjustSize()
            UpdateValue()
        End Set
        Get
            Return Me.pnlSlider.Width
        End Get
    End Property
    Public Property SlideAnchor() As AnchorStyles
        Set(ByVal Value As AnchorStyles)
            Me.pnlSlider.Anchor = Value
            AdjustSize()
            UpdateValue()
        End Set
        Get
            Return Me.pnlSlider.Anchor
        End Get
    End Property
    Public Property SlideText() As String
        Set(ByVal Value As String)
            ' While ShowValue is on, UpdateValue overwrites this text on the next change.
            Me.lblText.Text = Value
        End Set
        Get
            Return Me.lblText.Text
        End Get
    End Property
    Public Property SlideForeColor() As Color
        Set(ByVal Value As Color)
            Me.lblText.ForeColor = Value
        End Set
        Get
            Return Me.lblText.ForeColor
        End Get
    End Property
    Public Property SlideFont() As Font
        Set(ByVal Value As Font)
            Me.lblText.Font = Value
        End Set
        Get
            Return Me.lblText.Font
        End Get
    End Property
    Public Property SlideHValue(Optional ByVal TriggerChange As Boolean = True) As Single
        Get
            Try
                ' The track length is the control width minus the handle width. At the left edge
                ' the value is just the offset, which also skips the division when the handle
                ' fills the width and AdjustPosition pins it at 0.
                If Me.pnlSlider.Left = 0 Then
                    Return SlideHOffset
                Else
                    ' Example: control 200 wide, handle 20 wide, Left 90, scale 10, offset 5 gives
                    ' 90 / 180 * 10 + 5 = 10.
                    Return SlideHOffset + (Me.pnlSlider.Left / (Me.Width - Me.pnlSlider.Width) * SlideHScale)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Single)
            Dim LastX As Integer = Me.pnlSlider.Left, LastY As Integer = Me.pnlSlider.Top
            ' Inverse of the getter: with the same numbers, a value of 10 gives 180 * (10 - 5) /
            ' 10 = 90. Values beyond the range land past an edge and are then clamped by
            ' AdjustPosition.
            Me.pnlSlider.Left = CInt((Me.Width - Me.pnlSlider.Width) * ((Value - SlideHOffset) / SlideHScale))
            AdjustPosition()
            ' Passing TriggerChange False positions the handle without notifying handlers; when
            ' the event is raised, it fires even if the position did not change.
            If TriggerChange Then RaiseEvent SlideEvent(LastX, LastY, Me.pnlSlider.Left, Me.pnlSlider.Top)
            UpdateValue()
        End Set
    End Property
    Public Property SlideVValue(Optional ByVal TriggerChange As Boolean = True) As Single
        Get
            Try
                If Me.pnlSlider.Top = 0 Then
                    Return SlideVOffset
                Else
                    ' Same mapping as SlideHValue on the vertical axis, using Top and the height
                    ' left over by the handle.
                    Return SlideVOffset + (Me.pnlSlider.Top / (Me.Height - Me.pnlSlider.Height) * SlideVScale)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Single)
            Dim LastX As Integer = Me.pnlSlider.Left, LastY As Integer = Me.pnlSlider.Top
            ' Inverse of the getter; pass TriggerChange False to move the handle silently.
            Me.pnlSlider.Top = CInt((Me.Height - Me.pnlSlider.Height) * ((Value - SlideVOffset) / SlideVScale))
            AdjustPosition()
            If TriggerChange Then RaiseEvent SlideEvent(LastX, LastY, Me.pnlSlider.Left, Me.pnlSlider.Top)
            UpdateValue()
        End Set
    End Property
    Public Property SlideBorder() As BorderStyle
        Set(ByVal Value As BorderStyle)
            Me.pnlSlider.BorderStyle = Value
        End Set
        Get
            Return Me.pnlSlider.BorderStyle
        End Get
    End Property
    Public Property SlideImage() As Image
        Set(ByVal Value As Image)
            Me.pnlSlider.BackgroundImage = Value
        End Set
        Get
            Return Me.pnlSlider.BackgroundImage
        End Get
    End Property

    Private Sub pnlSlider_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSlider.Paint

    End Sub
    ''' <summary>
    ''' Grab point from the last mouse press, in the coordinates of the control that was pressed;
    ''' FixBounds moves it so each drag delta stays within the control.
    ''' </summary>
    Private x As Single
    Private y As Single

    Private Sub pnlSlider_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSlider.MouseDown, lblText.MouseDown
        x = e.X
        y = e.Y
    End Sub

    Private Sub pnlSlider_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSlider.MouseMove, lblText.MouseMove
        ' The pressed control keeps receiving moves while the button is held, so e.X - x is the
        ' drag distance since the press, and moving the handle by it keeps the grab point under
        ' the cursor.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim LastX As Integer = Me.pnlSlider.Left, LastY As Integer = Me.pnlSlider.Top
            ' Each axis is bounded just before it moves. For the other axis FixBounds gets the grab
            ' point, so that axis's grab point stays as it is.
            Select Case _SDir
                Case SlideDirectionType.Vertical
                    FixBounds(x, e.Y)
                    Me.pnlSlider.Top += (e.Y - y)
                Case SlideDirectionType.Horizontal
                    FixBounds(e.X, y)
                    Me.pnlSlider.Left += (e.X - x)
                Case SlideDirectionType.Any
                    FixBounds(x, e.Y)
                    Me.pnlSlider.Top += (e.Y - y)
                    FixBounds(e.X, y)
                    Me.pnlSlider.Left += (e.X - x)
            End Select
            ' The label is refreshed before the event is raised, so handlers already see the new
            ' text.
            UpdateValue()
            RaiseEvent SlideEvent(LastX, LastY, Me.pnlSlider.Left, Me.pnlSlider.Top)
        End If
    End Sub

    Public Sub AdjustPosition()
        ' The top clamp runs first, then the bottom one; AdjustSize keeps the handle no larger
        ' than the control, so both checks can hold at once.
        If Me.pnlSlider.Top < 0 Then Me.pnlSlider.Top = 0
        If Me.pnlSlider.Top + Me.pnlSlider.Height > Me.Height Then Me.pnlSlider.Top = Me.Height - Me.pnlSlider.Height
        If Me.pnlSlider.Left < 0 Then Me.pnlSlider.Left = 0
        If Me.pnlSlider.Left + Me.pnlSlider.Width > Me.Width Then Me.pnlSlider.Left = Me.Width - Me.pnlSlider.Width
    End Sub

    Private Sub pnlSlider_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSlider.MouseUp, lblText.MouseUp
        ' Clamps once more when the button is released.
        AdjustPosition()
    End Sub

    ''' <summary>
    ''' eX and eY are the current cursor position. Example: Top 5, y 10 and eY 2 give dy -8, which
    ''' would put Top at -3, so y becomes 7 and the caller's Top += 2 - 7 lands exactly at 0.
    ''' </summary>
    Public Sub FixBounds(ByVal eX As Integer, ByVal eY As Integer)
        Dim dx As Integer = CInt(eX - x)
        Dim dy As Integer = CInt(eY - y)
        If Me.pnlSlider.Top + dy < 0 Then y = Me.pnlSlider.Top + eY
        ' Bottom edge example: Height 100, handle 20, Top 75, y 10 and eY 20 give dy 10; y becomes
        ' 15, so the move is 5 and Top ends at 80, flush with the bottom.
        If Me.pnlSlider.Top + Me.pnlSlider.Height + dy > Me.Height Then y = Me.pnlSlider.Top + Me.pnlSlider.Height + eY - Me.Height
        If Me.pnlSlider.Left + dx < 0 Then x = Me.pnlSlider.Left + eX
        If Me.pnlSlider.Left + Me.pnlSlider.Width + dx > Me.Width Then x = Me.pnlSlider.Left + Me.pnlSlider.Width + eX - Me.Width
    End Sub

    Public Sub AdjustSize()
        ' Keeps the handle at least one pixel in each direction and no bigger than the control,
        ' then reclamps its position.
        If Me.pnlSlider.Width <= 0 Then Me.pnlSlider.Width = 1
        If Me.pnlSlider.Height <= 0 Then Me.pnlSlider.Height = 1
        If Me.pnlSlider.Width > Me.Width Then Me.pnlSlider.Width = Me.Width
        If Me.pnlSlider.Height > Me.Height Then Me.pnlSlider.Height = Me.Height
        AdjustPosition()
    End Sub

    ''' <summary>
    ''' With ShowValue on, the handle's label shows the value in VFormat; the two-way slider shows
    ''' the product of its values, as PopupSlider returns it.
    ''' </summary>
    Private Sub UpdateValue()
        ' When ShowValue is off, the label keeps whatever SlideText set.
        If Not _ShowValue Then Exit Sub
        Select Case _SDir
            Case SlideDirectionType.Horizontal
                Me.lblText.Text = SlideHValue.ToString(VFormat)
            Case SlideDirectionType.Vertical
                Me.lblText.Text = SlideVValue.ToString(VFormat)
            Case SlideDirectionType.Any
                ' The two-axis mode shows a single number, the product of both axis values.
                Me.lblText.Text = (SlideHValue * SlideVValue).ToString(VFormat)
        End Select
    End Sub

    Private Sub ctlSlider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ctlSlider_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Values depend on the control's size, so the same handle position yields a new value
        ' after a resize; size and position are reclamped first, then the label is refreshed.
        AdjustSize()
        AdjustPosition()
        UpdateValue()
    End Sub

End Class
