''' <summary>
''' Shows a modal tool window holding one slider that fills it, built from the arguments. It blocks
''' until the user closes the window, reads the slider's value back, then disposes the window. The
''' slide direction picks the window size, whether the default value is applied, and which slider
''' value becomes the result.
''' </summary>
Module modPopupSlider

    Function PopupSlider(ByVal Title As String, _
        Optional ByVal SlideDirection As Slider.ctlSlider.SlideDirectionType = Slider.ctlSlider.SlideDirectionType.Horizontal, _
        Optional ByVal SlideHScale As Single = 1.0, _
        Optional ByVal SlideVScale As Single = 1.0, _
        Optional ByVal SlideHOffset As Single = 0.0, _
        Optional ByVal SlideVOffset As Single = 0.0, _
        Optional ByVal Precision As Integer = 2, _
        Optional ByVal DefaultValue As Single = 0.0, _
        Optional ByVal xPos As Integer = -1, _
        Optional ByVal yPos As Integer = -1) As Single

        Dim Dlg As New Form
        Dim sld As New Slider.ctlSlider
        Dim Result As Single

        Dlg.TopMost = True
        Dlg.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Dlg.Text = Title
        sld.Dock = DockStyle.Fill
        sld.SlideDirection = SlideDirection
        sld.SlideHScale = SlideHScale
        sld.SlideHOffset = SlideHOffset
        sld.SlideVScale = SlideVScale
        sld.SlideVOffset = SlideVOffset
        sld.ValuePrecision = Precision
        sld.ShowValue = True

        Dlg.Controls.Add(sld)
        ' The two-way slider gets no default value. A direction outside the three keeps the
        ' default size and returns 0.
        Select Case SlideDirection
            Case Slider.ctlSlider.SlideDirectionType.Any
                Dlg.Width = 200
                Dlg.Height = 200
            Case Slider.ctlSlider.SlideDirectionType.Horizontal
                Dlg.Width = 200
                Dlg.Height = 50
                sld.SlideHValue(True) = DefaultValue
            Case Slider.ctlSlider.SlideDirectionType.Vertical
                Dlg.Width = 50
                Dlg.Height = 200
                sld.SlideVValue(True) = DefaultValue
        End Select

        ' Only the sum of the two coordinates is tested. The defaults (-1, -1) give -2, and (0, 0)
        ' gives 0, so both centre the window. (-1, 5) gives 4 and places it manually at Left -1.
        If xPos + yPos > 0 Then
            Dlg.Top = yPos
            Dlg.Left = xPos
            Dlg.StartPosition = FormStartPosition.Manual
        Else
            Dlg.StartPosition = FormStartPosition.CenterScreen
        End If

        ' This blocks until the window closes. The slider is read after it returns and before
        ' Dlg.Dispose.
        Dlg.ShowDialog()

        Select Case SlideDirection
            Case Slider.ctlSlider.SlideDirectionType.Any
                ' The two-way result is the product of both axes. For example, a horizontal value
                ' of 0.5 and a vertical value of 4 return 2.
                Result = sld.SlideHValue(True) * sld.SlideVValue(True)
            Case Slider.ctlSlider.SlideDirectionType.Horizontal
                Result = sld.SlideHValue(True)
            Case Slider.ctlSlider.SlideDirectionType.Vertical
                Result = sld.SlideVValue(True)
        End Select

        Dlg.Dispose()
        Return Result
    End Function

End Module
