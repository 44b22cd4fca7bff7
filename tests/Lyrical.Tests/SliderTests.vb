''' <summary>
''' Exercises the ctlSlider control through its public properties and, for dragging, by calling its
''' private mouse handlers through reflection. The handle moves within the control's size minus its
''' own. On the 200 by 100 control from NewSlider, with a 20 by 20 handle, Left runs 0 to 180 and
''' Top 0 to 80. Each value is the offset plus the scale times the handle's fraction of that travel.
''' </summary>
Public Class SliderTests
    Private Function NewSlider() As ctlSlider
        Dim S As New ctlSlider
        S.Size = New Size(200, 100)
        S.SlideWidth = 20
        S.SlideHeight = 20
        Return S
    End Function

    <Fact>
    Public Sub ValueFollowsPositionWithScaleAndOffset()
        Dim S As ctlSlider = NewSlider()
        S.SlideHScale = 10
        S.SlideHOffset = 5
        S.SlideVScale = -8
        S.SlideVOffset = 2
        Dim Events As New List(Of Integer)
        AddHandler S.SlideEvent, Sub(oX, oY, nX, nY) Events.Add(nX)
        ' With scale 10 and offset 5, a value of 10 is a fraction of 0.5, so Left becomes 90 of
        ' 180. SlideEvent fires once and passes the new left, 90.
        S.SlideHValue = 10
        Assert.Equal(90, S.SlideLeft)
        Assert.Equal(10.0!, S.SlideHValue, 3)
        Assert.Equal({90}, Events.ToArray)
        ' Top 40 of 80 is a fraction of 0.5, and 2 plus 0.5 times -8 gives -2. Setting the value
        ' with False raises no SlideEvent, as the single recorded event afterwards shows.
        S.SlideVValue(False) = -2
        Assert.Equal(40, S.SlideTop)
        Assert.Equal(-2.0!, S.SlideVValue, 3)
        Assert.Single(Events)
        ' At the left edge the value is the offset.
        S.SlideLeft = 0
        Assert.Equal(5.0!, S.SlideHValue)
    End Sub

    <Fact>
    Public Sub HandleIsClampedAtTheEdges()
        Dim S As ctlSlider = NewSlider()
        ' Left is kept between 0 and the control's width minus the handle's, here 180, and Top
        ' likewise stops at 80.
        S.SlideLeft = -30
        Assert.Equal(0, S.SlideLeft)
        S.SlideLeft = 500
        Assert.Equal(180, S.SlideLeft)
        S.SlideTop = 90
        Assert.Equal(80, S.SlideTop)
        ' Width is kept at 1 or more. A height larger than the control is cut to 100, which leaves
        ' 0 as the only possible Top.
        S.SlideWidth = 0
        Assert.Equal(1, S.SlideWidth)
        S.SlideHeight = 400
        Assert.Equal(100, S.SlideHeight)
        Assert.Equal(0, S.SlideTop)
        ' A value past the scale stops at the edge too.
        S.SlideHValue = 3
        ' With a handle 1 pixel wide, the travel is 199 pixels.
        Assert.Equal(199, S.SlideLeft)
    End Sub

    <Fact>
    Public Sub DragStopsExactlyAtTheEdge()
        Dim S As ctlSlider = NewSlider()
        S.SlideDirection = ctlSlider.SlideDirectionType.Vertical
        S.SlideTop = 5
        Dim Left As Integer = S.SlideLeft
        ' The handler is private, so it is fetched by reflection and invoked with the slider as
        ' sender.
        Dim Handler As Reflection.MethodInfo = GetType(ctlSlider).GetMethod("pnlSlider_MouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Grabbed at 0,0 and dragged 10 pixels up from Top 5: FixBounds stops it at 0.
        Handler.Invoke(S, {S, New MouseEventArgs(MouseButtons.Left, 0, 0, -10, 0)})
        Assert.Equal(0, S.SlideTop)
        ' Then 200 pixels down: it stops with its bottom on the control's.
        Handler.Invoke(S, {S, New MouseEventArgs(MouseButtons.Left, 0, 0, 200, 0)})
        Assert.Equal(80, S.SlideTop)
        ' In the vertical direction a drag leaves Left where it was.
        Assert.Equal(Left, S.SlideLeft)
        ' Dragged both ways from a grab point right of the handle's Left: it moves as far as the
        ' mouse.
        S.SlideDirection = ctlSlider.SlideDirectionType.Any
        S.SlideLeft = 10
        ' The left-button down at x 15 records the grab point, so the move to x 20 shifts the
        ' handle 5 pixels, from 10 to 15.
        GetType(ctlSlider).GetMethod("pnlSlider_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(S, {S, New MouseEventArgs(MouseButtons.Left, 1, 15, 5, 0)})
        Handler.Invoke(S, {S, New MouseEventArgs(MouseButtons.Left, 0, 20, 5, 0)})
        Assert.Equal(15, S.SlideLeft)
    End Sub

    <Fact>
    Public Sub LabelShowsTheValueOnlyWhenAsked()
        Dim S As ctlSlider = NewSlider()
        S.SlideDirection = ctlSlider.SlideDirectionType.Horizontal
        S.SlideHScale = 10
        S.SlideHValue = 5
        ' Without ShowValue the label stays empty.
        Assert.Equal("", S.SlideText)
        S.ValuePrecision = 1
        S.ShowValue = True
        ' Precision 1 formats with one decimal, and ToString uses the current culture, so the
        ' expected text matches the control's decimal mark.
        Assert.Equal((5.0!).ToString("0.0"), S.SlideText)
        S.SlideDirection = ctlSlider.SlideDirectionType.Any
        S.SlideVScale = 2
        S.SlideVValue = 0.5
        Assert.Equal((2.5!).ToString("0.0"), S.SlideText)
    End Sub
End Class
