' Lets the user mark a rectangle on an image, fill it with one flat colour and fade that colour
' outward into the surrounding picture, then saves the result as a JPEG plus a settings file. The
' loaded bitmap IMG is scaled into pnlImage as a preview, and pnlSample is the draggable,
' resizable rectangle whose BackColor is the fill colour. DrawImage rebuilds the preview after
' each change, either sampling the colour from the image or keeping a colour already set.
' BlendEdges does the fill and fade for both the preview and the full-size saved image. The
' rectangle is stored as fractions of the preview size, so OpenBackground can restore it at any
' window size.
Imports System.Windows.Forms
Imports System.Drawing, System.Drawing.Drawing2D

Public Class frmBackGenerator
    Dim mX, mY As Integer   'Record the x and y coordinates of where the mouse was clicked, relative to the upper left of the window.
    ''' <summary>
    ''' Going by the code, sX and sY hold the mouse position inside pnlSample at mouse-down, and
    ''' they are moved along during right and bottom edge drags.
    ''' </summary>
    Dim sX, sY, sW, sH As Integer   'Record the x and y coordinates of the sample window.
    ''' <summary>
    ''' Drag mode for pnlSample: L, R, T or B for a side, or empty to move the whole rectangle. It
    ''' is chosen while hovering and read while the left button is held.
    ''' </summary>
    Dim Action As String
    ''' <summary>
    ''' A 1x1 bitmap means no image is loaded, and both DrawImage and btnSave_Click stop when the
    ''' width or height is 1.
    ''' </summary>
    Dim IMG As New Bitmap(1, 1)
    ''' <summary>
    ''' Width of the fade band as a fraction of the shorter side of the bitmap given to BlendEdges.
    ''' For example, 0.1 of a 400x300 preview gives 30 pixels.
    ''' </summary>
    Dim BWidth As Single = 0.1
    ''' <summary>
    ''' Custom colours from the colour dialog, kept between GetColor calls for the life of the form.
    ''' </summary>
    Dim _customcolors() As Integer
    Dim CurImage As String

#Region "CONTROLS"
    Private Sub frmBackGenerator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' IMG is still the 1x1 placeholder here, so DrawImage returns without drawing.
        DrawImage(True)
    End Sub
    Private Sub Mover_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlOptions.MouseDown, pnlImage.MouseDown, lblName.MouseDown
        mX = e.X
        mY = e.Y
    End Sub
    Private Sub Mover_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlOptions.MouseMove, pnlImage.MouseMove, lblName.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The form moves by the cursor's offset from the mouse-down point. Because the form
            ' travels with the cursor, mX and mY stay valid for the whole drag.
            Me.Left = Me.Left + (e.X - mX)
            Me.Top = Me.Top + (e.Y - mY)
        End If
    End Sub

    Private Sub pnlSample_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSample.MouseDown
        sX = e.X
        sY = e.Y
    End Sub
    Private Sub pnlSample_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSample.MouseMove
        ' With no button down, the cursor position only picks the drag mode. Being within 5 pixels
        ' of a side selects that edge, and left and right are tested before top and bottom, so
        ' corners resize horizontally.
        If e.Button = System.Windows.Forms.MouseButtons.None Then
            If e.X < 5 Then
                pnlSample.Cursor = Cursors.SizeWE
                Action = "L"
            ElseIf e.X > pnlSample.Width - 5 Then
                pnlSample.Cursor = Cursors.SizeWE
                Action = "R"
            ElseIf e.Y < 5 Then
                pnlSample.Cursor = Cursors.SizeNS
                Action = "T"
            ElseIf e.Y > pnlSample.Height - 5 Then
                pnlSample.Cursor = Cursors.SizeNS
                Action = "B"
            Else
                pnlSample.Cursor = Cursors.NoMove2D
                Action = ""
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case Action
                ' Dragging the left edge moves the panel's origin along with the mouse, so e.X
                ' stays near sX and sX is left alone. Left and Width change by opposite amounts,
                ' which keeps the right edge fixed: with sX 2 and e.X -8, Left moves by -10 and
                ' Width grows by 10.
                Case "L"
                    pnlSample.Left += e.X - sX
                    pnlSample.Width += sX - e.X
                Case "R"
                    ' The right edge leaves the origin in place, so sX must follow the mouse.
                    ' Otherwise each move would add the whole distance since mouse-down again.
                    pnlSample.Width += e.X - sX
                    sX = e.X
                Case "T"
                    pnlSample.Top += e.Y - sY
                    pnlSample.Height += sY - e.Y
                Case "B"
                    pnlSample.Height += e.Y - sY
                    sY = e.Y
                Case ""
                    pnlSample.Left += e.X - sX
                    pnlSample.Top += e.Y - sY
            End Select
            ' The clamps keep the rectangle at least 1 pixel in size and inside pnlImage. Size is
            ' limited before position so that the position checks use the final size.
            If pnlSample.Width <= 0 Then pnlSample.Width = 1
            If pnlSample.Height <= 0 Then pnlSample.Height = 1
            If pnlSample.Left < 0 Then pnlSample.Left = 0
            If pnlSample.Top < 0 Then pnlSample.Top = 0
            If pnlSample.Width > pnlImage.Width Then pnlSample.Width = pnlImage.Width
            If pnlSample.Height > pnlImage.Height Then pnlSample.Height = pnlImage.Height
            If pnlSample.Left + pnlSample.Width > pnlImage.Width Then pnlSample.Left = pnlImage.Width - pnlSample.Width
            If pnlSample.Top + pnlSample.Height > pnlImage.Height Then pnlSample.Top = pnlImage.Height - pnlSample.Height
        Else
            pnlSample.Cursor = Cursors.Default
            Action = ""
        End If
    End Sub
    Private Sub pnlSample_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSample.MouseUp
        ' The mouse-up that ends a double click keeps the colour the double click chose.
        If e.Clicks > 1 Then Exit Sub
        ' Releasing after a drag samples the colour again at the rectangle's new centre.
        DrawImage(True)
    End Sub
    Private Sub frmBackGenerator_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Height is tied to pnlImage's width at 3/4 plus 46, so a width of 400 gives 346. The
        ' current colour is kept rather than sampled again.
        Me.Height = (pnlImage.Width * 0.75) + 46
        DrawImage(False)
    End Sub
#End Region

#Region "GENERAL"
    ''' <summary>
    ''' Scales IMG to pnlImage's size, optionally takes pnlSample's colour from the scaled pixel
    ''' under its centre, then runs BlendEdges and swaps in the result. Callers pass False whenever
    ''' the current colour must survive, as after a dialog choice or after loading saved settings.
    ''' </summary>
    Sub DrawImage(ByVal SampleColor As Boolean)
        Dim NewImage As Bitmap
        If IsNothing(IMG) Then
            Exit Sub
        End If
        If IMG.Width = 1 Or IMG.Height = 1 Then Exit Sub
        NewImage = New Bitmap(pnlImage.Width, pnlImage.Height)
        Dim newGraphics As Graphics = Graphics.FromImage(NewImage)
        newGraphics.DrawImage(IMG, New Rectangle(0, 0, NewImage.Width, NewImage.Height), New Rectangle(0, 0, IMG.Width, IMG.Height), GraphicsUnit.Pixel)
        newGraphics.Dispose()
        ' The rectangle's preview coordinates are also pixel coordinates in NewImage, because
        ' NewImage has pnlImage's size.
        If SampleColor = True Then pnlSample.BackColor = NewImage.GetPixel(pnlSample.Left + pnlSample.Width / 2, pnlSample.Top + pnlSample.Height / 2)
        NewImage = Me.BlendEdges(NewImage, New RectangleF(pnlSample.Left, pnlSample.Top, pnlSample.Width, pnlSample.Height), pnlSample.BackColor)
        ' The previous preview bitmap is disposed before it is replaced, so repeated redraws don't
        ' hold on to old bitmaps.
        If Not IsNothing(pnlImage.BackgroundImage) Then pnlImage.BackgroundImage.Dispose()
        pnlImage.BackgroundImage = NewImage
    End Sub
    ''' <summary>
    ''' Draws four side bands first, then quarter-circle rings at the corners, then the solid fill
    ''' last, working on BMP in place and returning it. PNB holds the pixels as they were on entry,
    ''' so the corner rings blend from the original image rather than from the bands.
    ''' </summary>
    Function BlendEdges(ByVal BMP As Bitmap, ByVal Rect As RectangleF, ByVal BC As Color) As Bitmap
        Dim PNB As Bitmap = BMP.Clone
        Dim XRad As Integer = BWidth * IIf(BMP.Width > BMP.Height, BMP.Height, BMP.Width)
        ' Change in blend weight per pixel of distance. With XRad 30 this is about 0.033, so the
        ' outermost band pixel is almost pure image.
        Dim dP As Single = 1 / XRad
        Dim tY As Integer
        Dim tX As Integer
        Dim npX As Single
        Dim pct As Single

        ' In the left band, tX walks outward from the column just left of Rect while pct rises
        ' from 0 (pure BC) toward 1 (pure image), and tY is the farthest column, clamped to 0.
        ' With Rect.Left 10 and XRad 30, only 10 columns are drawn and pct stops near 0.3.
        tY = Rect.Left - XRad
        If tY < 0 Then tY = 0
        pct = 0
        For tX = Rect.Left - 1 To tY Step -1
            For Y As Integer = Rect.Top To Rect.Bottom - 1
                Dim C2 As Color = BMP.GetPixel(tX, Y)
                Dim C1 As Color = Blend(C2, BC, pct)
                BMP.SetPixel(tX, Y, C1)
            Next
            pct += dP
        Next

        ' The right band starts at Rect.Right, which is the first column outside Rect, and stops
        ' at the last column of the bitmap.
        tY = Rect.Right + XRad
        If tY > BMP.Width - 1 Then tY = BMP.Width - 1
        pct = 0
        For tX = Rect.Right To tY
            For Y As Integer = Rect.Top To Rect.Bottom - 1
                Dim C2 As Color = BMP.GetPixel(tX, Y)
                Dim C1 As Color = Blend(C2, BC, pct)
                BMP.SetPixel(tX, Y, C1)
            Next
            pct += dP
        Next

        ' The top and bottom bands reuse tX as the row and Y as the column, and they span only
        ' Rect's width.
        tY = Rect.Top - XRad
        If tY < 0 Then tY = 0
        pct = 0
        For tX = Rect.Top - 1 To tY Step -1
            For Y As Integer = Rect.Left To Rect.Right - 1
                Dim C2 As Color = BMP.GetPixel(Y, tX)
                Dim C1 As Color = Blend(C2, BC, pct)
                BMP.SetPixel(Y, tX, C1)
            Next
            pct += dP
        Next

        tY = Rect.Bottom + XRad
        If tY > BMP.Height - 1 Then tY = BMP.Height - 1
        pct = 0
        For tX = Rect.Bottom To tY
            For Y As Integer = Rect.Left To Rect.Right - 1
                Dim C2 As Color = BMP.GetPixel(Y, tX)
                Dim C1 As Color = Blend(C2, BC, pct)
                BMP.SetPixel(Y, tX, C1)
            Next
            pct += dP
        Next
        'Corner edges
        Dim CX1 As Single = XRad
        Dim CX2 As Single = XRad
        Dim CY As Single
        Dim rA As Single
        Dim Sect As Single
        Dim Loc As Integer
        ' CY is the ring radius, running from XRad-1 down to 0. Blend gets BC first here, so pct
        ' weights BC: the outermost ring is pure image and the inner rings approach BC. Each ring
        ' is sampled 3.5*XRad times over 0 to pi/2, about 105 points for XRad 30.
        rA = Math.PI
        pct = 0
        Loc = 0
        Dim dR As Single
        Dim Start As Single
        Dim Stp As Single
        For CY = CX1 - 1 To 0 Step -1
            Start = 0
            Stp = (0.5 * rA)
            dR = rA / (CX1 * 7)
            For Arc As Single = Start To Stp Step dR
                ' Each corner's points are placed around the pixel just outside the matching Rect
                ' corner, here (Left-1, Top-1), with the cosine moving left and the sine moving
                ' up. Points that fall off the bitmap are skipped.
                npX = Rect.Left - XRad + (CX1 - Math.Cos(Arc) * CY - 1)
                Sect = Rect.Top - XRad + (CX1 - Math.Sin(Arc) * CY - 1)
                If Loc <= CX2 - 1 And npX >= 0 And Sect >= 0 Then
                    Dim C3 As Color = PNB.GetPixel(npX, Sect)
                    Dim C4 As Color = BC
                    Dim C5 As Color = Blend(C4, C3, pct)
                    BMP.SetPixel(npX, Sect, C5)
                End If
                npX = Rect.Right - XRad + (CX1 + Math.Cos(Arc) * CY)
                Sect = Rect.Bottom - XRad + (CX1 + Math.Sin(Arc) * CY)
                If Loc <= CX2 - 1 And npX < BMP.Width - 1 And Sect < BMP.Height - 1 Then
                    Dim C3 As Color = PNB.GetPixel(npX, Sect)
                    Dim C4 As Color = BC
                    Dim C5 As Color = Blend(C4, C3, pct)
                    BMP.SetPixel(npX, Sect, C5)
                End If
                npX = Rect.Right - XRad + (CX1 + Math.Cos(Arc) * CY)
                Sect = Rect.Top - XRad + (CX1 - Math.Sin(Arc) * CY - 1)
                If Loc <= CX2 - 1 And npX < BMP.Width - 1 And Sect > 0 Then
                    Dim C3 As Color = PNB.GetPixel(npX, Sect)
                    Dim C4 As Color = BC
                    Dim C5 As Color = Blend(C4, C3, pct)
                    BMP.SetPixel(npX, Sect, C5)
                End If
                npX = Rect.Left - XRad + (CX1 - Math.Cos(Arc) * CY - 1)
                Sect = Rect.Bottom - XRad + (CX1 + Math.Sin(Arc) * CY)
                If Loc <= CX2 - 1 And npX > 0 And Sect < BMP.Height - 1 Then
                    Dim C3 As Color = PNB.GetPixel(npX, Sect)
                    Dim C4 As Color = BC
                    Dim C5 As Color = Blend(C4, C3, pct)
                    BMP.SetPixel(npX, Sect, C5)
                End If
            Next
            Loc += 1
            pct += dP
        Next
        ' The solid fill goes last so that Rect ends up one flat colour, whatever the bands and
        ' rings wrote near its border.
        Dim newGraphics As Graphics = Graphics.FromImage(BMP)
        Dim Brush As New SolidBrush(BC)
        newGraphics.FillRectangle(Brush, Rect)
        Brush.Dispose()
        newGraphics.Dispose()
        PNB.Dispose()
        Return BMP
    End Function
    ''' <summary>
    ''' Mixes the colours channel by channel as C1*Pct1 + C2*(1-Pct1), so Pct1 1 gives C1 and 0
    ''' gives C2. For example, red values 200 and 100 at 0.25 give 50+75=125. Alpha is dropped and
    ''' the result is opaque.
    ''' </summary>
    Function Blend(ByVal C1 As Color, ByVal C2 As Color, ByVal Pct1 As Single) As Color
        Dim nR As Integer = C1.R * Pct1
        Dim nG As Integer = C1.G * Pct1
        Dim nB As Integer = C1.B * Pct1
        Dim bR As Integer = C2.R * (1 - Pct1)
        Dim bG As Integer = C2.G * (1 - Pct1)
        Dim bB As Integer = C2.B * (1 - Pct1)
        Dim R As Integer = nR + bR
        Dim G As Integer = nG + bG
        Dim B As Integer = nB + bB
        If R < 0 Then R = 0
        If R > 255 Then R = 255
        If G < 0 Then G = 0
        If G > 255 Then G = 255
        If B < 0 Then B = 0
        If B > 255 Then B = 255
        Return Color.FromArgb(R, G, B)
    End Function
    ''' <summary>
    ''' Opens the colour dialog at DefaultColor and returns the chosen colour, or DefaultColor if
    ''' the dialog is cancelled. Custom colours are stored back only on OK.
    ''' </summary>
    Private Function GetColor(ByVal DefaultColor As Color) As Color
        Dim CD As New ColorDialog
        GetColor = DefaultColor
        With CD
            .AnyColor = True
            .SolidColorOnly = True
            .AllowFullOpen = True
            .Color = DefaultColor
            .CustomColors = _customcolors
            If .ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
                _customcolors = .CustomColors
                GetColor = .Color
            End If
        End With
        CD.Dispose()
    End Function

    Private Sub pnlSample_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSample.DoubleClick
        pnlSample.BackColor = GetColor(pnlSample.BackColor)
        ' False keeps the hand-picked colour, whereas True would replace it with the sampled
        ' pixel.
        DrawImage(False)
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtName.Text = "" Then
            Call XBOX("You need to specify a name for the current background.", MsgBoxStyle.OKOnly, "", "YES", "NO", "OK", "CANCEL")
            Exit Sub
        End If
        If IMG.Width = 1 Or IMG.Height = 1 Then
            Call XBOX("Invalid Image", MsgBoxStyle.OKOnly, "", "YES", "NO", "OK", "CANCEL")
            Exit Sub
        End If

        Dim ANX As New clsANX
        ANX.Show("Generating Background Image")

        MakeFolders(Application.StartupPath & "\Backgrounds")

        Dim IMGi As Bitmap

        ' Position and size are stored as fractions of the preview, so Left 100 on a 400-wide
        ' preview saves 0.25. That lets them apply to the full-size image and to any later preview
        ' size.
        Dim SaveVarList As New clsVarList(False)
        SaveVarList.add("IMAGE", txtName.Text & ".jpg")
        SaveVarList.add("LEFT", pnlSample.Left / pnlImage.Width)
        SaveVarList.add("TOP", pnlSample.Top / pnlImage.Height)
        SaveVarList.add("WIDTH", pnlSample.Width / pnlImage.Width)
        SaveVarList.add("HEIGHT", pnlSample.Height / pnlImage.Height)
        ' The colour is stored as R-G-B, the format OpenBackground splits on the hyphen.
        SaveVarList.add("BACKGROUND", pnlSample.BackColor.R & "-" & pnlSample.BackColor.G & "-" & pnlSample.BackColor.B)
        SaveSettingFile("Backgrounds\" & txtName.Text & ".INI", SaveVarList, "|")

        Dim RC As RectangleF
        ' The fractions are read back from the list and scaled by IMG's pixel size, so the saved
        ' JPEG gets the fill at full resolution. For example, 0.25 of a 1600-wide image gives Left
        ' 400, and BlendEdges also sizes the fade band from IMG.
        RC = New RectangleF(CSng(SaveVarList("LEFT", "") * IMG.Width), CSng(SaveVarList("TOP", "") * IMG.Height), CSng(SaveVarList("WIDTH", "") * IMG.Width), CSng(SaveVarList("HEIGHT", "") * IMG.Height))

        Try
            ' Any existing JPEG with this name is deleted first, and the exception raised when
            ' there is none is ignored.
            Kill("Backgrounds\" & txtName.Text & ".jpg")
        Catch ex As Exception
        End Try

        Try
            ' BlendEdges writes into its argument, so a clone is passed to leave IMG unchanged for
            ' further editing.
            IMGi = BlendEdges(CType(IMG.Clone(), Bitmap), RC, pnlSample.BackColor)
            IMGi.Save(IO.Path.Combine("Backgrounds", txtName.Text & ".jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As Exception
            Call XBOX(ex.Message, MsgBoxStyle.OKOnly, "", "YES", "NO", "OK", "CANCEL")
        End Try
        ANX.Hide()
        ANX.Dispose()
    End Sub
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.Filter = "Image Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
        openFileDialog.FilterIndex = 2
        openFileDialog.RestoreDirectory = True
        If openFileDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        CurImage = openFileDialog.FileName
        ' The old bitmap is disposed before it is replaced, and DrawImage(True) then samples the
        ' colour from the new image at the current rectangle.
        If Not IsNothing(IMG) Then IMG.Dispose()
        IMG = New Bitmap(openFileDialog.FileName)
        DrawImage(True)
    End Sub
    ''' <summary>
    ''' Reloads the image named in the settings from the Backgrounds folder, scales the stored
    ''' fractions by the current preview size and applies the saved colour. DrawImage(False) is used
    ''' so the saved colour isn't replaced by a sample.
    ''' </summary>
    Public Function OpenBackground(ByVal FName As String)
        Dim V As clsVarList = GetSettingFile(FName, "|")
        If Not IsNothing(IMG) Then IMG.Dispose()
        IMG = New Bitmap(IO.Path.Combine("Backgrounds", CStr(V("IMAGE", ""))))
        pnlSample.Left = pnlImage.Width * CType(V("LEFT", ""), Single)
        pnlSample.Top = pnlImage.Height * CType(V("TOP", ""), Single)
        pnlSample.Width = pnlImage.Width * CType(V("WIDTH", ""), Single)
        pnlSample.Height = pnlImage.Height * CType(V("HEIGHT", ""), Single)
        Dim cColor() As String = CStr(V("BACKGROUND", "")).Split("-")
        pnlSample.BackColor = System.Drawing.Color.FromArgb(CInt(cColor(0)), CInt(cColor(1)), CInt(cColor(2)))
        DrawImage(False)
    End Function
#End Region

End Class
