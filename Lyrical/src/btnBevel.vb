' A bevelled button control that draws itself from prebuilt bitmaps instead of relying on the base
' control's painting. Render captures what lies behind the control, builds a plain face bitmap,
' and then derives raised, pressed, hover and two greyed-out variants by brightening and darkening
' edge pixels in HSL space. Redraw and the Draw methods paint one of those bitmaps, keep a copy in
' bmpCUR and draw the caption on top; OnPaint repaints from bmpCUR. Render must run before any
' Draw method, because each one reads bitmaps that Render creates. Both paths do nothing until
' isInit is set and the control sits on a form.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class btnBevel

    ''' <summary>
    ''' Runs this class's parameterless constructor first, then adds the control to the supplied
    ''' container.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Used only for the quarter-circle sweep that draws the rounded corners.
    ''' </summary>
    Private Const pi As Double = 3.141592654
    ''' <summary>
    ''' Scale for all three HSL components, not just hue, so saturation and luminance also run from
    ''' 0 to 360. The Brighten and Darken percentages are multiplied by it.
    ''' </summary>
    Private Const HSLMAX As Integer = 360

    ''' <summary>
    ''' Holds a colour as integer hue, saturation and luminance, each on the 0..HSLMAX scale.
    ''' Setting ColorValue converts from RGB with GDI+'s GetHue, GetSaturation and GetBrightness,
    ''' and reading it converts back through GetColor. For example, pure red (255,0,0) gives hue 0,
    ''' saturation 1 and brightness 0.5, which store as Hue 0, Sat 360 and Lum 180.
    ''' </summary>
    Private Class colorHSL
        Const RGBMAX As Integer = 255
        Const UNDEFINED As Integer = 240
        Public Hue As Integer
        Public Sat As Integer
        Public Lum As Integer
        Public Property ColorValue() As Color
            Get
                Return GetColor()
            End Get
            Set(ByVal Value As Color)
                ' GetHue returns degrees from 0 to 360, so this rescales to HSLMAX, which is a
                ' no-op while HSLMAX is 360. CInt rounds each component to the nearest integer.
                Hue = CInt(Value.GetHue() / 360 * HSLMAX)
                Sat = CInt(Value.GetSaturation() * HSLMAX)
                Lum = CInt(Value.GetBrightness() * HSLMAX)
            End Set
        End Property

        Public Sub New(ByVal C As Color)
            ColorValue = C
        End Sub
        Public Sub New(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer)
            ColorValue = Color.FromArgb(R, G, B)
        End Sub
        Public Sub New()
            ColorValue = Color.Black
        End Sub

        ''' <summary>
        ''' Writes the components and then round-trips them through RGB. The stored values therefore
        ''' end up as the ones the resulting RGB colour maps back to, not exactly H, S and L.
        ''' </summary>
        Public Sub FromHSL(ByVal H As Integer, ByVal S As Integer, ByVal L As Integer)
            Hue = H
            Sat = S
            Lum = L
            Dim C As Color = GetColor()
            ColorValue = C
        End Sub

        ''' <summary>
        ''' Piecewise channel ramp on the 0..HSLMAX scale. It rises from M1 toward M2 over the first
        ''' sixth (0..60), holds at M2 up to half (180), falls back over 180..240, and stays at M1
        ''' after that. The HSLMAX/12 term adds half a step of rounding to each ramp.
        ''' </summary>
        Private Function HuetoRGB(ByVal M1 As Single, ByVal M2 As Single, ByVal Hue As Single) As Single
            ' GetColor passes the hue shifted by plus or minus 120, so the input ranges from -120
            ' to 480. A single add or subtract brings it back into 0..360.
            If Hue < 0 Then
                Hue += HSLMAX
            ElseIf Hue > HSLMAX Then
                Hue -= HSLMAX
            End If
            Select Case Hue
                Case Is < (HSLMAX / 6)
                    Return (M1 + (((M2 - M1) * Hue + (HSLMAX / 12)) / (HSLMAX / 6)))
                Case Is < (HSLMAX / 2) : Return M2
                Case Is < ((HSLMAX * 2) / 3) : Return (M1 + (((M2 - M1) * (((HSLMAX * 2) / 3) - Hue) + (HSLMAX / 12)) / (HSLMAX / 6)))
                Case Else : Return M1
            End Select
        End Function

        ''' <summary>
        ''' Converts the stored HSL back to RGB. For zero saturation, all three channels equal
        ''' Lum*255/360, so Lum 180 gives 127.5, which CInt rounds to 128. Otherwise Magic2 and
        ''' Magic1 bound the lightness, and each channel samples HuetoRGB at hue plus 120, hue and
        ''' hue minus 120. Tracing red (0,360,180): Magic2≈360.0014 and Magic1≈-0.0014. R samples
        ''' hue 120 and gets Magic2, which becomes 255. G samples hue 0 and gets ≈0.5, which becomes
        ''' 0. B samples 240 and gets Magic1, which becomes 0.
        ''' </summary>
        Private Function GetColor() As Color
            Dim R, G, B, Magic1, Magic2 As Single
            If (Sat = 0) Then
                R = (Lum * RGBMAX) / HSLMAX
                G = R
                B = R
                If (Hue <> UNDEFINED) Then
                End If
            Else
                ' Uses one formula up to half luminance and another above it, so Magic2 never
                ' exceeds HSLMAX for valid inputs.
                If (Lum <= (HSLMAX / 2)) Then
                    Magic2 = ((Lum * (HSLMAX + Sat)) + 0.5) / HSLMAX
                Else
                    Magic2 = Lum + Sat - ((Lum * Sat) + 0.5) / HSLMAX
                End If
                Magic1 = (2 * Lum) - Magic2
                R = ((HuetoRGB(Magic1, Magic2, Hue + HSLMAX / 3) * RGBMAX) + 0.5) / HSLMAX
                G = ((HuetoRGB(Magic1, Magic2, Hue) * RGBMAX) + 0.5) / HSLMAX
                B = ((HuetoRGB(Magic1, Magic2, Hue - HSLMAX / 3) * RGBMAX) + 0.5) / HSLMAX
            End If
            Return Color.FromArgb(CInt(R), CInt(G), CInt(B))
        End Function
    End Class

    ''' <summary>
    ''' bmpBACK is the scene behind the control and bmpFRONT is the unbevelled face. UP, DOWN and
    ''' ENTER are the shaded variants, and DISUP and DISDOWN are their dotted disabled forms. bmpCUR
    ''' is whichever image was last shown, and OnPaint reuses it.
    ''' </summary>
    Private bmpBACK, bmpFRONT, bmpCUR, bmpUP, bmpDOWN, bmpENTER As Bitmap, bmpDISDOWN, bmpDISUP As Bitmap
    ''' <summary>
    ''' Selects which variant Redraw shows.
    ''' </summary>
    Private CurState As BTNState
    Private PrevState As BTNState

    Public Enum BTNState
        ButtonUp = 0
        ButtonDown = 1
    End Enum

    ''' <summary>
    ''' Raised on every mouse-up while IsToggleButton is true, after the state has already flipped.
    ''' </summary>
    Public Event Toggle(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Every assignment calls Redraw, even when the value is unchanged. OnPaint and OnMouseLeave
    ''' rely on this by assigning CurState to itself to force a repaint.
    ''' </summary>
    <DefaultValue(GetType(BTNState), "ButtonUp")> _
    Public Property ButtonState() As BTNState
        Get
            Return CurState
        End Get
        Set(ByVal Value As BTNState)
            PrevState = CurState
            CurState = Value
            Redraw()
        End Set
    End Property

    Private _DialogResult As System.Windows.Forms.DialogResult

    Private _Transparent As Boolean
    Private _Radius As Integer
    Private _Bevel As Integer
    Private _TextLoc As Point
    Private _EmbossText As Boolean
    Private _IsToggleButton As Boolean
    Private _UseEnterLeave As Boolean
    Private _UseMouseDown As Boolean
    Private _Text As String
    Private _Font As Font
    Private _Backcolor As Color
    ''' <summary>
    ''' Declared as Object, so Redraw and DrawText convert it to Boolean late-bound. Until Enabled
    ''' or EnabledChanged assigns it, it holds Nothing, which converts to False and sends Redraw
    ''' down the disabled path.
    ''' </summary>
    Private _Enabled As Object
    ''' <summary>
    ''' Percentage of the full luminance range applied to the outermost bevel ring. Each ring
    ''' further in gets proportionally less.
    ''' </summary>
    Private _PShadow As Integer

    ''' <summary>
    ''' isInit gates most setters and all rendering. gotFirst makes OnPaint run Render only on its
    ''' first call.
    ''' </summary>
    Private isInit As Boolean
    Private gotFirst As Boolean

    <Browsable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Bindable(True), _
    EditorBrowsable(EditorBrowsableState.Always)> _
    Public Overrides Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            ' Both assignments sit inside the single-line If, so the text is not stored before
            ' isInit. Redraw still runs, but it checks isInit itself.
            If isInit Then _Text = value : MyBase.Text = value
            Redraw()
        End Set
    End Property

    ''' <summary>
    ''' Hides the base Enabled. Changes made before isInit are dropped entirely, including the base
    ''' value.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            If isInit Then
                _Enabled = Value
                MyBase.Enabled = Value
                Redraw()
            End If
        End Set
    End Property

    Public Overloads Property Font() As System.Drawing.Font
        Get
            Return _Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            _Font = value
            ' The base control receives a clone, so _Font, which DrawText uses, and MyBase.Font
            ' are separate objects. Passing Nothing throws here, after _Font has already been
            ' assigned.
            MyBase.Font = CType(value.Clone, Font)
            Redraw()
        End Set
    End Property

    Public Overloads Property Size() As System.Drawing.Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal Value As System.Drawing.Size)
            ' Size changes are ignored until isInit is set.
            If isInit Then MyBase.Size = Value
        End Set
    End Property

    Public Property Transparent() As Boolean
        Get
            Return _Transparent
        End Get
        Set(ByVal Value As Boolean)
            ' Shape and shading setters rebuild every bitmap through Render and then show the
            ' result. Render is a no-op before isInit or when the control has no form.
            _Transparent = Value
            Render()
            Redraw()
        End Set
    End Property
    Public Property Radius() As Integer
        Get
            Return _Radius
        End Get
        Set(ByVal Value As Integer)
            _Radius = Value
            Render()
            Redraw()
        End Set
    End Property
    Public Property Bevel() As Integer
        Get
            Return _Bevel
        End Get
        Set(ByVal Value As Integer)
            _Bevel = Value
            Render()
            Redraw()
        End Set
    End Property
    Public Overloads Property BackColor() As Color
        Get
            Return _Backcolor
        End Get
        Set(ByVal Value As Color)
            ' Ignored while Transparent is set or before isInit. Only Render runs here, so the new
            ' colour becomes visible at the next Redraw or paint, which refreshes bmpCUR.
            If isInit And Not _Transparent Then
                _Backcolor = Value
                MyBase.BackColor = Value
                Render()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clamps radius and bevel so the corner squares and bevel rings fit inside the control. For
    ''' example, with width 40, height 20 and radius 15, the height check lowers the radius to
    ''' 20/2-1 = 9. The halving is floating-point and is converted back on assignment to the Integer
    ''' fields.
    ''' </summary>
    Private Sub CheckDims()
        If isInit Then
            If _Radius > (Me.Width / 2) Then _Radius = (Me.Width / 2) - 1
            If _Radius > (Me.Height / 2) Then _Radius = (Me.Height / 2) - 1
            If _Bevel > (Me.Width / 2) Then _Bevel = (Me.Width / 2) - 1
            If _Bevel > (Me.Height / 2) Then _Bevel = (Me.Height / 2) - 1
        End If
    End Sub

    Public Property EmbossText() As Boolean
        Get
            Return _EmbossText
        End Get
        Set(ByVal Value As Boolean)
            _EmbossText = Value
            Redraw()
        End Set
    End Property

    ''' <summary>
    ''' An offset from the centred text position, not an absolute location. DrawText adds it after
    ''' centring.
    ''' </summary>
    Public Property TextLocation() As Point
        Get
            Return _TextLoc
        End Get
        Set(ByVal Value As Point)
            _TextLoc.X = Value.X
            _TextLoc.Y = Value.Y
            Redraw()
        End Set
    End Property

    Public Property IsToggleButton() As Boolean
        Get
            Return _IsToggleButton
        End Get
        Set(ByVal Value As Boolean)
            _IsToggleButton = Value
            Redraw()
        End Set
    End Property
    Public Property PercentShadow() As Integer
        Get
            Return _PShadow
        End Get
        Set(ByVal Value As Integer)
            _PShadow = Value
            Render()
            Redraw()
        End Set
    End Property
    ''' <summary>
    ''' Only stored; OnMouseEnter and OnMouseLeave read it to switch to and from the hover bitmap.
    ''' </summary>
    Public Property UseEnterLeave() As Boolean
        Get
            Return _UseEnterLeave
        End Get
        Set(ByVal Value As Boolean)
            _UseEnterLeave = Value
        End Set
    End Property

    ''' <summary>
    ''' For non-toggle buttons, this enables the pressed look on mouse down and the Click raised on
    ''' mouse up.
    ''' </summary>
    Public Property UseMouseDown() As Boolean
        Get
            Return _UseMouseDown
        End Get
        Set(ByVal Value As Boolean)
            _UseMouseDown = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses a prebuilt bitmap without rebuilding anything. The disabled check takes precedence
    ''' over the up/down state. It uses the same isInit and FindForm condition as Render, so it only
    ''' draws when Render could have run.
    ''' </summary>
    Public Sub Redraw()
        If isInit And Not IsNothing(Me.FindForm) Then
            If _Enabled Then
                Select Case CurState
                    Case BTNState.ButtonUp : DrawUp()
                    Case BTNState.ButtonDown : DrawDown()
                End Select
            Else
                DrawDisabled()
            End If
        End If
    End Sub


    ' Utility Procedures for Shading and Gradients

    Private Function Brighten(ByVal C As Color, ByVal Percent As Single) As Color
        ' Percent is a fraction of the full luminance scale. For example, Lum 180 with 0.1 gives
        ' 180+36 = 216, capped at 360. Zero or negative values return the colour untouched without
        ' a round trip through HSL.
        Dim P As New colorHSL(C)
        If Percent <= 0.0 Then Return C
        Dim Val As Single = P.Lum + (HSLMAX * Percent)
        If Val > HSLMAX Then Val = HSLMAX
        P.Lum = CInt(Val)
        Return P.ColorValue
    End Function
    Private Function Darken(ByVal C As Color, ByVal Percent As Single) As Color
        ' Mirror of Brighten: subtracts Percent*360 from luminance and floors the result at 0.
        Dim P As New colorHSL(C)
        If Percent <= 0.0 Then Return C
        Dim Val As Single = (P.Lum - (HSLMAX * Percent))
        If Val < 0.0 Then Val = 0.0
        P.Lum = CInt(Val)
        Return P.ColorValue
    End Function
    ''' <summary>
    ''' Per-channel weighted mix where P1 is C1's weight. For example, P1 0.25 with red channels 200
    ''' and 100 gives 50+75 = 125. The result is always opaque.
    ''' </summary>
    Private Function Blend(ByVal C1 As Color, ByVal C2 As Color, ByVal P1 As Single) As Color
        Dim R1, R2, G1, G2, B1, B2 As Integer
        R1 = CInt(C1.R * P1) : R2 = CInt(C2.R * (1 - P1))
        G1 = CInt(C1.G * P1) : G2 = CInt(C2.G * (1 - P1))
        B1 = CInt(C1.B * P1) : B2 = CInt(C2.B * (1 - P1))
        Return Color.FromArgb(R1 + R2, G1 + G2, B1 + B2)
    End Function
    ''' <summary>
    ''' Gives the contrasting colour used for the embossed text shadow.
    ''' </summary>
    Private Function Invert(ByVal C As Color) As Color
        Return Color.FromArgb(255 - C.R, 255 - C.G, 255 - C.B)
    End Function


    ' Main Graphic Functions

    Private Sub SetBACKImage()
        If Me.Width = 0 Or Me.Height = 0 Then Exit Sub
        Dim G As Graphics, a, b As Object, X, Y As Integer, oX, oY As Integer
        If _Text = "A" Then System.Windows.Forms.Application.DoEvents()
        Dim C As Control = GetRoot(Me.Parent, oX, oY)
        If Not IsNothing(bmpBACK) Then bmpBACK.Dispose()
        bmpBACK = New Bitmap(Me.Width, Me.Height)
        G = Graphics.FromImage(bmpBACK)
        ' The bottom-right corner of the control in the root ancestor's coordinates. The
        ' background must extend at least this far to be cropped.
        X = Me.Left + Me.Width + oX : Y = Me.Top + Me.Height + oY
        Dim bm1 As Bitmap
        Try
            bm1 = CType(C.BackgroundImage, Bitmap)
            If bm1.Width < X Or bm1.Height < Y Then
                bm1 = New Bitmap(X, Y)
                Dim G1 As Graphics = Graphics.FromImage(bm1)
                ' Steps one tile width or height at a time and runs one tile past X and Y so
                ' partial tiles at the edges are covered. The loop variables are late-bound
                ' Objects.
                For a = 0 To X + C.BackgroundImage.Width Step C.BackgroundImage.Width
                    For b = 0 To Y + C.BackgroundImage.Height Step C.BackgroundImage.Height
                        G1.DrawImage(CType(C, Control).BackgroundImage, a, b)
                    Next
                Next
            End If
        Catch : bm1 = Nothing
        End Try
        If Not IsNothing(bm1) Then
            ' Copies only the control's rectangle from the root's background to the origin of
            ' bmpBACK.
            G.DrawImage(bm1, 0, 0, New RectangleF(Me.Left + oX, Me.Top + oY, Me.Width, Me.Height), GraphicsUnit.Pixel)
        Else
            Try
                G.Clear(C.BackColor)
            Catch : G.Clear(_Backcolor)
            End Try
        End If
        G.Dispose()
    End Sub




    ''' <summary>
    ''' Walks up through parents whose BackColor is Transparent (compared by string form) and stops
    ''' at the first control with a background image or a non-transparent colour. Each transparent
    ''' parent passed adds its Left and Top, plus 1 for a FixedSingle border or 2 for Fixed3D, to oX
    ''' and oY. For example, a panel at (10,20) with a FixedSingle border on an image form gives
    ''' offsets (11,21) and returns the form. Members are late-bound. Controls without BorderStyle
    ''' fall into the inner Catch, and a Nothing parent ends the walk by returning Nothing through
    ''' the outer Catch.
    ''' </summary>
    Public Function GetRoot(ByVal C As Object, ByRef oX As Integer, ByRef oY As Integer) As Control
        Try
            If Not IsNothing(C.BackgroundImage) Then Return C
            If C.BackColor.ToString = Color.Transparent.ToString Then
                oX = oX + C.Left : oY = oY + C.Top
                Try
                    Select Case C.borderstyle
                        Case BorderStyle.FixedSingle : oX += 1 : oY += 1
                        Case BorderStyle.Fixed3D : oX += 2 : oY += 2
                    End Select
                Catch
                End Try
                C = GetRoot(C.Parent, oX, oY)
            End If
        Catch ex As Exception
        End Try
        Return C
    End Function

    ''' <summary>
    ''' Builds the face before bevelling. In transparent mode it copies bmpBACK, so SetBACKImage
    ''' must run first. Otherwise it scales the control's own BackgroundImage to size, and when that
    ''' fails, such as when there is no image, it fills with _Backcolor.
    ''' </summary>
    Private Sub SetFRONTImage()
        If Me.Width = 0 Or Me.Height = 0 Then Exit Sub
        If _Transparent Then
            bmpFRONT = New Bitmap(bmpBACK)
        Else
            Try
                bmpFRONT = New Bitmap(Me.BackgroundImage, Me.Width, Me.Height)
            Catch
                bmpFRONT = New Bitmap(Me.Width, Me.Height)
                Dim G As Graphics = Graphics.FromImage(bmpFRONT)
                G.Clear(_Backcolor)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Restores the four Radius×Radius corner squares from bmpBACK. This makes the area outside the
    ''' rounded arcs show the background before the arcs are drawn over it.
    ''' </summary>
    Private Sub DrawCorners(ByRef MyBMP As Bitmap)
        Dim X, Y As Integer
        For X = 0 To _Radius - 1
            For Y = 0 To _Radius - 1
                MyBMP.SetPixel(X, Y, bmpBACK.GetPixel(X, Y))
                MyBMP.SetPixel((MyBMP.Width - _Radius) + X, Y, bmpBACK.GetPixel(MyBMP.Width - _Radius + X, Y))
                MyBMP.SetPixel(X, (MyBMP.Height - _Radius) + Y, bmpBACK.GetPixel(X, MyBMP.Height - _Radius + Y))
                MyBMP.SetPixel((MyBMP.Width - _Radius) + X, (MyBMP.Height - _Radius) + Y, bmpBACK.GetPixel(MyBMP.Width - _Radius + X, MyBMP.Height - _Radius + Y))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Raised look: draws concentric rings inward from the edge, brightening the top and left sides
    ''' and darkening the bottom and right. Shading fades linearly inward. For example, with Bevel 4
    ''' and PShadow 40, p is 0.3, 0.2, 0.1 and 0 for rings j = 0 to 3, so the innermost ring is left
    ''' unchanged. All pixels are read from bmpFRONT, so shading never compounds.
    ''' </summary>
    Private Sub CreateUp()
        bmpUP = New Bitmap(bmpFRONT)
        Dim d As Integer = 0
        Dim i, j, X, Y As Integer, p, sf As Single, iC As Color
        For j = 0 To _Bevel - 1
            p = ((_Bevel - (j + 1)) * (_PShadow / _Bevel)) / 100
            ' Each ring shrinks by one pixel on every side, so both passes run from j to the far
            ' edge minus 1 minus j.
            For i = (0 + j) To (bmpUP.Width - 1 - j)
                iC = bmpFRONT.GetPixel(i, j)
                bmpUP.SetPixel(i, j, Brighten(iC, p))
                iC = bmpFRONT.GetPixel(i, (bmpUP.Height - 1 - j))
                bmpUP.SetPixel(i, (bmpUP.Height - 1 - j), Darken(iC, p))
            Next

            For i = (0 + j) To (bmpUP.Height - 1 - j)
                iC = bmpFRONT.GetPixel(j, i)
                bmpUP.SetPixel(j, i, Brighten(iC, p))
                iC = bmpFRONT.GetPixel((bmpUP.Width - 1 - j), i)
                bmpUP.SetPixel((bmpUP.Width - 1 - j), i, Darken(iC, p))
            Next
        Next
        ' Rounded corners: after DrawCorners restores the background, arcs are redrawn from
        ' radius-1 inward. d counts rings from the outside, matching j in the straight pass. Rings
        ' deeper than the bevel copy the plain face, which fills the rounded interior. The angle
        ' step of pi/(Radius*7) gives about 18 samples per quarter circle at radius 5.
        If _Radius > 0 Then
            j = 0
            DrawCorners(bmpUP)
            For j = (_Radius - 1) To 0 Step -1
                p = ((_Bevel - (d + 1)) * (_PShadow / _Bevel)) / 100
                For sf = 0 To (pi / 2) Step pi / (_Radius * 7)

                    X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                    If d <= (_Bevel - 1) Then
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpUP.SetPixel(X, Y, iC)

                    X = CInt(bmpUP.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(bmpUP.Height - _Radius + Math.Sin(sf) * j)
                    If d <= (_Bevel - 1) Then
                        iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpUP.SetPixel(X, Y, iC)

                    ' For the top-right arc, the weight sf/(pi/2) runs from pure shadow at sf=0,
                    ' where the arc meets the darkened right edge, to pure highlight at pi/2,
                    ' where it meets the brightened top edge. This leaves no seam.
                    X = CInt(bmpUP.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                    If d <= (_Bevel - 1) Then
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        iC = Blend(iC, Darken(bmpFRONT.GetPixel(X, Y), p), (sf / (pi / 2)))
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpUP.SetPixel(X, Y, iC)

                    ' For the bottom-left arc, the weighting is reversed: highlight where the arc
                    ' meets the left edge and shadow where it meets the bottom.
                    X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(bmpUP.Height - _Radius + Math.Sin(sf) * j)
                    If d <= (_Bevel - 1) Then
                        iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                        iC = Blend(iC, Brighten(bmpFRONT.GetPixel(X, Y), p), (sf / (pi / 2)))
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpUP.SetPixel(X, Y, iC)
                Next
                d += 1
            Next

        End If
    End Sub

    ''' <summary>
    ''' Paints outside the paint cycle through CreateGraphics. It replaces bmpCUR with a copy of the
    ''' raised bitmap so OnPaint can show the same image later.
    ''' </summary>
    Public Sub DrawUp()
        Dim G As Graphics = Me.CreateGraphics
        G.DrawImage(bmpUP, 0, 0)
        If Not IsNothing(bmpCUR) Then bmpCUR.Dispose()
        bmpCUR = CType(bmpUP.Clone, Bitmap)
        DrawText(G)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Sunken look: identical ring and arc geometry to CreateUp, with highlight and shadow swapped.
    ''' The top and left are darkened and the bottom and right brightened, and the blended corner
    ''' arcs swap their ends to match.
    ''' </summary>
    Private Sub CreateDown()
        bmpDOWN = New Bitmap(bmpFRONT)
        Dim d As Integer = 0
        Dim i, j, X, Y As Integer, p, sf As Single, iC As Color
        For j = 0 To _Bevel - 1
            p = ((_Bevel - (j + 1)) * (_PShadow / _Bevel)) / 100
            For i = (0 + j) To (bmpDOWN.Width - 1 - j)
                iC = bmpFRONT.GetPixel(i, j)
                bmpDOWN.SetPixel(i, j, Darken(iC, p))
                iC = bmpFRONT.GetPixel(i, (bmpDOWN.Height - 1 - j))
                bmpDOWN.SetPixel(i, (bmpDOWN.Height - 1 - j), Brighten(iC, p))
            Next

            For i = (0 + j) To (bmpDOWN.Height - 1 - j)
                iC = bmpFRONT.GetPixel(j, i)
                bmpDOWN.SetPixel(j, i, Darken(iC, p))
                iC = bmpFRONT.GetPixel((bmpDOWN.Width - 1 - j), i)
                bmpDOWN.SetPixel((bmpDOWN.Width - 1 - j), i, Brighten(iC, p))
            Next
        Next
        If _Radius > 0 Then
            j = 0
            DrawCorners(bmpDOWN)
            For j = (_Radius - 1) To 0 Step -1
                p = ((_Bevel - (d + 1)) * (_PShadow / _Bevel)) / 100
                For sf = 0 To (pi / 2) Step (pi / (_Radius * 7))

                    X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                    If d <= (_Bevel - 1) Then
                        iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpDOWN.SetPixel(X, Y, iC)

                    X = CInt(bmpDOWN.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(bmpDOWN.Height - _Radius + Math.Sin(sf) * j)
                    If d <= (_Bevel - 1) Then
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpDOWN.SetPixel(X, Y, iC)

                    X = CInt(bmpDOWN.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                    If d <= (_Bevel - 1) Then
                        iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                        iC = Blend(iC, Brighten(bmpFRONT.GetPixel(X, Y), p), (sf / (pi / 2)))
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpDOWN.SetPixel(X, Y, iC)

                    X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(bmpDOWN.Height - _Radius + Math.Sin(sf) * j)
                    If d <= (_Bevel - 1) Then
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        iC = Blend(iC, Darken(bmpFRONT.GetPixel(X, Y), p), (sf / (pi / 2)))
                    Else : iC = bmpFRONT.GetPixel(X, Y)
                    End If
                    bmpDOWN.SetPixel(X, Y, iC)
                Next
                d += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' The pressed counterpart of DrawUp.
    ''' </summary>
    Public Sub DrawDown()
        Me.CreateGraphics.DrawImage(bmpDOWN, 0, 0)
        bmpCUR = CType(bmpDOWN.Clone, Bitmap)
        DrawText(Me.CreateGraphics)
    End Sub

    ''' <summary>
    ''' Overlays a grey dot on every second pixel in both directions inside the bevel border, on
    ''' copies of the pressed and raised bitmaps. It must run after CreateUp and CreateDown.
    ''' </summary>
    Private Sub CreateDisabled()
        If Me.Width = 0 Or Me.Height = 0 Then Exit Sub
        bmpDISDOWN = CType(bmpDOWN.Clone, Bitmap)
        Dim i, j As Integer
        For i = _Bevel To (bmpDISDOWN.Width - 1 - _Bevel) Step 2
            For j = _Bevel To (bmpDISDOWN.Height - 1 - _Bevel) Step 2
                bmpDISDOWN.SetPixel(i, j, Color.Gray)
            Next
        Next
        bmpDISUP = CType(bmpUP.Clone, Bitmap)

        For i = _Bevel To (bmpDISUP.Width - 1 - _Bevel) Step 2
            For j = _Bevel To (bmpDISUP.Height - 1 - _Bevel) Step 2
                bmpDISUP.SetPixel(i, j, Color.Gray)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the disabled variant matching the current state and records it in bmpCUR.
    ''' </summary>
    Public Sub DrawDisabled()
        Select Case CurState
            Case BTNState.ButtonDown
                Me.CreateGraphics.DrawImage(bmpDISDOWN, 0, 0)
                bmpCUR = CType(bmpDISDOWN.Clone, Bitmap)
            Case BTNState.ButtonUp
                Me.CreateGraphics.DrawImage(bmpDISUP, 0, 0)
                bmpCUR = CType(bmpDISUP.Clone, Bitmap)
        End Select
        DrawText(Me.CreateGraphics)
    End Sub

    ''' <summary>
    ''' Hover look: instead of light from one direction, the outer half of the rings is brightened
    ''' on all four sides and the inner rings are darkened, giving a symmetric glowing rim. For
    ''' example, with Bevel 5 the cut-off is (5-1)/2 = 2, so rings 0 and 1 brighten and rings 2 to 4
    ''' darken; ring 4 has p = 0 and stays unchanged.
    ''' </summary>
    Private Sub CreateEnter()
        bmpENTER = New Bitmap(bmpFRONT)
        Dim d As Integer = 0
        Dim i, j, X, Y As Integer, p, sf As Single, iC As Color
        For j = 0 To _Bevel - 1
            p = ((_Bevel - (j + 1)) * (_PShadow / _Bevel)) / 100
            If j < (_Bevel - 1) / 2 Then
                For i = (0 + j) To (bmpENTER.Width - 1 - j)
                    iC = bmpFRONT.GetPixel(i, j)
                    bmpENTER.SetPixel(i, j, Brighten(iC, p))
                    iC = bmpFRONT.GetPixel(i, (bmpENTER.Height - 1 - j))
                    bmpENTER.SetPixel(i, (bmpENTER.Height - 1 - j), Brighten(iC, p))
                Next

                For i = (0 + j) To (bmpENTER.Height - 1 - j)
                    iC = bmpFRONT.GetPixel(j, i)
                    bmpENTER.SetPixel(j, i, Brighten(iC, p))
                    iC = bmpFRONT.GetPixel((bmpENTER.Width - 1 - j), i)
                    bmpENTER.SetPixel((bmpENTER.Width - 1 - j), i, Brighten(iC, p))
                Next
            Else
                For i = (0 + j) To (bmpENTER.Width - 1 - j)
                    iC = bmpFRONT.GetPixel(i, j)
                    bmpENTER.SetPixel(i, j, Darken(iC, p))
                    iC = bmpFRONT.GetPixel(i, (bmpENTER.Height - 1 - j))
                    bmpENTER.SetPixel(i, (bmpENTER.Height - 1 - j), Darken(iC, p))
                Next

                For i = (0 + j) To (bmpENTER.Height - 1 - j)
                    iC = bmpFRONT.GetPixel(j, i)
                    bmpENTER.SetPixel(j, i, Darken(iC, p))
                    iC = bmpFRONT.GetPixel((bmpENTER.Width - 1 - j), i)
                    bmpENTER.SetPixel((bmpENTER.Width - 1 - j), i, Darken(iC, p))
                Next

            End If
        Next
        If _Radius > 0 Then
            j = 0
            DrawCorners(bmpENTER)
            For j = (_Radius - 1) To 0 Step -1
                p = ((_Bevel - (d + 1)) * (_PShadow / _Bevel)) / 100
                For sf = 0 To (pi / 2) Step (pi / (_Radius * 7))
                    ' Arcs use the same outer/inner split by ring depth. Rings beyond the bevel
                    ' copy the plain face to fill the rounded interior.
                    If d < (_Bevel - 1) / 2 Then
                        X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        bmpENTER.SetPixel(X, Y, iC)

                        X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        bmpENTER.SetPixel(X, Y, iC)

                        X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                        p = ((_Bevel - (d + 1)) * (_PShadow / _Bevel)) / 100
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        bmpENTER.SetPixel(X, Y, iC)

                        X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                        iC = Brighten(bmpFRONT.GetPixel(X, Y), p)
                        bmpENTER.SetPixel(X, Y, iC)
                    Else
                        If d <= (_Bevel - 1) Then
                            X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                            iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                            iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                            iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                            iC = Darken(bmpFRONT.GetPixel(X, Y), p)
                            bmpENTER.SetPixel(X, Y, iC)
                        Else
                            X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                            iC = bmpFRONT.GetPixel(X, Y)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                            iC = bmpFRONT.GetPixel(X, Y)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(bmpENTER.Width - _Radius + Math.Cos(sf) * j) : Y = CInt(_Radius - Math.Sin(sf) * j - 1)
                            iC = bmpFRONT.GetPixel(X, Y)
                            bmpENTER.SetPixel(X, Y, iC)

                            X = CInt(_Radius - Math.Cos(sf) * j - 1) : Y = CInt(bmpENTER.Height - _Radius + Math.Sin(sf) * j)
                            iC = bmpFRONT.GetPixel(X, Y)
                            bmpENTER.SetPixel(X, Y, iC)
                        End If
                    End If

                Next
                d += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the hover bitmap without changing CurState, so OnMouseLeave can return to the state
    ''' image.
    ''' </summary>
    Public Sub DrawEnter()
        Me.CreateGraphics.DrawImage(bmpENTER, 0, 0)
        bmpCUR = CType(bmpENTER.Clone, Bitmap)
        DrawText(Me.CreateGraphics)
    End Sub

    ''' <summary>
    ''' Centres the text with MeasureString and then adds the TextLocation offset. For example, a
    ''' 100-pixel-wide control with 40-pixel-wide text gives X = 30 plus the offset.
    ''' </summary>
    Private Sub DrawText(ByVal G As Graphics)
        Dim X As Single = (((Me.Width - G.MeasureString(_Text, _Font).Width) / 2) + _TextLoc.X)
        Dim Y As Single = (((Me.Height - G.MeasureString(_Text, _Font).Height) / 2) + _TextLoc.Y)
        Dim newX, newY As Single
        Dim B As SolidBrush
        ' When pressed, the main text shifts down-right by one pixel and the emboss copy sits at
        ' the unshifted position. When raised, the emboss copy sits one pixel down-right of the
        ' text. Either way the text appears to sink or rise with the button.
        Select Case CurState
            Case BTNState.ButtonDown
                X += 1 : Y += 1
                newX = X - 1 : newY = Y - 1
            Case BTNState.ButtonUp
                newX = X + 1 : newY = Y + 1
        End Select
        If _Enabled Then
            If _EmbossText Then
                B = New SolidBrush(Invert(Me.ForeColor))
                G.DrawString(_Text, _Font, B, newX, newY)
                B.Dispose()
            End If
            B = New SolidBrush(Me.ForeColor)
            G.DrawString(_Text, _Font, B, X, Y)
        Else
            B = New SolidBrush(Color.White)
            G.DrawString(_Text, _Font, B, newX, newY)
            B.Dispose()
            B = New SolidBrush(Darken(BackColor, 0.25))
            G.DrawString(_Text, _Font, B, X, Y)
        End If
        B.Dispose()
    End Sub

    ''' <summary>
    ''' A toggle button flips its state and raises Toggle. Otherwise, with UseMouseDown set, the
    ''' button returns to up and raises Click through the base OnClick. With neither option set,
    ''' mouse-up does nothing here.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        If _IsToggleButton Then
            If Me.ButtonState = BTNState.ButtonDown Then
                Me.ButtonState = BTNState.ButtonUp
            Else
                Me.ButtonState = BTNState.ButtonDown
            End If
            RaiseEvent Toggle(Me, mevent)
        Else
            If _UseMouseDown Then
                Me.ButtonState = BTNState.ButtonUp
                MyBase.OnClick(mevent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggle buttons change state only on mouse-up, so the pressed look on mouse-down applies only
    ''' to ordinary buttons using UseMouseDown.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        If _UseMouseDown And Not _IsToggleButton Then
            Me.ButtonState = BTNState.ButtonDown
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        If _UseEnterLeave Then DrawEnter()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        ' Reassigning the current state forces Redraw, replacing the hover image.
        If _UseEnterLeave Then ButtonState = CurState
    End Sub


    ''' <summary>
    ''' The first paint builds every bitmap. Each paint then reassigns the state, which redraws
    ''' through CreateGraphics and refreshes bmpCUR, before drawing bmpCUR and the text into the
    ''' paint Graphics.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If isInit Then
            If gotFirst = False Then
                Render()
                gotFirst = True
            End If

            ButtonState = CurState
            e.Graphics.DrawImage(bmpCUR, 0, 0)
            DrawText(e.Graphics)
        End If
    End Sub
    ''' <summary>
    ''' Handlers with event signatures. Size and location both affect the cropped background, so
    ''' they rebuild all bitmaps before redrawing.
    ''' </summary>
    Public Sub SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Render()
        Redraw()
    End Sub
    Public Sub EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reads the new state from the sender control, with no isInit check, unlike the Enabled
        ' property.
        Dim C As Control = DirectCast(sender, Control)
        _Enabled = C.Enabled
        Redraw()
    End Sub
    Public Sub LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Render()
        Redraw()
    End Sub
    ''' <summary>
    ''' The order matters. CheckDims clamps radius and bevel before they index pixels, and
    ''' SetBACKImage must precede SetFRONTImage and the Create methods, which read bmpBACK.
    ''' CreateDisabled clones the up and down bitmaps, so it comes last.
    ''' </summary>
    Public Sub Render()
        If isInit And Not IsNothing(Me.FindForm) Then
            CheckDims()
            SetBACKImage()
            SetFRONTImage()
            CreateUp()
            CreateDown()
            CreateEnter()
            CreateDisabled()
        End If
    End Sub

End Class
