Public Class frmEULA

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmEULA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtEULA.Text = GetEmbeddedString("EULA.txt")
        txtEULA.ReadOnly = True
        ' Caret goes to the start with nothing selected, so the agreement opens at its top.
        txtEULA.SelectionStart = 0
        txtEULA.SelectionLength = 0
    End Sub

End Class
