' A form that hosts a ctlRTFEditor with some text to format from its toolbar and context menu.
Module Program
    Sub Main()
        Dim Frm As New Form With {.Text = "RTF Editor", .Width = 640, .Height = 400}
        Dim Editor As New RTFEditControl.ctlRTFEditor With {.Dock = DockStyle.Fill}
        Frm.Controls.Add(Editor)
        Editor.RTFObject.Text = "Amazing grace, how sweet the sound" & vbLf & "That saved a wretch like me"
        AddHandler Editor.RTFKeyDown, Sub() Console.WriteLine("key down")
        Application.Run(Frm)
    End Sub
End Module
