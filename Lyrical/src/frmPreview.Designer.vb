Partial Class frmPreview
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rtfPreview As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuProjection As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMax As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRestore As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents lblTrick As System.Windows.Forms.Label
    Friend WithEvents mnuTEST As System.Windows.Forms.MenuItem
    Friend WithEvents pnlback As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPreview))
        Me.rtfPreview = New System.Windows.Forms.RichTextBox
        Me.mnuProjection = New System.Windows.Forms.ContextMenu
        Me.mnuMax = New System.Windows.Forms.MenuItem
        Me.mnuRestore = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuTEST = New System.Windows.Forms.MenuItem
        Me.lblTrick = New System.Windows.Forms.Label
        Me.pnlback = New System.Windows.Forms.Panel
        Me.pnlback.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtfPreview
        '
        Me.rtfPreview.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.rtfPreview.BackColor = System.Drawing.Color.Black
        Me.rtfPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfPreview.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.rtfPreview.DetectUrls = False
        Me.rtfPreview.ForeColor = System.Drawing.Color.White
        Me.rtfPreview.Location = New System.Drawing.Point(8, 8)
        Me.rtfPreview.Name = "rtfPreview"
        Me.rtfPreview.ReadOnly = True
        Me.rtfPreview.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfPreview.Size = New System.Drawing.Size(344, 320)
        Me.rtfPreview.TabIndex = 0
        Me.rtfPreview.Text = ""
        Me.rtfPreview.WordWrap = False
        '
        'mnuProjection
        '
        Me.mnuProjection.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMax, Me.mnuRestore, Me.MenuItem4, Me.mnuClose, Me.mnuTEST})
        '
        'mnuMax
        '
        Me.mnuMax.Index = 0
        Me.mnuMax.Text = "Maximize"
        '
        'mnuRestore
        '
        Me.mnuRestore.Index = 1
        Me.mnuRestore.Text = "Restore"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 3
        Me.mnuClose.Text = "Close"
        '
        'mnuTEST
        '
        Me.mnuTEST.Index = 4
        Me.mnuTEST.Text = "TEST"
        Me.mnuTEST.Visible = False
        '
        'lblTrick
        '
        Me.lblTrick.BackColor = System.Drawing.Color.Transparent
        Me.lblTrick.ContextMenu = Me.mnuProjection
        Me.lblTrick.Location = New System.Drawing.Point(-10, -10)
        Me.lblTrick.Name = "lblTrick"
        Me.lblTrick.Size = New System.Drawing.Size(7, 7)
        Me.lblTrick.TabIndex = 1
        '
        'pnlback
        '
        Me.pnlback.Controls.Add(Me.rtfPreview)
        Me.pnlback.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlback.Location = New System.Drawing.Point(0, 0)
        Me.pnlback.Name = "pnlback"
        Me.pnlback.Size = New System.Drawing.Size(360, 336)
        Me.pnlback.TabIndex = 2
        '
        'frmPreview
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(360, 336)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlback)
        Me.Controls.Add(Me.lblTrick)
        Me.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPreview"
        Me.pnlback.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
