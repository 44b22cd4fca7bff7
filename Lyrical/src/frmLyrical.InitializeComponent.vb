Partial Public Class frmLyrical
Inherits System.Windows.Forms.Form

#Region "Windows Forms Designer-Generated Code"
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLyrical))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("No Background", 0)
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.lvResults = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.mnuSearchResults = New System.Windows.Forms.ContextMenu
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuPreview = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.pnlSearchOpts = New System.Windows.Forms.Panel
        Me.btnSearch = New System.Windows.Forms.Button
        Me.txtSLyrics = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSTitle = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSAlbum = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSArtist = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblOpenSearch = New System.Windows.Forms.Label
        Me.lblCloseSearch = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.mnuSlider = New System.Windows.Forms.ContextMenu
        Me.mnuJumpTop = New System.Windows.Forms.MenuItem
        Me.mnuJumpBottom = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuSetScrollSpeed = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuFade = New System.Windows.Forms.MenuItem
        Me.mnuFadeOn = New System.Windows.Forms.MenuItem
        Me.mnuFadeOff = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuFadeRate = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuImportExport = New System.Windows.Forms.MenuItem
        Me.mnuImport = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuCCLI = New System.Windows.Forms.MenuItem
        Me.mnuOpenProjection = New System.Windows.Forms.MenuItem
        Me.mnuResetPos = New System.Windows.Forms.MenuItem
        Me.mnuReg = New System.Windows.Forms.MenuItem
        Me.pnlPlaylist = New System.Windows.Forms.Panel
        Me.rtfEditor = New RTFEditControl.ctlRTFEditor
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlFields = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkAutoScroll = New System.Windows.Forms.CheckBox
        Me.lblAuto = New System.Windows.Forms.Label
        Me.btnAddTitle = New System.Windows.Forms.Button
        Me.pnlPauseLength = New System.Windows.Forms.Panel
        Me.sldPauseLength = New Slider.ctlSlider
        Me.lblPauseLength = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtAlbum = New System.Windows.Forms.TextBox
        Me.lblAlbum = New System.Windows.Forms.Label
        Me.txtArtist = New System.Windows.Forms.TextBox
        Me.lblArtist = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lvPlaylist = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.mnuPlaylist = New System.Windows.Forms.ContextMenu
        Me.mnuMoveUp = New System.Windows.Forms.MenuItem
        Me.mnuMoveDown = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuRemove = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuSaveCopy = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuCreate = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuAddSlideshow = New System.Windows.Forms.MenuItem
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.pnlLists = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnlChain = New System.Windows.Forms.Panel
        Me.pnlSPS = New System.Windows.Forms.Panel
        Me.btnShow = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.mnuSavePlaylist = New System.Windows.Forms.MenuItem
        Me.mnuLoadPlaylist = New System.Windows.Forms.MenuItem
        Me.mnuLists = New System.Windows.Forms.ContextMenu
        Me.pnlTimeline = New System.Windows.Forms.Panel
        Me.Splitter5 = New System.Windows.Forms.Splitter
        Me.pnlTLine = New System.Windows.Forms.Panel
        Me.pnlText = New System.Windows.Forms.Panel
        Me.rtfText = New System.Windows.Forms.RichTextBox
        Me.pnlBlankBot = New System.Windows.Forms.Panel
        Me.pnlBlankTop = New System.Windows.Forms.Panel
        Me.pnlSliders = New System.Windows.Forms.Panel
        Me.sldA = New Slider.ctlSlider
        Me.pnlSBot = New System.Windows.Forms.Panel
        Me.pnlSBotRight = New System.Windows.Forms.Panel
        Me.pnlSTop = New System.Windows.Forms.Panel
        Me.pnlSTopRight = New System.Windows.Forms.Panel
        Me.tmrAuto = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.pnlPView = New System.Windows.Forms.Panel
        Me.pnlback = New System.Windows.Forms.Panel
        Me.rtfPreview = New System.Windows.Forms.RichTextBox
        Me.lblTrick = New System.Windows.Forms.Label
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuRestore = New System.Windows.Forms.MenuItem
        Me.mnuMax = New System.Windows.Forms.MenuItem
        Me.mnuTEST = New System.Windows.Forms.MenuItem
        Me.pnlBackground = New System.Windows.Forms.Panel
        Me.lvBackgrounds = New System.Windows.Forms.ListView
        Me.mnuBackgrounds = New System.Windows.Forms.ContextMenu
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuBGDelete = New System.Windows.Forms.MenuItem
        Me.ilstBackgrounds = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.pnlStartSpacer = New System.Windows.Forms.Panel
        Me.Splitter6 = New System.Windows.Forms.Splitter
        Me.Splitter7 = New System.Windows.Forms.Splitter
        Me.pnlRecord = New System.Windows.Forms.Panel
        Me.pnlWave = New System.Windows.Forms.Panel
        Me.pnlrecordControls = New System.Windows.Forms.Panel
        Me.cboVBR = New System.Windows.Forms.ComboBox
        Me.btnSaveRecording = New System.Windows.Forms.Button
        Me.cboBits = New System.Windows.Forms.ComboBox
        Me.optStereo = New System.Windows.Forms.RadioButton
        Me.optMono = New System.Windows.Forms.RadioButton
        Me.cboSampleRate = New System.Windows.Forms.ComboBox
        Me.btnStartRecording = New System.Windows.Forms.Button
        Me.btnStopRecording = New System.Windows.Forms.Button
        Me.pnlRecordInfo = New System.Windows.Forms.Panel
        Me.pnlVolume = New System.Windows.Forms.Panel
        Me.lblClip = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Splitter8 = New System.Windows.Forms.Splitter
        Me.tmrWav = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSearch.SuspendLayout()
        Me.pnlSearchOpts.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlPlaylist.SuspendLayout()
        Me.pnlFields.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlPauseLength.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlSPS.SuspendLayout()
        Me.pnlTimeline.SuspendLayout()
        Me.pnlTLine.SuspendLayout()
        Me.pnlText.SuspendLayout()
        Me.pnlBlankBot.SuspendLayout()
        Me.pnlBlankTop.SuspendLayout()
        Me.pnlSliders.SuspendLayout()
        Me.pnlSBot.SuspendLayout()
        Me.pnlSTop.SuspendLayout()
        Me.pnlPView.SuspendLayout()
        Me.pnlback.SuspendLayout()
        Me.pnlBackground.SuspendLayout()
        Me.pnlRecord.SuspendLayout()
        Me.pnlrecordControls.SuspendLayout()
        Me.pnlRecordInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.Color.Gold
        Me.pnlSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSearch.Controls.Add(Me.lvResults)
        Me.pnlSearch.Controls.Add(Me.pnlSearchOpts)
        Me.pnlSearch.Controls.Add(Me.pnlTitle)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(1028, 104)
        Me.pnlSearch.TabIndex = 1
        '
        'lvResults
        '
        Me.lvResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.lvResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvResults.ContextMenu = Me.mnuSearchResults
        Me.lvResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvResults.FullRowSelect = True
        Me.lvResults.GridLines = True
        Me.lvResults.HideSelection = False
        Me.lvResults.Location = New System.Drawing.Point(240, 28)
        Me.lvResults.MultiSelect = False
        Me.lvResults.Name = "lvResults"
        Me.lvResults.Size = New System.Drawing.Size(784, 72)
        Me.lvResults.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.lvResults, "Search Results - right-click for more options, or drag-drop selection to playlist wi" & _
                "ndow")
        Me.lvResults.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Title"
        Me.ColumnHeader1.Width = 268
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Artist"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Album"
        Me.ColumnHeader3.Width = 145
        '
        'mnuSearchResults
        '
        Me.mnuSearchResults.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.MenuItem1, Me.mnuPreview, Me.MenuItem2, Me.mnuDelete})
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 0
        Me.mnuAdd.Text = "Add To Playlist"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'mnuPreview
        '
        Me.mnuPreview.Index = 2
        Me.mnuPreview.Text = "Preview Lyrics"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 4
        Me.mnuDelete.Text = "Delete"
        '
        'pnlSearchOpts
        '
        Me.pnlSearchOpts.Controls.Add(Me.btnSearch)
        Me.pnlSearchOpts.Controls.Add(Me.txtSLyrics)
        Me.pnlSearchOpts.Controls.Add(Me.Label5)
        Me.pnlSearchOpts.Controls.Add(Me.txtSTitle)
        Me.pnlSearchOpts.Controls.Add(Me.Label4)
        Me.pnlSearchOpts.Controls.Add(Me.txtSAlbum)
        Me.pnlSearchOpts.Controls.Add(Me.Label2)
        Me.pnlSearchOpts.Controls.Add(Me.txtSArtist)
        Me.pnlSearchOpts.Controls.Add(Me.Label1)
        Me.pnlSearchOpts.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSearchOpts.Location = New System.Drawing.Point(0, 28)
        Me.pnlSearchOpts.Name = "pnlSearchOpts"
        Me.pnlSearchOpts.Size = New System.Drawing.Size(240, 72)
        Me.pnlSearchOpts.TabIndex = 3
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(16, 224)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(208, 32)
        Me.btnSearch.TabIndex = 8
        Me.btnSearch.Text = "SEARCH"
        Me.ToolTip1.SetToolTip(Me.btnSearch, "Click here to begin search. (You can also press enter inside one of the criteria " & _
                "boxes.)")
        '
        'txtSLyrics
        '
        Me.txtSLyrics.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSLyrics.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSLyrics.Location = New System.Drawing.Point(16, 184)
        Me.txtSLyrics.Name = "txtSLyrics"
        Me.txtSLyrics.Size = New System.Drawing.Size(208, 22)
        Me.txtSLyrics.TabIndex = 7
        Me.txtSLyrics.Text = ""
        Me.txtSLyrics.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSLyrics, "TIP: Use the % (percent character as a wildcard. (NOTE: searching lyrics can take " & _
                "a while.)")
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(208, 24)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "LYRICS"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSTitle
        '
        Me.txtSTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSTitle.Location = New System.Drawing.Point(16, 40)
        Me.txtSTitle.Name = "txtSTitle"
        Me.txtSTitle.Size = New System.Drawing.Size(208, 22)
        Me.txtSTitle.TabIndex = 5
        Me.txtSTitle.Text = ""
        Me.txtSTitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSTitle, "TIP: Use the % (percent character as a wildcard.")
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(208, 24)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "TITLE"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSAlbum
        '
        Me.txtSAlbum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAlbum.Location = New System.Drawing.Point(16, 136)
        Me.txtSAlbum.Name = "txtSAlbum"
        Me.txtSAlbum.Size = New System.Drawing.Size(208, 22)
        Me.txtSAlbum.TabIndex = 3
        Me.txtSAlbum.Text = ""
        Me.txtSAlbum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSAlbum, "TIP: Use the % (percent character as a wildcard.")
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ALBUM"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSArtist
        '
        Me.txtSArtist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSArtist.Location = New System.Drawing.Point(16, 88)
        Me.txtSArtist.Name = "txtSArtist"
        Me.txtSArtist.Size = New System.Drawing.Size(208, 22)
        Me.txtSArtist.TabIndex = 1
        Me.txtSArtist.Text = ""
        Me.txtSArtist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSArtist, "TIP: Use the % (percent character as a wildcard.")
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ARTIST"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.Gold
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.Panel1)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(1024, 28)
        Me.pnlTitle.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Gold
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(974, 28)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "SEARCH"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblTitle, "Double-click to show/hide the search window.")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblOpenSearch)
        Me.Panel1.Controls.Add(Me.lblCloseSearch)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(974, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(50, 28)
        Me.Panel1.TabIndex = 3
        '
        'lblOpenSearch
        '
        Me.lblOpenSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOpenSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOpenSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblOpenSearch.Image = CType(resources.GetObject("lblOpenSearch.Image"), System.Drawing.Image)
        Me.lblOpenSearch.Location = New System.Drawing.Point(24, 2)
        Me.lblOpenSearch.Name = "lblOpenSearch"
        Me.lblOpenSearch.Size = New System.Drawing.Size(20, 20)
        Me.lblOpenSearch.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.lblOpenSearch, "Open the search window")
        '
        'lblCloseSearch
        '
        Me.lblCloseSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCloseSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCloseSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCloseSearch.Image = CType(resources.GetObject("lblCloseSearch.Image"), System.Drawing.Image)
        Me.lblCloseSearch.Location = New System.Drawing.Point(2, 2)
        Me.lblCloseSearch.Name = "lblCloseSearch"
        Me.lblCloseSearch.Size = New System.Drawing.Size(20, 20)
        Me.lblCloseSearch.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.lblCloseSearch, "Minimize the search window")
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 104)
        Me.Splitter1.MinSize = 28
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1028, 6)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.btnDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.btnDown.Location = New System.Drawing.Point(0, 0)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(194, 48)
        Me.btnDown.TabIndex = 1
        Me.btnDown.Text = "SCROLL DOWN"
        Me.ToolTip1.SetToolTip(Me.btnDown, "Scroll down. (Same effect as page-down)")
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.btnUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.btnUp.Location = New System.Drawing.Point(0, 0)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(194, 48)
        Me.btnUp.TabIndex = 0
        Me.btnUp.Text = "SCROLL UP"
        Me.ToolTip1.SetToolTip(Me.btnUp, "Scroll up. (Same effect as page-up)")
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(136, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 24)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Bits"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label9, "Bits Per Sample")
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(6, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 24)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Sample Rate"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label8, "Sample Frequency")
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(176, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 24)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "VBR"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label10, "Variable bit rate on MP3 Encoding (0=best quality, larger file  9=low quality, sma" & _
                "ller file)")
        '
        'mnuSlider
        '
        Me.mnuSlider.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuJumpTop, Me.mnuJumpBottom, Me.MenuItem7, Me.mnuSetScrollSpeed, Me.MenuItem10, Me.mnuFade})
        '
        'mnuJumpTop
        '
        Me.mnuJumpTop.Index = 0
        Me.mnuJumpTop.Text = "Jump To Top"
        '
        'mnuJumpBottom
        '
        Me.mnuJumpBottom.Index = 1
        Me.mnuJumpBottom.Text = "Jump To Bottom"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuSetScrollSpeed
        '
        Me.mnuSetScrollSpeed.Index = 3
        Me.mnuSetScrollSpeed.Text = "Set Scroll Speed"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 4
        Me.MenuItem10.Text = "-"
        '
        'mnuFade
        '
        Me.mnuFade.Index = 5
        Me.mnuFade.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFadeOn, Me.mnuFadeOff, Me.MenuItem11, Me.mnuFadeRate})
        Me.mnuFade.Text = "Fade"
        '
        'mnuFadeOn
        '
        Me.mnuFadeOn.Index = 0
        Me.mnuFadeOn.Text = "On"
        '
        'mnuFadeOff
        '
        Me.mnuFadeOff.Checked = True
        Me.mnuFadeOff.Index = 1
        Me.mnuFadeOff.Text = "Off"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "-"
        '
        'mnuFadeRate
        '
        Me.mnuFadeRate.Index = 3
        Me.mnuFadeRate.Text = "Set FadeRate"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportExport, Me.mnuOpenProjection, Me.mnuResetPos, Me.mnuReg})
        '
        'mnuImportExport
        '
        Me.mnuImportExport.Index = 0
        Me.mnuImportExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImport, Me.mnuExport, Me.MenuItem3, Me.mnuCCLI})
        Me.mnuImportExport.Text = "&Import/Export"
        '
        'mnuImport
        '
        Me.mnuImport.Index = 0
        Me.mnuImport.Text = "Import"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 1
        Me.mnuExport.Text = "Export"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'mnuCCLI
        '
        Me.mnuCCLI.Index = 3
        Me.mnuCCLI.Text = "CCLI"
        '
        'mnuOpenProjection
        '
        Me.mnuOpenProjection.Index = 1
        Me.mnuOpenProjection.Text = "&Open Projection Window"
        '
        'mnuResetPos
        '
        Me.mnuResetPos.Index = 2
        Me.mnuResetPos.Text = "Maximize &Window"
        '
        'mnuReg
        '
        Me.mnuReg.Index = 3
        Me.mnuReg.Text = "&Register"
        '
        'pnlPlaylist
        '
        Me.pnlPlaylist.Controls.Add(Me.rtfEditor)
        Me.pnlPlaylist.Controls.Add(Me.Splitter2)
        Me.pnlPlaylist.Controls.Add(Me.pnlFields)
        Me.pnlPlaylist.Controls.Add(Me.Panel3)
        Me.pnlPlaylist.Controls.Add(Me.btnApply)
        Me.pnlPlaylist.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPlaylist.Location = New System.Drawing.Point(0, 110)
        Me.pnlPlaylist.Name = "pnlPlaylist"
        Me.pnlPlaylist.Size = New System.Drawing.Size(416, 577)
        Me.pnlPlaylist.TabIndex = 3
        '
        'rtfEditor
        '
        Me.rtfEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfEditor.Location = New System.Drawing.Point(0, 438)
        Me.rtfEditor.Name = "rtfEditor"
        Me.rtfEditor.Size = New System.Drawing.Size(416, 99)
        Me.rtfEditor.TabIndex = 37
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 432)
        Me.Splitter2.MinExtra = 48
        Me.Splitter2.MinSize = 40
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(416, 6)
        Me.Splitter2.TabIndex = 36
        Me.Splitter2.TabStop = False
        '
        'pnlFields
        '
        Me.pnlFields.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlFields.BackgroundImage = CType(resources.GetObject("pnlFields.BackgroundImage"), System.Drawing.Image)
        Me.pnlFields.Controls.Add(Me.Panel2)
        Me.pnlFields.Controls.Add(Me.lblAuto)
        Me.pnlFields.Controls.Add(Me.btnAddTitle)
        Me.pnlFields.Controls.Add(Me.pnlPauseLength)
        Me.pnlFields.Controls.Add(Me.lblPauseLength)
        Me.pnlFields.Controls.Add(Me.txtNotes)
        Me.pnlFields.Controls.Add(Me.lblNotes)
        Me.pnlFields.Controls.Add(Me.txtAlbum)
        Me.pnlFields.Controls.Add(Me.lblAlbum)
        Me.pnlFields.Controls.Add(Me.txtArtist)
        Me.pnlFields.Controls.Add(Me.lblArtist)
        Me.pnlFields.Controls.Add(Me.txtTitle)
        Me.pnlFields.Controls.Add(Me.Label3)
        Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFields.Location = New System.Drawing.Point(0, 216)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(416, 216)
        Me.pnlFields.TabIndex = 35
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chkAutoScroll)
        Me.Panel2.Location = New System.Drawing.Point(104, 176)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(24, 22)
        Me.Panel2.TabIndex = 14
        '
        'chkAutoScroll
        '
        Me.chkAutoScroll.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoScroll.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAutoScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAutoScroll.Location = New System.Drawing.Point(0, 0)
        Me.chkAutoScroll.Name = "chkAutoScroll"
        Me.chkAutoScroll.Size = New System.Drawing.Size(20, 18)
        Me.chkAutoScroll.TabIndex = 10
        '
        'lblAuto
        '
        Me.lblAuto.BackColor = System.Drawing.Color.Transparent
        Me.lblAuto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuto.ForeColor = System.Drawing.Color.Black
        Me.lblAuto.Location = New System.Drawing.Point(16, 176)
        Me.lblAuto.Name = "lblAuto"
        Me.lblAuto.Size = New System.Drawing.Size(88, 22)
        Me.lblAuto.TabIndex = 13
        Me.lblAuto.Text = "Autoscroll: "
        Me.lblAuto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAddTitle
        '
        Me.btnAddTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddTitle.ForeColor = System.Drawing.Color.Black
        Me.btnAddTitle.Location = New System.Drawing.Point(368, 16)
        Me.btnAddTitle.Name = "btnAddTitle"
        Me.btnAddTitle.Size = New System.Drawing.Size(40, 22)
        Me.btnAddTitle.TabIndex = 12
        Me.btnAddTitle.Text = "ADD"
        '
        'pnlPauseLength
        '
        Me.pnlPauseLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPauseLength.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPauseLength.Controls.Add(Me.sldPauseLength)
        Me.pnlPauseLength.Location = New System.Drawing.Point(264, 176)
        Me.pnlPauseLength.Name = "pnlPauseLength"
        Me.pnlPauseLength.Size = New System.Drawing.Size(136, 22)
        Me.pnlPauseLength.TabIndex = 9
        '
        'sldPauseLength
        '
        Me.sldPauseLength.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.sldPauseLength.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sldPauseLength.Location = New System.Drawing.Point(0, 0)
        Me.sldPauseLength.Name = "sldPauseLength"
        Me.sldPauseLength.ShowValue = True
        Me.sldPauseLength.Size = New System.Drawing.Size(132, 18)
        Me.sldPauseLength.SlideAnchor = System.Windows.Forms.AnchorStyles.None
        Me.sldPauseLength.SlideBorder = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sldPauseLength.SlideColor = System.Drawing.Color.DarkKhaki
        Me.sldPauseLength.SlideDirection = Slider.ctlSlider.SlideDirectionType.Horizontal
        Me.sldPauseLength.SlideFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sldPauseLength.SlideForeColor = System.Drawing.SystemColors.ControlText
        Me.sldPauseLength.SlideHeight = 16
        Me.sldPauseLength.SlideHOffset = 0
        Me.sldPauseLength.SlideHScale = 10
        Me.sldPauseLength.SlideImage = Nothing
        Me.sldPauseLength.SlideLeft = 16
        Me.sldPauseLength.SlideText = "2"
        Me.sldPauseLength.SlideTop = 1
        Me.sldPauseLength.SlideVOffset = 0
        Me.sldPauseLength.SlideVScale = 1
        Me.sldPauseLength.SlideWidth = 32
        Me.sldPauseLength.TabIndex = 0
        Me.sldPauseLength.ValuePrecision = 0
        '
        'lblPauseLength
        '
        Me.lblPauseLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPauseLength.BackColor = System.Drawing.Color.Transparent
        Me.lblPauseLength.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPauseLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPauseLength.ForeColor = System.Drawing.Color.Black
        Me.lblPauseLength.Location = New System.Drawing.Point(128, 176)
        Me.lblPauseLength.Name = "lblPauseLength"
        Me.lblPauseLength.Size = New System.Drawing.Size(136, 22)
        Me.lblPauseLength.TabIndex = 8
        Me.lblPauseLength.Text = "Pause Length: "
        Me.lblPauseLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.BackColor = System.Drawing.Color.White
        Me.txtNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.ForeColor = System.Drawing.Color.Black
        Me.txtNotes.Location = New System.Drawing.Point(104, 88)
        Me.txtNotes.MaxLength = 1000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(296, 88)
        Me.txtNotes.TabIndex = 7
        Me.txtNotes.Text = ""
        '
        'lblNotes
        '
        Me.lblNotes.BackColor = System.Drawing.Color.Transparent
        Me.lblNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotes.ForeColor = System.Drawing.Color.Black
        Me.lblNotes.Location = New System.Drawing.Point(16, 88)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(88, 22)
        Me.lblNotes.TabIndex = 6
        Me.lblNotes.Text = "Notes: "
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAlbum
        '
        Me.txtAlbum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlbum.ForeColor = System.Drawing.Color.Black
        Me.txtAlbum.Location = New System.Drawing.Point(104, 64)
        Me.txtAlbum.MaxLength = 100
        Me.txtAlbum.Name = "txtAlbum"
        Me.txtAlbum.Size = New System.Drawing.Size(296, 22)
        Me.txtAlbum.TabIndex = 5
        Me.txtAlbum.Text = ""
        '
        'lblAlbum
        '
        Me.lblAlbum.BackColor = System.Drawing.Color.Transparent
        Me.lblAlbum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlbum.ForeColor = System.Drawing.Color.Black
        Me.lblAlbum.Location = New System.Drawing.Point(16, 64)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(88, 22)
        Me.lblAlbum.TabIndex = 4
        Me.lblAlbum.Text = "Album: "
        Me.lblAlbum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtArtist
        '
        Me.txtArtist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArtist.ForeColor = System.Drawing.Color.Black
        Me.txtArtist.Location = New System.Drawing.Point(104, 40)
        Me.txtArtist.MaxLength = 100
        Me.txtArtist.Name = "txtArtist"
        Me.txtArtist.Size = New System.Drawing.Size(296, 22)
        Me.txtArtist.TabIndex = 3
        Me.txtArtist.Text = ""
        '
        'lblArtist
        '
        Me.lblArtist.BackColor = System.Drawing.Color.Transparent
        Me.lblArtist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtist.ForeColor = System.Drawing.Color.Black
        Me.lblArtist.Location = New System.Drawing.Point(16, 40)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(88, 22)
        Me.lblArtist.TabIndex = 2
        Me.lblArtist.Text = "Artist: "
        Me.lblArtist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.ForeColor = System.Drawing.Color.Black
        Me.txtTitle.Location = New System.Drawing.Point(104, 16)
        Me.txtTitle.MaxLength = 100
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(256, 22)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Title: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightYellow
        Me.Panel3.Controls.Add(Me.lvPlaylist)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.pnlSPS)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(416, 216)
        Me.Panel3.TabIndex = 32
        '
        'lvPlaylist
        '
        Me.lvPlaylist.AllowDrop = True
        Me.lvPlaylist.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lvPlaylist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader4})
        Me.lvPlaylist.ContextMenu = Me.mnuPlaylist
        Me.lvPlaylist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPlaylist.ForeColor = System.Drawing.Color.Black
        Me.lvPlaylist.FullRowSelect = True
        Me.lvPlaylist.GridLines = True
        Me.lvPlaylist.HideSelection = False
        Me.lvPlaylist.Location = New System.Drawing.Point(0, 48)
        Me.lvPlaylist.MultiSelect = False
        Me.lvPlaylist.Name = "lvPlaylist"
        Me.lvPlaylist.Size = New System.Drawing.Size(416, 136)
        Me.lvPlaylist.TabIndex = 14
        Me.lvPlaylist.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Status"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Title"
        Me.ColumnHeader4.Width = 288
        '
        'mnuPlaylist
        '
        Me.mnuPlaylist.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMoveUp, Me.mnuMoveDown, Me.MenuItem6, Me.mnuRemove, Me.MenuItem4, Me.mnuSaveCopy, Me.MenuItem5, Me.mnuCreate, Me.MenuItem9, Me.mnuAddSlideshow})
        '
        'mnuMoveUp
        '
        Me.mnuMoveUp.Index = 0
        Me.mnuMoveUp.Text = "Move Up"
        '
        'mnuMoveDown
        '
        Me.mnuMoveDown.Index = 1
        Me.mnuMoveDown.Text = "Move Down"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'mnuRemove
        '
        Me.mnuRemove.Index = 3
        Me.mnuRemove.Text = "Remove"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.Text = "-"
        '
        'mnuSaveCopy
        '
        Me.mnuSaveCopy.Index = 5
        Me.mnuSaveCopy.Text = "Save Copy"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 6
        Me.MenuItem5.Text = "-"
        '
        'mnuCreate
        '
        Me.mnuCreate.Index = 7
        Me.mnuCreate.Text = "Create New"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 8
        Me.MenuItem9.Text = "-"
        '
        'mnuAddSlideshow
        '
        Me.mnuAddSlideshow.Index = 9
        Me.mnuAddSlideshow.Text = "Add Slideshow"
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Controls.Add(Me.pnlLists)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.pnlChain)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(416, 48)
        Me.Panel4.TabIndex = 16
        '
        'pnlLists
        '
        Me.pnlLists.BackColor = System.Drawing.Color.Transparent
        Me.pnlLists.BackgroundImage = CType(resources.GetObject("pnlLists.BackgroundImage"), System.Drawing.Image)
        Me.pnlLists.Location = New System.Drawing.Point(12, 12)
        Me.pnlLists.Name = "pnlLists"
        Me.pnlLists.Size = New System.Drawing.Size(24, 24)
        Me.pnlLists.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(40, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(272, 32)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Current Playlist"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlChain
        '
        Me.pnlChain.BackgroundImage = CType(resources.GetObject("pnlChain.BackgroundImage"), System.Drawing.Image)
        Me.pnlChain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlChain.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlChain.Location = New System.Drawing.Point(320, 0)
        Me.pnlChain.Name = "pnlChain"
        Me.pnlChain.Size = New System.Drawing.Size(96, 48)
        Me.pnlChain.TabIndex = 10
        '
        'pnlSPS
        '
        Me.pnlSPS.Controls.Add(Me.btnShow)
        Me.pnlSPS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSPS.Location = New System.Drawing.Point(0, 184)
        Me.pnlSPS.Name = "pnlSPS"
        Me.pnlSPS.Size = New System.Drawing.Size(416, 32)
        Me.pnlSPS.TabIndex = 15
        '
        'btnShow
        '
        Me.btnShow.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.btnShow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShow.Enabled = False
        Me.btnShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShow.ForeColor = System.Drawing.Color.White
        Me.btnShow.Location = New System.Drawing.Point(0, 0)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(416, 32)
        Me.btnShow.TabIndex = 11
        Me.btnShow.Text = "SHOW"
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.btnApply.Location = New System.Drawing.Point(0, 537)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(416, 40)
        Me.btnApply.TabIndex = 34
        Me.btnApply.Text = "SAVE / APPLY"
        '
        'mnuSavePlaylist
        '
        Me.mnuSavePlaylist.Index = 1
        Me.mnuSavePlaylist.Text = "Save Playlist"
        '
        'mnuLoadPlaylist
        '
        Me.mnuLoadPlaylist.Index = 0
        Me.mnuLoadPlaylist.Text = "Load Playlist"
        '
        'mnuLists
        '
        Me.mnuLists.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadPlaylist, Me.mnuSavePlaylist})
        '
        'pnlTimeline
        '
        Me.pnlTimeline.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.pnlTimeline.Controls.Add(Me.Splitter5)
        Me.pnlTimeline.Controls.Add(Me.pnlTLine)
        Me.pnlTimeline.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTimeline.Location = New System.Drawing.Point(422, 110)
        Me.pnlTimeline.Name = "pnlTimeline"
        Me.pnlTimeline.Size = New System.Drawing.Size(258, 577)
        Me.pnlTimeline.TabIndex = 4
        '
        'Splitter5
        '
        Me.Splitter5.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter5.Location = New System.Drawing.Point(0, 552)
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(258, 6)
        Me.Splitter5.TabIndex = 20
        Me.Splitter5.TabStop = False
        '
        'pnlTLine
        '
        Me.pnlTLine.Controls.Add(Me.pnlText)
        Me.pnlTLine.Controls.Add(Me.pnlBlankBot)
        Me.pnlTLine.Controls.Add(Me.pnlBlankTop)
        Me.pnlTLine.Controls.Add(Me.pnlSliders)
        Me.pnlTLine.Controls.Add(Me.pnlSBot)
        Me.pnlTLine.Controls.Add(Me.pnlSTop)
        Me.pnlTLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTLine.Location = New System.Drawing.Point(0, 0)
        Me.pnlTLine.Name = "pnlTLine"
        Me.pnlTLine.Size = New System.Drawing.Size(258, 552)
        Me.pnlTLine.TabIndex = 19
        '
        'pnlText
        '
        Me.pnlText.BackColor = System.Drawing.Color.Black
        Me.pnlText.Controls.Add(Me.rtfText)
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlText.Location = New System.Drawing.Point(64, 80)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Size = New System.Drawing.Size(194, 392)
        Me.pnlText.TabIndex = 13
        '
        'rtfText
        '
        Me.rtfText.Cursor = System.Windows.Forms.Cursors.Cross
        Me.rtfText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfText.Location = New System.Drawing.Point(0, 0)
        Me.rtfText.ForeColor = System.Drawing.Color.White
        Me.rtfText.Name = "rtfText"
        Me.rtfText.ReadOnly = True
        Me.rtfText.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfText.Size = New System.Drawing.Size(194, 392)
        Me.rtfText.TabIndex = 0
        Me.rtfText.Text = ""
        Me.rtfText.WordWrap = False
        '
        'pnlBlankBot
        '
        Me.pnlBlankBot.BackColor = System.Drawing.Color.Maroon
        Me.pnlBlankBot.Controls.Add(Me.btnDown)
        Me.pnlBlankBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBlankBot.Location = New System.Drawing.Point(64, 472)
        Me.pnlBlankBot.Name = "pnlBlankBot"
        Me.pnlBlankBot.Size = New System.Drawing.Size(194, 48)
        Me.pnlBlankBot.TabIndex = 15
        '
        'pnlBlankTop
        '
        Me.pnlBlankTop.BackColor = System.Drawing.Color.Maroon
        Me.pnlBlankTop.Controls.Add(Me.btnUp)
        Me.pnlBlankTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBlankTop.Location = New System.Drawing.Point(64, 32)
        Me.pnlBlankTop.Name = "pnlBlankTop"
        Me.pnlBlankTop.Size = New System.Drawing.Size(194, 48)
        Me.pnlBlankTop.TabIndex = 14
        '
        'pnlSliders
        '
        Me.pnlSliders.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlSliders.Controls.Add(Me.sldA)
        Me.pnlSliders.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSliders.Location = New System.Drawing.Point(0, 32)
        Me.pnlSliders.Name = "pnlSliders"
        Me.pnlSliders.Size = New System.Drawing.Size(64, 488)
        Me.pnlSliders.TabIndex = 12
        '
        'sldA
        '
        Me.sldA.BackColor = System.Drawing.Color.Silver
        Me.sldA.BackgroundImage = CType(resources.GetObject("sldA.BackgroundImage"), System.Drawing.Image)
        Me.sldA.ContextMenu = Me.mnuSlider
        Me.sldA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sldA.Location = New System.Drawing.Point(0, 0)
        Me.sldA.Name = "sldA"
        Me.sldA.ShowValue = False
        Me.sldA.Size = New System.Drawing.Size(64, 488)
        Me.sldA.SlideAnchor = System.Windows.Forms.AnchorStyles.None
        Me.sldA.SlideBorder = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sldA.SlideColor = System.Drawing.Color.DarkGray
        Me.sldA.SlideDirection = Slider.ctlSlider.SlideDirectionType.Vertical
        Me.sldA.SlideFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sldA.SlideForeColor = System.Drawing.SystemColors.ControlText
        Me.sldA.SlideHeight = 26
        Me.sldA.SlideHOffset = 0
        Me.sldA.SlideHScale = 1
        Me.sldA.SlideImage = CType(resources.GetObject("sldA.SlideImage"), System.Drawing.Image)
        Me.sldA.SlideLeft = 0
        Me.sldA.SlideText = ""
        Me.sldA.SlideTop = 228
        Me.sldA.SlideVOffset = 0
        Me.sldA.SlideVScale = 1
        Me.sldA.SlideWidth = 64
        Me.sldA.TabIndex = 0
        Me.sldA.ValuePrecision = 2
        '
        'pnlSBot
        '
        Me.pnlSBot.BackgroundImage = CType(resources.GetObject("pnlSBot.BackgroundImage"), System.Drawing.Image)
        Me.pnlSBot.Controls.Add(Me.pnlSBotRight)
        Me.pnlSBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSBot.Location = New System.Drawing.Point(0, 520)
        Me.pnlSBot.Name = "pnlSBot"
        Me.pnlSBot.Size = New System.Drawing.Size(258, 32)
        Me.pnlSBot.TabIndex = 17
        '
        'pnlSBotRight
        '
        Me.pnlSBotRight.BackgroundImage = CType(resources.GetObject("pnlSBotRight.BackgroundImage"), System.Drawing.Image)
        Me.pnlSBotRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSBotRight.Location = New System.Drawing.Point(226, 0)
        Me.pnlSBotRight.Name = "pnlSBotRight"
        Me.pnlSBotRight.Size = New System.Drawing.Size(32, 32)
        Me.pnlSBotRight.TabIndex = 0
        '
        'pnlSTop
        '
        Me.pnlSTop.BackgroundImage = CType(resources.GetObject("pnlSTop.BackgroundImage"), System.Drawing.Image)
        Me.pnlSTop.Controls.Add(Me.pnlSTopRight)
        Me.pnlSTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSTop.Name = "pnlSTop"
        Me.pnlSTop.Size = New System.Drawing.Size(258, 32)
        Me.pnlSTop.TabIndex = 16
        '
        'pnlSTopRight
        '
        Me.pnlSTopRight.BackgroundImage = CType(resources.GetObject("pnlSTopRight.BackgroundImage"), System.Drawing.Image)
        Me.pnlSTopRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSTopRight.Location = New System.Drawing.Point(226, 0)
        Me.pnlSTopRight.Name = "pnlSTopRight"
        Me.pnlSTopRight.Size = New System.Drawing.Size(32, 32)
        Me.pnlSTopRight.TabIndex = 0
        '
        'tmrAuto
        '
        Me.tmrAuto.Interval = 1000
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter3.Location = New System.Drawing.Point(680, 110)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(6, 577)
        Me.Splitter3.TabIndex = 5
        Me.Splitter3.TabStop = False
        '
        'pnlPView
        '
        Me.pnlPView.BackColor = System.Drawing.Color.White
        Me.pnlPView.Controls.Add(Me.pnlback)
        Me.pnlPView.Controls.Add(Me.lblTrick)
        Me.pnlPView.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPView.Location = New System.Drawing.Point(686, 110)
        Me.pnlPView.Name = "pnlPView"
        Me.pnlPView.Size = New System.Drawing.Size(342, 290)
        Me.pnlPView.TabIndex = 6
        '
        'pnlback
        '
        Me.pnlback.Controls.Add(Me.rtfPreview)
        Me.pnlback.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlback.Location = New System.Drawing.Point(0, 0)
        Me.pnlback.Name = "pnlback"
        Me.pnlback.Size = New System.Drawing.Size(342, 290)
        Me.pnlback.TabIndex = 4
        '
        'rtfPreview
        '
        Me.rtfPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfPreview.BackColor = System.Drawing.Color.Black
        Me.rtfPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfPreview.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.rtfPreview.DetectUrls = False
        Me.rtfPreview.ForeColor = System.Drawing.Color.White
        Me.rtfPreview.Location = New System.Drawing.Point(8, 8)
        Me.rtfPreview.Name = "rtfPreview"
        Me.rtfPreview.ReadOnly = True
        Me.rtfPreview.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfPreview.Size = New System.Drawing.Size(325, 272)
        Me.rtfPreview.TabIndex = 0
        Me.rtfPreview.Text = ""
        Me.rtfPreview.WordWrap = False
        '
        'lblTrick
        '
        Me.lblTrick.BackColor = System.Drawing.Color.Transparent
        Me.lblTrick.Location = New System.Drawing.Point(-5, -5)
        Me.lblTrick.Name = "lblTrick"
        Me.lblTrick.Size = New System.Drawing.Size(7, 7)
        Me.lblTrick.TabIndex = 3
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = -1
        Me.MenuItem8.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = -1
        Me.mnuClose.Text = "Close"
        '
        'mnuRestore
        '
        Me.mnuRestore.Index = -1
        Me.mnuRestore.Text = "Restore"
        '
        'mnuMax
        '
        Me.mnuMax.Index = -1
        Me.mnuMax.Text = "Maximize"
        '
        'mnuTEST
        '
        Me.mnuTEST.Index = -1
        Me.mnuTEST.Text = "TEST"
        Me.mnuTEST.Visible = False
        '
        'pnlBackground
        '
        Me.pnlBackground.BackColor = System.Drawing.Color.Silver
        Me.pnlBackground.Controls.Add(Me.lvBackgrounds)
        Me.pnlBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackground.Location = New System.Drawing.Point(686, 406)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(342, 147)
        Me.pnlBackground.TabIndex = 7
        '
        'lvBackgrounds
        '
        Me.lvBackgrounds.ContextMenu = Me.mnuBackgrounds
        Me.lvBackgrounds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvBackgrounds.HideSelection = False
        Me.lvBackgrounds.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvBackgrounds.LargeImageList = Me.ilstBackgrounds
        Me.lvBackgrounds.Location = New System.Drawing.Point(0, 0)
        Me.lvBackgrounds.MultiSelect = False
        Me.lvBackgrounds.Name = "lvBackgrounds"
        Me.lvBackgrounds.Size = New System.Drawing.Size(342, 147)
        Me.lvBackgrounds.TabIndex = 1
        '
        'mnuBackgrounds
        '
        Me.mnuBackgrounds.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuBGDelete})
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New Background"
        '
        'mnuBGDelete
        '
        Me.mnuBGDelete.Checked = True
        Me.mnuBGDelete.Index = 1
        Me.mnuBGDelete.Text = "Delete"
        '
        'ilstBackgrounds
        '
        Me.ilstBackgrounds.ImageSize = New System.Drawing.Size(64, 64)
        Me.ilstBackgrounds.ImageStream = CType(resources.GetObject("ilstBackgrounds.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstBackgrounds.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter4
        '
        Me.Splitter4.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter4.Location = New System.Drawing.Point(686, 400)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(342, 6)
        Me.Splitter4.TabIndex = 8
        Me.Splitter4.TabStop = False
        '
        'pnlStartSpacer
        '
        Me.pnlStartSpacer.BackColor = System.Drawing.Color.Black
        Me.pnlStartSpacer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStartSpacer.Location = New System.Drawing.Point(0, 693)
        Me.pnlStartSpacer.Name = "pnlStartSpacer"
        Me.pnlStartSpacer.Size = New System.Drawing.Size(1028, 40)
        Me.pnlStartSpacer.TabIndex = 9
        '
        'Splitter6
        '
        Me.Splitter6.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter6.Location = New System.Drawing.Point(0, 687)
        Me.Splitter6.Name = "Splitter6"
        Me.Splitter6.Size = New System.Drawing.Size(1028, 6)
        Me.Splitter6.TabIndex = 10
        Me.Splitter6.TabStop = False
        '
        'Splitter7
        '
        Me.Splitter7.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter7.Location = New System.Drawing.Point(416, 110)
        Me.Splitter7.MinSize = 416
        Me.Splitter7.Name = "Splitter7"
        Me.Splitter7.Size = New System.Drawing.Size(6, 577)
        Me.Splitter7.TabIndex = 11
        Me.Splitter7.TabStop = False
        '
        'pnlRecord
        '
        Me.pnlRecord.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlRecord.Controls.Add(Me.pnlWave)
        Me.pnlRecord.Controls.Add(Me.pnlrecordControls)
        Me.pnlRecord.Controls.Add(Me.pnlRecordInfo)
        Me.pnlRecord.Controls.Add(Me.Label7)
        Me.pnlRecord.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRecord.Location = New System.Drawing.Point(686, 559)
        Me.pnlRecord.Name = "pnlRecord"
        Me.pnlRecord.Size = New System.Drawing.Size(342, 128)
        Me.pnlRecord.TabIndex = 13
        '
        'pnlWave
        '
        Me.pnlWave.BackColor = System.Drawing.Color.White
        Me.pnlWave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWave.Location = New System.Drawing.Point(0, 88)
        Me.pnlWave.Name = "pnlWave"
        Me.pnlWave.Size = New System.Drawing.Size(318, 40)
        Me.pnlWave.TabIndex = 2
        '
        'pnlrecordControls
        '
        Me.pnlrecordControls.Controls.Add(Me.cboVBR)
        Me.pnlrecordControls.Controls.Add(Me.Label10)
        Me.pnlrecordControls.Controls.Add(Me.btnSaveRecording)
        Me.pnlrecordControls.Controls.Add(Me.cboBits)
        Me.pnlrecordControls.Controls.Add(Me.Label9)
        Me.pnlrecordControls.Controls.Add(Me.optStereo)
        Me.pnlrecordControls.Controls.Add(Me.optMono)
        Me.pnlrecordControls.Controls.Add(Me.cboSampleRate)
        Me.pnlrecordControls.Controls.Add(Me.Label8)
        Me.pnlrecordControls.Controls.Add(Me.btnStartRecording)
        Me.pnlrecordControls.Controls.Add(Me.btnStopRecording)
        Me.pnlrecordControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlrecordControls.Location = New System.Drawing.Point(0, 24)
        Me.pnlrecordControls.Name = "pnlrecordControls"
        Me.pnlrecordControls.Size = New System.Drawing.Size(318, 64)
        Me.pnlrecordControls.TabIndex = 4
        '
        'cboVBR
        '
        Me.cboVBR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVBR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVBR.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cboVBR.Location = New System.Drawing.Point(176, 32)
        Me.cboVBR.Name = "cboVBR"
        Me.cboVBR.Size = New System.Drawing.Size(40, 24)
        Me.cboVBR.TabIndex = 11
        '
        'btnSaveRecording
        '
        Me.btnSaveRecording.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveRecording.BackColor = System.Drawing.Color.Khaki
        Me.btnSaveRecording.Enabled = False
        Me.btnSaveRecording.Location = New System.Drawing.Point(216, 32)
        Me.btnSaveRecording.Name = "btnSaveRecording"
        Me.btnSaveRecording.Size = New System.Drawing.Size(96, 24)
        Me.btnSaveRecording.TabIndex = 9
        Me.btnSaveRecording.Text = "Save"
        '
        'cboBits
        '
        Me.cboBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBits.Items.AddRange(New Object() {"8", "16"})
        Me.cboBits.Location = New System.Drawing.Point(136, 32)
        Me.cboBits.Name = "cboBits"
        Me.cboBits.Size = New System.Drawing.Size(40, 24)
        Me.cboBits.TabIndex = 8
        '
        'optStereo
        '
        Me.optStereo.Appearance = System.Windows.Forms.Appearance.Button
        Me.optStereo.Location = New System.Drawing.Point(88, 32)
        Me.optStereo.Name = "optStereo"
        Me.optStereo.Size = New System.Drawing.Size(48, 24)
        Me.optStereo.TabIndex = 6
        Me.optStereo.Text = "Stereo"
        Me.optStereo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optMono
        '
        Me.optMono.Appearance = System.Windows.Forms.Appearance.Button
        Me.optMono.Checked = True
        Me.optMono.Location = New System.Drawing.Point(88, 8)
        Me.optMono.Name = "optMono"
        Me.optMono.Size = New System.Drawing.Size(48, 24)
        Me.optMono.TabIndex = 5
        Me.optMono.TabStop = True
        Me.optMono.Text = "Mono"
        Me.optMono.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSampleRate
        '
        Me.cboSampleRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSampleRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSampleRate.Items.AddRange(New Object() {"8000", "11025", "22050", "44100"})
        Me.cboSampleRate.Location = New System.Drawing.Point(6, 32)
        Me.cboSampleRate.Name = "cboSampleRate"
        Me.cboSampleRate.Size = New System.Drawing.Size(82, 24)
        Me.cboSampleRate.TabIndex = 4
        '
        'btnStartRecording
        '
        Me.btnStartRecording.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartRecording.BackColor = System.Drawing.Color.LawnGreen
        Me.btnStartRecording.Location = New System.Drawing.Point(216, 8)
        Me.btnStartRecording.Name = "btnStartRecording"
        Me.btnStartRecording.Size = New System.Drawing.Size(56, 24)
        Me.btnStartRecording.TabIndex = 0
        Me.btnStartRecording.Text = "Start"
        '
        'btnStopRecording
        '
        Me.btnStopRecording.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStopRecording.BackColor = System.Drawing.Color.DarkRed
        Me.btnStopRecording.Enabled = False
        Me.btnStopRecording.ForeColor = System.Drawing.Color.White
        Me.btnStopRecording.Location = New System.Drawing.Point(272, 8)
        Me.btnStopRecording.Name = "btnStopRecording"
        Me.btnStopRecording.Size = New System.Drawing.Size(40, 24)
        Me.btnStopRecording.TabIndex = 1
        Me.btnStopRecording.Text = "Stop"
        '
        'pnlRecordInfo
        '
        Me.pnlRecordInfo.Controls.Add(Me.pnlVolume)
        Me.pnlRecordInfo.Controls.Add(Me.lblClip)
        Me.pnlRecordInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRecordInfo.Location = New System.Drawing.Point(318, 24)
        Me.pnlRecordInfo.Name = "pnlRecordInfo"
        Me.pnlRecordInfo.Size = New System.Drawing.Size(24, 104)
        Me.pnlRecordInfo.TabIndex = 5
        '
        'pnlVolume
        '
        Me.pnlVolume.BackColor = System.Drawing.Color.Black
        Me.pnlVolume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVolume.Location = New System.Drawing.Point(0, 16)
        Me.pnlVolume.Name = "pnlVolume"
        Me.pnlVolume.Size = New System.Drawing.Size(24, 88)
        Me.pnlVolume.TabIndex = 1
        '
        'lblClip
        '
        Me.lblClip.BackColor = System.Drawing.Color.White
        Me.lblClip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClip.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblClip.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClip.Location = New System.Drawing.Point(0, 0)
        Me.lblClip.Name = "lblClip"
        Me.lblClip.Size = New System.Drawing.Size(24, 16)
        Me.lblClip.TabIndex = 0
        Me.lblClip.Text = "Clip"
        Me.lblClip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.SteelBlue
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(342, 24)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Recording"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Splitter8
        '
        Me.Splitter8.BackColor = System.Drawing.Color.OrangeRed
        Me.Splitter8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter8.Location = New System.Drawing.Point(686, 553)
        Me.Splitter8.Name = "Splitter8"
        Me.Splitter8.Size = New System.Drawing.Size(342, 6)
        Me.Splitter8.TabIndex = 14
        Me.Splitter8.TabStop = False
        '
        'tmrWav
        '
        Me.tmrWav.Interval = 200
        '
        'frmLyrical
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1028, 733)
        Me.Controls.Add(Me.pnlBackground)
        Me.Controls.Add(Me.Splitter8)
        Me.Controls.Add(Me.pnlRecord)
        Me.Controls.Add(Me.Splitter4)
        Me.Controls.Add(Me.pnlPView)
        Me.Controls.Add(Me.Splitter3)
        Me.Controls.Add(Me.pnlTimeline)
        Me.Controls.Add(Me.Splitter7)
        Me.Controls.Add(Me.pnlPlaylist)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlSearch)
        Me.Controls.Add(Me.Splitter6)
        Me.Controls.Add(Me.pnlStartSpacer)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmLyrical"
        Me.Text = "LYRICAL TEXT MANAGER"
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearchOpts.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlPlaylist.ResumeLayout(False)
        Me.pnlFields.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlPauseLength.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnlSPS.ResumeLayout(False)
        Me.pnlTimeline.ResumeLayout(False)
        Me.pnlTLine.ResumeLayout(False)
        Me.pnlText.ResumeLayout(False)
        Me.pnlBlankBot.ResumeLayout(False)
        Me.pnlBlankTop.ResumeLayout(False)
        Me.pnlSliders.ResumeLayout(False)
        Me.pnlSBot.ResumeLayout(False)
        Me.pnlSTop.ResumeLayout(False)
        Me.pnlPView.ResumeLayout(False)
        Me.pnlback.ResumeLayout(False)
        Me.pnlBackground.ResumeLayout(False)
        Me.pnlRecord.ResumeLayout(False)
        Me.pnlrecordControls.ResumeLayout(False)
        Me.pnlRecordInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
