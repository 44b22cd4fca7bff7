Partial Class ctlRTFEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents toolbarImageList As System.Windows.Forms.ImageList
    Friend WithEvents mnuRTF As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFontNames As System.Windows.Forms.ContextMenu
    Friend WithEvents tbarRTF As System.Windows.Forms.ToolBar
    Friend WithEvents toolBarCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarEditSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarBold As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarItalic As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarUnderline As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarFont As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarColor As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarFontUp As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarFontDown As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarEditSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarJustLeft As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarJustCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarJustRight As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarEditSep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarInsertImage As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarEditSep6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarBackColor As System.Windows.Forms.ToolBarButton
    Friend WithEvents rtf As System.Windows.Forms.RichTextBox
    Friend WithEvents toolBarFontSize As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInsertTable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDictionary As System.Windows.Forms.MenuItem
    Friend WithEvents toolBarEditSep7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolBarWordWrap As System.Windows.Forms.ToolBarButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ctlRTFEditor))
        Me.toolbarImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuRTF = New System.Windows.Forms.ContextMenu
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuScale = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuInsertTable = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuDictionary = New System.Windows.Forms.MenuItem
        Me.mnuFontNames = New System.Windows.Forms.ContextMenu
        Me.tbarRTF = New System.Windows.Forms.ToolBar
        Me.toolBarCut = New System.Windows.Forms.ToolBarButton
        Me.toolBarCopy = New System.Windows.Forms.ToolBarButton
        Me.toolBarPaste = New System.Windows.Forms.ToolBarButton
        Me.toolBarEditSep1 = New System.Windows.Forms.ToolBarButton
        Me.toolBarBold = New System.Windows.Forms.ToolBarButton
        Me.toolBarItalic = New System.Windows.Forms.ToolBarButton
        Me.toolBarUnderline = New System.Windows.Forms.ToolBarButton
        Me.toolBarFont = New System.Windows.Forms.ToolBarButton
        Me.toolBarColor = New System.Windows.Forms.ToolBarButton
        Me.toolBarFontSize = New System.Windows.Forms.ToolBarButton
        Me.toolBarFontUp = New System.Windows.Forms.ToolBarButton
        Me.toolBarFontDown = New System.Windows.Forms.ToolBarButton
        Me.toolBarEditSep3 = New System.Windows.Forms.ToolBarButton
        Me.toolBarJustLeft = New System.Windows.Forms.ToolBarButton
        Me.toolBarJustCenter = New System.Windows.Forms.ToolBarButton
        Me.toolBarJustRight = New System.Windows.Forms.ToolBarButton
        Me.toolBarEditSep5 = New System.Windows.Forms.ToolBarButton
        Me.toolBarInsertImage = New System.Windows.Forms.ToolBarButton
        Me.toolBarEditSep6 = New System.Windows.Forms.ToolBarButton
        Me.toolBarBackColor = New System.Windows.Forms.ToolBarButton
        Me.rtf = New System.Windows.Forms.RichTextBox
        Me.toolBarEditSep7 = New System.Windows.Forms.ToolBarButton
        Me.toolBarWordWrap = New System.Windows.Forms.ToolBarButton
        Me.SuspendLayout()
        '
        'toolbarImageList
        '
        Me.toolbarImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.toolbarImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.toolbarImageList.ImageStream = CType(resources.GetObject("toolbarImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.toolbarImageList.TransparentColor = System.Drawing.Color.Silver
        '
        'mnuRTF
        '
        Me.mnuRTF.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.MenuItem1, Me.mnuScale, Me.MenuItem2, Me.mnuInsertTable, Me.MenuItem3, Me.mnuDictionary})
        '
        'mnuCut
        '
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "Cut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "Paste"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'mnuScale
        '
        Me.mnuScale.Enabled = False
        Me.mnuScale.Index = 4
        Me.mnuScale.Text = "Scale"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'mnuInsertTable
        '
        Me.mnuInsertTable.Index = 6
        Me.mnuInsertTable.Text = "Insert Table"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 7
        Me.MenuItem3.Text = "-"
        '
        'mnuDictionary
        '
        Me.mnuDictionary.Index = 8
        Me.mnuDictionary.Text = "Dictionary.com"
        '
        'tbarRTF
        '
        Me.tbarRTF.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbarRTF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbarRTF.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.toolBarCut, Me.toolBarCopy, Me.toolBarPaste, Me.toolBarEditSep1, Me.toolBarBold, Me.toolBarItalic, Me.toolBarUnderline, Me.toolBarFont, Me.toolBarColor, Me.toolBarFontSize, Me.toolBarFontUp, Me.toolBarFontDown, Me.toolBarEditSep3, Me.toolBarJustLeft, Me.toolBarJustCenter, Me.toolBarJustRight, Me.toolBarEditSep5, Me.toolBarInsertImage, Me.toolBarEditSep6, Me.toolBarBackColor, Me.toolBarEditSep7, Me.toolBarWordWrap})
        Me.tbarRTF.ButtonSize = New System.Drawing.Size(23, 22)
        Me.tbarRTF.DropDownArrows = True
        Me.tbarRTF.ImageList = Me.toolbarImageList
        Me.tbarRTF.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbarRTF.Location = New System.Drawing.Point(0, 0)
        Me.tbarRTF.Name = "tbarRTF"
        Me.tbarRTF.ShowToolTips = True
        Me.tbarRTF.Size = New System.Drawing.Size(456, 30)
        Me.tbarRTF.TabIndex = 6
        '
        'toolBarCut
        '
        Me.toolBarCut.ImageIndex = 0
        Me.toolBarCut.Tag = "TextCut"
        Me.toolBarCut.ToolTipText = "Cut Text"
        '
        'toolBarCopy
        '
        Me.toolBarCopy.ImageIndex = 1
        Me.toolBarCopy.Tag = "TextCopy"
        Me.toolBarCopy.ToolTipText = "Copy Text"
        '
        'toolBarPaste
        '
        Me.toolBarPaste.ImageIndex = 2
        Me.toolBarPaste.Tag = "TextPaste"
        Me.toolBarPaste.ToolTipText = "Paste Text"
        '
        'toolBarEditSep1
        '
        Me.toolBarEditSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolBarBold
        '
        Me.toolBarBold.ImageIndex = 3
        Me.toolBarBold.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarBold.Tag = "FormatBold"
        Me.toolBarBold.ToolTipText = "Bold Text"
        '
        'toolBarItalic
        '
        Me.toolBarItalic.ImageIndex = 5
        Me.toolBarItalic.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarItalic.Tag = "FormatItalic"
        Me.toolBarItalic.ToolTipText = "Italic Text"
        '
        'toolBarUnderline
        '
        Me.toolBarUnderline.ImageIndex = 4
        Me.toolBarUnderline.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarUnderline.Tag = "FormatUnderline"
        Me.toolBarUnderline.ToolTipText = "Underline Text"
        '
        'toolBarFont
        '
        Me.toolBarFont.DropDownMenu = Me.mnuFontNames
        Me.toolBarFont.ImageIndex = 6
        Me.toolBarFont.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.toolBarFont.Tag = "FontDialog"
        Me.toolBarFont.ToolTipText = "Select Font"
        '
        'toolBarColor
        '
        Me.toolBarColor.ImageIndex = 8
        Me.toolBarColor.Tag = "ColorDialog"
        Me.toolBarColor.ToolTipText = "Modify Font Color"
        '
        'toolBarFontSize
        '
        Me.toolBarFontSize.ImageIndex = 30
        Me.toolBarFontSize.Tag = "FontSize"
        Me.toolBarFontSize.ToolTipText = "Specify Font Size"
        '
        'toolBarFontUp
        '
        Me.toolBarFontUp.ImageIndex = 19
        Me.toolBarFontUp.Tag = "FontIncrease"
        Me.toolBarFontUp.ToolTipText = "Increase Font Size"
        '
        'toolBarFontDown
        '
        Me.toolBarFontDown.ImageIndex = 20
        Me.toolBarFontDown.Tag = "FontDecrease"
        Me.toolBarFontDown.ToolTipText = "Decrease Font Size"
        '
        'toolBarEditSep3
        '
        Me.toolBarEditSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolBarJustLeft
        '
        Me.toolBarJustLeft.ImageIndex = 11
        Me.toolBarJustLeft.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarJustLeft.Tag = "JustifyLeft"
        Me.toolBarJustLeft.ToolTipText = "Justify Left"
        '
        'toolBarJustCenter
        '
        Me.toolBarJustCenter.ImageIndex = 12
        Me.toolBarJustCenter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarJustCenter.Tag = "JustifyCenter"
        Me.toolBarJustCenter.ToolTipText = "Justify Center"
        '
        'toolBarJustRight
        '
        Me.toolBarJustRight.ImageIndex = 13
        Me.toolBarJustRight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarJustRight.Tag = "JustifyRight"
        Me.toolBarJustRight.ToolTipText = "Justify Right"
        '
        'toolBarEditSep5
        '
        Me.toolBarEditSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolBarInsertImage
        '
        Me.toolBarInsertImage.ImageIndex = 21
        Me.toolBarInsertImage.Tag = "InsertImage"
        Me.toolBarInsertImage.ToolTipText = "Insert Image"
        '
        'toolBarEditSep6
        '
        Me.toolBarEditSep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolBarBackColor
        '
        Me.toolBarBackColor.ImageIndex = 29
        Me.toolBarBackColor.Tag = "BackColor"
        Me.toolBarBackColor.ToolTipText = "Background Color"
        '
        'rtf
        '
        Me.rtf.AcceptsTab = True
        Me.rtf.AutoWordSelection = True
        Me.rtf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtf.ContextMenu = Me.mnuRTF
        Me.rtf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtf.Location = New System.Drawing.Point(0, 30)
        Me.rtf.Name = "rtf"
        Me.rtf.Size = New System.Drawing.Size(456, 370)
        Me.rtf.TabIndex = 7
        Me.rtf.Text = ""
        Me.rtf.WordWrap = False
        '
        'toolBarEditSep7
        '
        Me.toolBarEditSep7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolBarWordWrap
        '
        Me.toolBarWordWrap.ImageIndex = 31
        Me.toolBarWordWrap.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.toolBarWordWrap.Tag = "WORDWRAP"
        Me.toolBarWordWrap.ToolTipText = "Word Wrap / Break Lines"
        '
        'ctlRTFEditor
        '
        Me.Controls.Add(Me.rtf)
        Me.Controls.Add(Me.tbarRTF)
        Me.Name = "ctlRTFEditor"
        Me.Size = New System.Drawing.Size(456, 400)
        Me.ResumeLayout(False)

    End Sub

End Class
