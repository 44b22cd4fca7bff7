''' <summary>
''' The registration dialog: it shows this install's ID and takes a key. Only the key that CheckReg
''' expects for the ID is saved; it closes with OK and the program counts as registered.
''' </summary>
Public Class frmReg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblID = New System.Windows.Forms.Label
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblID.Location = New System.Drawing.Point(8, 8)
        Me.lblID.Size = New System.Drawing.Size(328, 32)
        Me.lblID.Text = "Install ID: " & GuidVal
        Me.txtKey.Location = New System.Drawing.Point(8, 48)
        Me.txtKey.Size = New System.Drawing.Size(328, 20)
        Me.btnOK.Location = New System.Drawing.Point(176, 80)
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(261, 80)
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(344, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblID, Me.txtKey, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Key As String = txtKey.Text
        ' A mismatch shows a message and leaves the dialog open without saving anything.
        If Key <> RegKeyVal(GUIDKey(GuidVal)) Then
            XBOX("INVALID KEY", MsgBoxStyle.OkOnly, "NOT REGISTERED")
            Exit Sub
        End If
        ' The key saved is the one just checked against the key derived from this install's ID.
        SaveSettingValue("REGISTRATION", "KEY", Key)
        IsReg = True
        ' Setting DialogResult closes a dialog shown with ShowDialog, once the key is saved and
        ' IsReg is set.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
