Partial Public Class ctlSlider
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pnlSlider As System.Windows.Forms.Panel
    Friend WithEvents lblText As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlSlider = New System.Windows.Forms.Panel
        Me.lblText = New System.Windows.Forms.Label
        Me.pnlSlider.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSlider
        '
        Me.pnlSlider.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlSlider.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSlider.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSlider.Controls.Add(Me.lblText)
        Me.pnlSlider.Location = New System.Drawing.Point(16, 16)
        Me.pnlSlider.Name = "pnlSlider"
        Me.pnlSlider.Size = New System.Drawing.Size(32, 32)
        Me.pnlSlider.TabIndex = 0
        '
        'lblText
        '
        Me.lblText.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblText.Location = New System.Drawing.Point(0, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(30, 30)
        Me.lblText.TabIndex = 0
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlSlider
        '
        Me.BackColor = System.Drawing.Color.Silver
        Me.Controls.Add(Me.pnlSlider)
        Me.Name = "ctlSlider"
        Me.Size = New System.Drawing.Size(64, 64)
        Me.pnlSlider.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
