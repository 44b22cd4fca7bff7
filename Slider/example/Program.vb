' A ctlSlider from 5 to 15 that shows its value on the handle and prints each SlideEvent's value.
Module Program
    Sub Main()
        Dim Frm As New Form With {.Text = "Slider", .Width = 320, .Height = 90}
        Dim Sld As New Slider.ctlSlider With {.Dock = DockStyle.Fill, .SlideDirection = Slider.ctlSlider.SlideDirectionType.Horizontal}
        Sld.SlideHScale = 10
        Sld.SlideHOffset = 5
        Sld.ValuePrecision = 1
        Sld.ShowValue = True
        AddHandler Sld.SlideEvent, Sub(oldX, oldY, newX, newY) Console.WriteLine("value " & Sld.SlideHValue.ToString("0.0"))
        AddHandler Frm.Shown, Sub() Sld.SlideHValue = 7.5
        Frm.Controls.Add(Sld)
        Application.Run(Frm)
    End Sub
End Module
