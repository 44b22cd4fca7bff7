''' <summary>
''' Checks the trial file format and the main window's first start. The date test writes three
''' fields joined by Chr(18) using Print, which adds no line ending, so splitting the file text
''' gives exactly three fields to decode. MainWindowStartTests share one main window that
''' MainWindow.Open builds only once, so a test that changes a setting puts it back before it ends.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TrialDatesAreWrittenAndReadBack()
        Dim FName As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".sys")
        Dim Installed As Date = New Date(2026, 1, 31)
        Dim Used As Date = New Date(2026, 12, 9)
        ' FreeFile gives a file number that is not already open, for FileOpen to use.
        Dim I As Integer = FreeFile()
        FileOpen(I, FName, OpenMode.Output)
        Print(I, "GUID" & Chr(18) & DateEncrypt(Installed) & Chr(18) & DateEncrypt(Used))
        FileClose(I)
        Dim Vals() As String = GetFileAsString(FName).Split(Chr(18))
        Assert.Equal("GUID", Vals(0))
        Assert.Equal(Installed, DateDecrypt(Vals(1)))
        Assert.Equal(Used, DateDecrypt(Vals(2)))
    End Sub
End Class

Public Class MainWindowStartTests
    <Fact>
    Public Sub FirstStartShowsTheEulaAndTheTrial()
        Dim F As frmLyrical = MainWindow.Open()
        ' StartDialogs holds the text of each modal dialog that was confirmed while the window
        ' started.
        Assert.Contains(StartDialogs, Function(S) S.StartsWith("End User License Agreement"))
        Assert.Equal("TRUE", GetSettingValue("LYRICAL", "EULA"))
        ' The trial runs from the day this machine first started the program.
        Assert.Contains(StartDialogs, Function(S) Text.RegularExpressions.Regex.IsMatch(S, "^NOT REGISTERED: You have \d+ days left"))
        Assert.Equal("LYRICAL    ver: 2006.08.01A", F.Text)
        Assert.StartsWith("SEARCH", F.lblTitle.Text)
    End Sub

    <Fact>
    Public Sub WindowPositionsAreSavedAndLoaded()
        Dim F As frmLyrical = MainWindow.Open()
        Dim Width As Integer = F.pnlPlaylist.Width
        F.pnlPlaylist.Width = Width + 40
        ' SaveObjPos writes the width into a settings section named after the control, which
        ' LoadObjPos then reads back.
        SaveObjPos(F.pnlPlaylist)
        F.pnlPlaylist.Width = Width
        LoadObjPos(F.pnlPlaylist)
        Assert.Equal(Width + 40, F.pnlPlaylist.Width)
        Assert.Equal(CStr(Width + 40), GetSettingValue("pnlPlaylist", "WIDTH"))
        ' The width is restored because later tests reuse the same window.
        F.pnlPlaylist.Width = Width
    End Sub

    <Fact>
    Public Sub WindowsOpenWithTheirResources()
        MainWindow.Open()
        For Each W As Form In {New frmCCLI, New frmPreview, New frmBackGenerator, New frmEULA}
            W.Show()
            ' DoEvents lets each form's Load and first paint run before the form closes.
            Application.DoEvents()
            W.Close()
        Next
        Dim Editor As New RTFEditControl.ctlRTFEditor
        Assert.Equal(32, Editor.toolbarImageList.Images.Count)
    End Sub

    <Fact>
    Public Sub BevelButtonShadesAnImageFaceAndNoBevel()
        Dim W As New Form
        Dim B As New btnBevel
        W.Controls.Add(B)
        B.Size = New Size(40, 20)
        ' A face image of another size is fitted to the button.
        B.BackgroundImage = New Bitmap(80, 40)
        B.Radius = 5
        ' No bevel on an even width.
        B.Bevel = 0
        ' The test passes when fitting the image, setting the radius and removing the bevel raise
        ' no exception.
        W.Dispose()
    End Sub

    <Fact>
    Public Sub NagCountsDownAndUnlocks()
        Dim F As frmLyrical = MainWindow.Open()
        F.pnlPlaylist.Enabled = False
        F.mnuImport.Enabled = False
        Dim Nag As New frmNag With {.TimeToWait = 2}
        Nag.Show()
        Assert.NotNull(Nag.BackgroundImage)
        Dim Until As Date = Now.AddSeconds(10)
        ' The loop pumps messages so the nag's timer can tick, and it gives up after ten seconds.
        Do Until Nag.IsDisposed OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(Nag.IsDisposed)
        ' Once the nag has closed, the panel and menu disabled above are expected to be enabled
        ' again.
        Assert.True(F.pnlPlaylist.Enabled)
        Assert.True(F.mnuImport.Enabled)
    End Sub
End Class
