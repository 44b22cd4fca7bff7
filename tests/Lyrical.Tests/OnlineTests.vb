''' <summary>
''' Tests frmCCLI's page reading and search against local HTTP servers, and tests CheckUpdate
''' against a local proxy. Serve runs an HttpServer on a background thread and returns it at once.
''' Each test takes the address from Port and calls Stop when done. The parsing tests give HTML
''' strings straight to GetResultPage and ParseLyrics. The search test points the SITE setting at a
''' server where SongService answers from catalogue.txt. The update test swaps the default web proxy
''' for one that answers from a temp folder, and puts the old proxy back in Finally.
''' </summary>
Public Class OnlineTests
    Private Shared Function Serve(ByVal Site As Func(Of HttpRequest, HttpResponse)) As HttpServer
        Dim Server As New HttpServer(0, Site)
        Dim T As New Threading.Thread(AddressOf Server.Run)
        ' A background thread does not keep the test process alive if a server is never stopped.
        T.IsBackground = True
        T.Start()
        Return Server
    End Function

    <Fact>
    Public Sub ResultRowsAreReadWithAndWithoutAuthorOrCopyright()
        Dim C As New frmCCLI
        Dim Row As String = "<tr><td><a href=""dsp_SongDetail.cfm?song_id={0}"">{1}</a></td><td nowrap>{2}</td><td nowrap>{3}</td></tr>"
        Dim Page As String = "<table>" & String.Format(Row, "11", "Full", "Writer", "2001 Music") &
            String.Format(Row, "12", "No Author", "", "2002 Music") &
            "<tr><td><a href=""dsp_SongDetail.cfm?song_id=13""><img></a></td></tr>" &
            "<tr><td><a href=""dsp_SongDetail.cfm?song_id=13"">Featured</a></td><td nowrap>Other</td></tr>" &
            String.Format(Row, "14", "No Copyright", "Writer", "") & "<tr><td><a href=""dsp_SongDetail.cfm?song_id=15"">Bare</a></td></tr></table>"
        Assert.True(C.GetResultPage(Page))
        Dim Rows = C.lvCCLI.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray
        ' Missing cells read as empty text, so every row has four columns, and id 13 appears only
        ' once, with its titled row.
        Assert.Equal({"11|Full|Writer|2001 Music", "12|No Author||2002 Music", "13|Featured|Other|", "14|No Copyright|Writer|", "15|Bare||"}, Rows)
        ' The titled half of an empty-title pair shows in yellow.
        Assert.Equal(Color.Yellow, C.lvCCLI.Items(2).ForeColor)
        Assert.NotEqual(Color.Yellow, C.lvCCLI.Items(3).ForeColor)
        ' A table with no rows and a page number past the last page makes GetResultPage return
        ' False.
        Assert.False(C.GetResultPage("<table></table><p>Page 3 of 2</p>"))
    End Sub

    <Fact>
    Public Sub LyricsAreReadFromTheDetailPage()
        Dim C As New frmCCLI
        Dim Page As String = "<html><body><table><tr><td>Amazing Grace</td></tr></table><table><tr><td><div class=""LyricContent"">" &
            "<p>Amazing grace, how sweet the sound</p><p>&nbsp;</p><p>I once was lost, but now I&#8217;m found &#8212; free</p></div></td></tr></table></body></html>"
        ' Entities become plain text: &nbsp; becomes a space, &#8217; an apostrophe and &#8212; a
        ' hyphen. Each paragraph becomes one line.
        Assert.Equal("Amazing grace, how sweet the sound" & vbNewLine & " " & vbNewLine & "I once was lost, but now I'm found - free", C.ParseLyrics(Page))
        ' A tag left open at the end is dropped.
        Assert.Equal("I once was lost", FixHTML("I once was lost<br"))
        ' When a page has no LyricContent div, ParseLyrics returns the page's message text.
        Assert.Equal("Lyrics for this song are unavailable at this time.", C.ParseLyrics("<html><body><table><tr><td>Song Details</td></tr></table><p>Lyrics for this song are unavailable at this time.</p></body></html>"))
    End Sub

    <Fact>
    Public Sub SearchReadsEveryPageAndStops()
        Dim Service As New SongService("catalogue.txt")
        Dim Searches As Integer
        Dim Server As HttpServer = Serve(Function(R)
                                             ' Interlocked is used because the handler runs on the
                                             ' server thread while the test reads Searches.
                                             If R.Path.EndsWith("SearchResults.cfm") Then Threading.Interlocked.Increment(Searches)
                                             Return Service.Answer(R)
                                         End Function)
        ' SITE points frmCCLI at the local server.
        SaveSettingValue("CCLI", "SITE", "http://127.0.0.1:" & Server.Port, ChrW(18))
        Dim C As New frmCCLI
        C.Show()
        C.txtUserID.Text = "demo"
        C.txtPwd.Text = "lyrical"
        Using Answer As New DialogAnswerer(DialogResult.OK)
            C.btnLogin.PerformClick()
            Assert.True(C.pnlSearch.Visible)
            C.txtSearch.Text = "grace"
            C.SearchCCLI()
            ' Five songs, three a page: the third page is empty and ends the search.
            Assert.Equal({"1001", "1002", "1003", "1004", "1005"}, C.lvCCLI.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray)
            Assert.Equal(3, Searches)
            C.txtSearch.Text = "nothing like this"
            C.SearchCCLI()
            Assert.Contains(Answer.Seen, Function(S) S.Contains("No Songs Were Found"))
            Assert.Empty(C.lvCCLI.Items)
            ' A download that fails is told, and the window is given back.
            C.txtSearch.Text = "abide"
            C.SearchCCLI()
            C.lvCCLI.Items(0).Checked = True
            ' The first result is checked and the server is then stopped, so the download must
            ' fail.
            Server.Stop()
            C.btnDownload.PerformClick()
            Assert.True(C.Enabled)
            ' There are two dialogs in all: the empty search's message and the failed download's
            ' message.
            Assert.Equal(2, Answer.Seen.Count)
        End Using
        C.Close()
    End Sub

    <Fact>
    Public Sub UpdateIsOfferedOnlyForANewerVersion()
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        Dim Server As HttpServer = Serve(AddressOf New UpdateProxy({Folder}).Answer)
        Dim Saved As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Server.Port)
        Try
            Dim Newer As New List(Of Boolean)
            ' The first VERSION.txt must count as newer and the second must not. With no file at
            ' all, CheckUpdate returns False.
            For Each Version As String In {"2006.08.01B", "2006.08.01A"}
                IO.File.WriteAllText(IO.Path.Combine(Folder, "VERSION.txt"), Version)
                Newer.Add(CheckUpdate())
            Next
            Assert.Equal({True, False}, Newer.ToArray)
            IO.File.Delete(IO.Path.Combine(Folder, "VERSION.txt"))
            Assert.False(CheckUpdate())
        Finally
            ' DefaultWebProxy is process-wide, so it is restored even when an assert fails.
            Net.WebRequest.DefaultWebProxy = Saved
            Server.Stop()
        End Try
    End Sub
End Class
