<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCCLI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents pnlDoSearch As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCCLI As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLyrics As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnLogin As Lyrical.btnBevel
    Friend WithEvents pnlDownload As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As Lyrical.btnBevel
    Friend WithEvents btnDownload As Lyrical.btnBevel
    Friend WithEvents pnlAnx As System.Windows.Forms.Panel
    Friend WithEvents lblAnx As System.Windows.Forms.Label
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents btnClose As Lyrical.btnBevel
    Friend WithEvents lblTitle As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCCLI))
        Me.pnlLogin = New System.Windows.Forms.Panel()
        Me.btnLogin = New Lyrical.btnBevel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.lvCCLI = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.pnlDownload = New System.Windows.Forms.Panel()
        Me.btnDownload = New Lyrical.btnBevel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtLyrics = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlDoSearch = New System.Windows.Forms.Panel()
        Me.btnSearch = New Lyrical.btnBevel()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.pnlAnx = New System.Windows.Forms.Panel()
        Me.lblAnx = New System.Windows.Forms.Label()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnClose = New Lyrical.btnBevel()
        Me.pnlLogin.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.pnlDownload.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlDoSearch.SuspendLayout()
        Me.pnlAnx.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLogin
        '
        Me.pnlLogin.BackColor = System.Drawing.Color.OliveDrab
        Me.pnlLogin.Controls.Add(Me.btnLogin)
        Me.pnlLogin.Controls.Add(Me.Label2)
        Me.pnlLogin.Controls.Add(Me.txtUserID)
        Me.pnlLogin.Controls.Add(Me.Label1)
        Me.pnlLogin.Controls.Add(Me.txtPwd)
        Me.pnlLogin.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLogin.Location = New System.Drawing.Point(0, 32)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(538, 56)
        Me.pnlLogin.TabIndex = 0
        '
        'btnLogin
        '
        Me.btnLogin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogin.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.btnLogin.Bevel = 10
        Me.btnLogin.EmbossText = True
        Me.btnLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogin.ForeColor = System.Drawing.Color.White
        Me.btnLogin.IsToggleButton = False
        Me.btnLogin.Location = New System.Drawing.Point(224, 8)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.PercentShadow = 50
        Me.btnLogin.Radius = 19
        Me.btnLogin.Size = New System.Drawing.Size(304, 40)
        Me.btnLogin.TabIndex = 5
        Me.btnLogin.Text = "LOGIN"
        Me.btnLogin.TextLocation = New System.Drawing.Point(0, 0)
        Me.btnLogin.Transparent = False
        Me.btnLogin.UseEnterLeave = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "User ID"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUserID
        '
        Me.txtUserID.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.txtUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserID.ForeColor = System.Drawing.Color.White
        Me.txtUserID.Location = New System.Drawing.Point(8, 24)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(96, 24)
        Me.txtUserID.TabIndex = 0
        Me.txtUserID.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(112, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Password"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPwd
        '
        Me.txtPwd.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.ForeColor = System.Drawing.Color.White
        Me.txtPwd.Location = New System.Drawing.Point(112, 24)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(96, 24)
        Me.txtPwd.TabIndex = 1
        Me.txtPwd.Text = ""
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.Color.Transparent
        Me.pnlSearch.Controls.Add(Me.lvCCLI)
        Me.pnlSearch.Controls.Add(Me.pnlDownload)
        Me.pnlSearch.Controls.Add(Me.Panel1)
        Me.pnlSearch.Controls.Add(Me.pnlDoSearch)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearch.Location = New System.Drawing.Point(0, 88)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(538, 290)
        Me.pnlSearch.TabIndex = 1
        Me.pnlSearch.Visible = False
        '
        'lvCCLI
        '
        Me.lvCCLI.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.lvCCLI.CheckBoxes = True
        Me.lvCCLI.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvCCLI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCCLI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCCLI.ForeColor = System.Drawing.Color.White
        Me.lvCCLI.FullRowSelect = True
        Me.lvCCLI.GridLines = True
        Me.lvCCLI.HideSelection = False
        Me.lvCCLI.Location = New System.Drawing.Point(0, 40)
        Me.lvCCLI.MultiSelect = False
        Me.lvCCLI.Name = "lvCCLI"
        Me.lvCCLI.Size = New System.Drawing.Size(330, 202)
        Me.lvCCLI.TabIndex = 0
        Me.lvCCLI.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "CCLI ID"
        Me.ColumnHeader1.Width = 94
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Title"
        Me.ColumnHeader2.Width = 208
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Author"
        Me.ColumnHeader3.Width = 135
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Catalog"
        Me.ColumnHeader4.Width = 136
        '
        'pnlDownload
        '
        Me.pnlDownload.BackColor = System.Drawing.Color.OliveDrab
        Me.pnlDownload.Controls.Add(Me.btnDownload)
        Me.pnlDownload.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDownload.Location = New System.Drawing.Point(0, 242)
        Me.pnlDownload.Name = "pnlDownload"
        Me.pnlDownload.Size = New System.Drawing.Size(330, 48)
        Me.pnlDownload.TabIndex = 6
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.btnDownload.Bevel = 10
        Me.btnDownload.EmbossText = True
        Me.btnDownload.Enabled = False
        Me.btnDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownload.ForeColor = System.Drawing.Color.White
        Me.btnDownload.IsToggleButton = False
        Me.btnDownload.Location = New System.Drawing.Point(8, 8)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.PercentShadow = 50
        Me.btnDownload.Radius = 15
        Me.btnDownload.Size = New System.Drawing.Size(312, 32)
        Me.btnDownload.TabIndex = 7
        Me.btnDownload.Text = "Download To Library"
        Me.btnDownload.TextLocation = New System.Drawing.Point(0, 0)
        Me.btnDownload.Transparent = False
        Me.btnDownload.UseEnterLeave = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtLyrics)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(330, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(208, 250)
        Me.Panel1.TabIndex = 5
        '
        'txtLyrics
        '
        Me.txtLyrics.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.txtLyrics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLyrics.ForeColor = System.Drawing.Color.White
        Me.txtLyrics.Location = New System.Drawing.Point(0, 22)
        Me.txtLyrics.Multiline = True
        Me.txtLyrics.Name = "txtLyrics"
        Me.txtLyrics.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLyrics.Size = New System.Drawing.Size(208, 228)
        Me.txtLyrics.TabIndex = 0
        Me.txtLyrics.Text = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Lyrics"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDoSearch
        '
        Me.pnlDoSearch.BackColor = System.Drawing.Color.OliveDrab
        Me.pnlDoSearch.Controls.Add(Me.btnSearch)
        Me.pnlDoSearch.Controls.Add(Me.txtSearch)
        Me.pnlDoSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDoSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlDoSearch.Name = "pnlDoSearch"
        Me.pnlDoSearch.Size = New System.Drawing.Size(538, 40)
        Me.pnlDoSearch.TabIndex = 5
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.btnSearch.Bevel = 10
        Me.btnSearch.EmbossText = True
        Me.btnSearch.Enabled = False
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.IsToggleButton = False
        Me.btnSearch.Location = New System.Drawing.Point(432, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.PercentShadow = 50
        Me.btnSearch.Radius = 11
        Me.btnSearch.Size = New System.Drawing.Size(96, 24)
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Text = "Search"
        Me.btnSearch.TextLocation = New System.Drawing.Point(0, 0)
        Me.btnSearch.Transparent = False
        Me.btnSearch.UseEnterLeave = True
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.ForeColor = System.Drawing.Color.White
        Me.txtSearch.Location = New System.Drawing.Point(8, 8)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(418, 24)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.Text = ""
        '
        'pnlAnx
        '
        Me.pnlAnx.BackColor = System.Drawing.Color.Black
        Me.pnlAnx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAnx.Controls.Add(Me.lblAnx)
        Me.pnlAnx.Location = New System.Drawing.Point(179, 149)
        Me.pnlAnx.Name = "pnlAnx"
        Me.pnlAnx.TabIndex = 2
        Me.pnlAnx.Visible = False
        '
        'lblAnx
        '
        Me.lblAnx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAnx.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnx.ForeColor = System.Drawing.Color.Orange
        Me.lblAnx.Location = New System.Drawing.Point(0, 0)
        Me.lblAnx.Name = "lblAnx"
        Me.lblAnx.Size = New System.Drawing.Size(196, 96)
        Me.lblAnx.TabIndex = 0
        Me.lblAnx.Text = "SEARCHING"
        Me.lblAnx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.btnClose)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(538, 32)
        Me.pnlTitle.TabIndex = 3
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(506, 28)
        Me.lblTitle.TabIndex = 8
        Me.lblTitle.Text = "CCLI Song Select"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.btnClose.Bevel = 10
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.EmbossText = True
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.IsToggleButton = False
        Me.btnClose.Location = New System.Drawing.Point(506, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PercentShadow = 50
        Me.btnClose.Radius = 13
        Me.btnClose.Size = New System.Drawing.Size(28, 28)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "X"
        Me.btnClose.TextLocation = New System.Drawing.Point(0, 0)
        Me.btnClose.Transparent = True
        Me.btnClose.UseEnterLeave = True
        '
        'frmCCLI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.OliveDrab
        Me.ClientSize = New System.Drawing.Size(538, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlAnx)
        Me.Controls.Add(Me.pnlSearch)
        Me.Controls.Add(Me.pnlLogin)
        Me.Controls.Add(Me.pnlTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(546, 386)
        Me.Name = "frmCCLI"
        Me.pnlLogin.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlDownload.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlDoSearch.ResumeLayout(False)
        Me.pnlAnx.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
