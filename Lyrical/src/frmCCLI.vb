Option Explicit On 

Imports System.Net     'For Making the Web Requests
Imports System.IO      'For reading the Web Pages
Imports System.Web ' for HTML Encoding

Public Class frmCCLI
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Local Vars"
    ''' <summary>
    ''' One container is shared by the login, search and lyrics requests, so the session cookies
    ''' from LoginCCLI go with each later request.
    ''' </summary>
    Dim cookies As New CookieContainer
    ' The song service's address comes from the CCLI settings.
    Dim CCLISite As String = GetSettingValue("CCLI", "SITE", "https://www.ccli.com", ChrW(18))

#End Region

    Private Sub frmCCLI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtUserID.Text = GetSettingValue("CCLI", "USERID", "", ChrW(18))
        txtPwd.Text = GetSettingValue("CCLI", "PASSWORD", "", ChrW(18))

    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ShowAnx("Please" & vbCrLf & "WAIT")

        Try
            LoginCCLI()
            Dim Resp As String = LoginCCLI()
            ' Success is judged only by the "Resource Menu" text appearing in the returned page.
            If Resp.IndexOf("Resource Menu") = -1 Then
                XBOX("Invalid Login Parameters", MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
            Else
                pnlLogin.Enabled = False
                btnLogin.Enabled = False
                btnSearch.Enabled = True
                pnlSearch.Visible = True
                ' These controls start disabled in the designer and are only enabled after a
                ' successful login.
                btnDownload.Enabled = True
            End If
        Catch ex As Exception
            XBOX(ex.Message, MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
        End Try

        HideAnx()
        ' The user ID and password are saved after every attempt, whether it succeeded, failed or
        ' threw.
        SaveSettingValue("CCLI", "USERID", txtUserID.Text, ChrW(18))
        SaveSettingValue("CCLI", "PASSWORD", txtPwd.Text, ChrW(18))
    End Sub

    Public Function LoginCCLI() As String
        'Logs in to CCLI using the UserID and Password
        'from the UI, and returns the page that
        'most commonly results after a successful login.
        Dim LoginURL As String
        LoginURL = CCLISite & "/CCLI_Services/Accounts/login.cfm"

        Dim UID As String = txtUserID.Text
        Dim Pwd As String = txtPwd.Text
        'Format and send by the form
        Dim postData As String
        ' Both values are URL-encoded so that a "&" or "=" in them cannot break the form body.
        postData = "formAction=login&javascript=yes&LoginID=" + HttpUtility.UrlEncode(UID) + _
        "&password=" + HttpUtility.UrlEncode(Pwd) + "&rememberFlag=1&Login.x=32&Login.y=15"
        'Next, make the web-request to CCLI
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(LoginURL), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "application/x-www-form-urlencoded"
        Dim Head As String = "https://www.ccli.com/CCLI_Services/Accounts/login.cfm"
        req.Headers.Add("REFERRER", Head)
        req.CookieContainer = cookies 'Set up the Cookie container
        'Create the reader for write the request
        Dim SW As New StreamWriter(req.GetRequestStream())
        SW.Write(postData)
        SW.Close()
        'Now, read back the reponse
        Dim resp As HttpWebResponse
        resp = DirectCast(req.GetResponse(), HttpWebResponse)
        resp = DirectCast(req.GetResponse(), HttpWebResponse)
        'Read in the Text
        Dim SR As New StreamReader(resp.GetResponseStream())
        Dim S As String = SR.ReadToEnd()
        SR.Close()

        Return S

    End Function

    'This method returns the nth page of the search using the
    'text in the uI. Use the default search of 1 to make the 
    'initial search
    Public Function DoSearch(Optional ByVal PageNum As Integer = 1) As String

        Dim postData As String
        Dim SR As StreamReader
        Dim SW As StreamWriter
        Dim s As String
        'This is set up where the Request.querystring
        'could include multiple pages
        Dim ActionURL As String
        ActionURL = CCLISite & "/CCLI_Services/SongSelect/SearchResults.cfm"
        Dim SearchText As String = txtSearch.Text.Trim()
        postData = "search_words=" & HttpUtility.UrlEncode(SearchText)
        ' Page 1 starts a new result set. Later pages send a navigation request, e.g. page 3 adds
        ' "&resetPage=no&SSLSResultsaction=nav&SSLSResultspage=3".
        If PageNum = 1 Then
            postData = postData + "&resetPage=yes"
        Else
            postData = postData + "&resetPage=no&SSLSResultsaction=nav&SSLSResultspage=" + CStr(PageNum)
        End If
        Dim req As HttpWebRequest
        req = DirectCast(WebRequest.Create(ActionURL), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "application/x-www-form-urlencoded"
        Dim Head As String = "https://www.ccli.com/CCLI_Services/Accounts/login.cfm"
        req.Headers.Add("REFERRER", Head)
        req.CookieContainer = cookies
        SW = New StreamWriter(req.GetRequestStream())
        SW.Write(postData)
        SW.Close()
        Dim resp As HttpWebResponse
        resp = DirectCast(req.GetResponse(), HttpWebResponse)
        SR = New StreamReader(resp.GetResponseStream())
        s = SR.ReadToEnd
        SR.Close()
        Return s
    End Function

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchCCLI()
    End Sub
    Public Sub SearchCCLI()
        ' Clearing the list also drops the lyrics cached in the item Tags.
        lvCCLI.Items.Clear()
        txtLyrics.Text = ""
        ShowAnx("Searching")
        Try
            Dim PageNum As Integer
            Dim Resp As String
            Resp = DoSearch(1)

            'No items found Check
            If Resp.IndexOf("No Songs Were Found") <> -1 Then
                XBOX("No Songs Were Found", MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
                HideAnx()
                Exit Sub

            End If

            'Cycle through the pages 2+
            PageNum = 2
            ' GetResultPage is called first, so every fetched page is parsed before the page limit
            ' is checked. Pages 1 to 99 are read at most: after page 99 is fetched, PageNum
            ' becomes 100 and the loop ends.
            Do While GetResultPage(Resp) And PageNum < 100
                Resp = DoSearch(PageNum)
                PageNum = PageNum + 1
            Loop
        Catch ex As Exception
            XBOX(ex.Message, MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
        End Try
        HideAnx()
    End Sub
    Public Function GetResultPage(ByVal S As String) As Boolean
        'This method enters the results of one search into the listview
        Dim Title As String
        Dim Auth As String
        Dim ID As String
        Dim P As Integer
        Dim Crit As String
        Dim NP As Integer
        Dim Item As ListViewItem
        Dim Fnd As Boolean
        Dim SuccessfulPage As Boolean

        P = S.IndexOf("dsp_SongDetail.cfm?song_id=")
        Do Until P = -1
            'Cycle through all found items.
            ID = "0"
            Title = ""
            Auth = ""
            Crit = ""
            ' Skips the 27 characters of "dsp_SongDetail.cfm?song_id=" so that P points at the
            ' first digit of the song ID.
            P = P + 27
            NP = S.IndexOf("dsp_SongDetail.cfm?song_id=", P)
            ' NP marks where the next result starts, or the end of the page for the last one.
            ' Author and catalogue are taken only from cells found before it, so one song's data
            ' is never borrowed from the next.
            If NP = -1 Then NP = S.Length - 1
            'Next, we get the SongID
            ID = S.Substring(P, S.IndexOf(Chr(34), P) - P)
            P = S.IndexOf(">", P) + 1
            Title = S.Substring(P, S.IndexOf("<", P) - P)
            ' An empty title means the link is one of a pair, not a listed row. Fnd is set so the
            ' next row that is added is shown in yellow.
            If Title = "" Then
                'Since the FIRST link has the danger of being NONTITLE text,
                'and they come in Pairs, we check for Empty Titles before
                'we add the second item. This happens on the BLUE SONGS found
                'above the list!
                Fnd = True
            Else
                'Get the AuthorData
                P = S.IndexOf("nowrap", P)
                If P <> -1 And P < NP Then 'Valid
                    P = S.IndexOf(">", P) + 1
                    Auth = S.Substring(P, S.IndexOf("<", P) - P)
                    'Next, we get the Copyright data
                    P = S.IndexOf("nowrap", P)
                    If P <> -1 And P < NP Then
                        'get Crit
                        P = S.IndexOf(">", P) + 1
                        Crit = S.Substring(P, S.IndexOf("<", P) - P)
                    End If
                End If
                'Now, Enter a row in the listBox
                Item = New ListViewItem(ID)
                Item.Tag = ""
                Item.SubItems.Add(Title)
                Item.SubItems.Add(Auth)
                Item.SubItems.Add(Crit)
                If Fnd Then Item.ForeColor = Color.Yellow 'Undefined Items in Yellow
                lvCCLI.Items.Add(Item)
                ' Only set when at least one row was added. The paging loop in SearchCCLI stops on
                ' a page that yields no rows.
                SuccessfulPage = True
                ' Lets the list repaint as each row is added while the page is parsed.
                System.Windows.Forms.Application.DoEvents()
                Fnd = False
            End If
            ' The next result is looked for from NP, so a row whose author or copyright cell is
            ' missing does not hide the row after it.
            P = S.IndexOf("dsp_SongDetail.cfm?song_id=", NP)
        Loop

        Return SuccessfulPage

    End Function

    Private Sub lvCCLI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCCLI.SelectedIndexChanged
        If lvCCLI.SelectedItems.Count = 0 Then Exit Sub
        ' An empty Tag means the lyrics are not fetched yet. Otherwise the Tag holds the parsed
        ' lyrics.
        If lvCCLI.SelectedItems(0).Tag = "" Then
            'Not loaded
            txtLyrics.Text = "Lyrics not loaded." & vbCrLf & vbCrLf & "DOUBLE CLICK HERE" & vbCrLf & "to load the lyrics" & vbCrLf & "from the CCLI website."
        Else
            'We fetch the lyrics from the tag, else the textbox
            txtLyrics.Text = lvCCLI.SelectedItems(0).Tag
        End If
    End Sub

    Private Sub txtLyrics_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLyrics.TextChanged

    End Sub
    Public Function LoadLyrics(ByVal ID As String) As String
        Dim url As String = CCLISite & "/ccli_services/SongSelect/dsp_SongDetail.cfm?song_id=" + ID

        Dim req As HttpWebRequest
        req = DirectCast(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies 'Set up the Cookie container
        Dim resp As HttpWebResponse
        resp = DirectCast(req.GetResponse(), HttpWebResponse)
        Dim SR As StreamReader = New StreamReader(resp.GetResponseStream())
        Dim s As String = SR.ReadToEnd
        SR.Close()
        Return s
    End Function

    Private Sub txtLyrics_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLyrics.DoubleClick
        'Load the current lyrics (when tag is empty)
        If lvCCLI.SelectedItems.Count = 0 Then Exit Sub
        If lvCCLI.SelectedItems(0).Tag <> "" Then Exit Sub
        ShowAnx("Loading")
        Try
            Dim Resp As String
            Resp = LoadLyrics(lvCCLI.SelectedItems(0).Text)
            Dim Stx As String
            Stx = ParseLyrics(Resp)
            txtLyrics.Text = Stx
            ' The lyrics are cached in the Tag so that a later download does not fetch them again.
            lvCCLI.SelectedItems(0).Tag = Stx

        Catch ex As Exception
            XBOX(ex.Message, MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
        End Try
        HideAnx()
    End Sub

    Public Function ParseLyrics(ByVal s As String) As String
        ' We scan through the string to find the bound for the lyrics
        ' and take everything between the LyricContent marker and
        ' the next </tr> item
        Dim p As Integer
        p = s.IndexOf("</table>")

        If s.IndexOf("Lyrics for this song are unavailable") = -1 Then

            ' Adds 14 to skip "LyricContent" (12 characters) plus the closing quote and ">" of the
            ' tag. The search starts after the first "</table>".
            p = s.IndexOf("LyricContent", p) + 14 '<DIV CLASS="LyricContent">
            'Grab the text
            Dim Res As String
            ' The lyrics are everything up to the next "</tr>".
            Res = s.Substring(p, s.IndexOf("</tr>", p) - p)
            Res = FixHTML(Res)
            Return Res
        Else
            ' This message is returned as the lyrics, so callers cache and store it like real
            ' text.
            Return "Lyrics for this song are unavailable at this time."
        End If

    End Function

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim RS As New clsSQLRecordset(MyCon)
        Dim LItem As ListViewItem
        Dim L As Integer
        Dim Stx As String
        ShowAnx("Downloading")
        Try
            ' Every click inserts one new row for each ticked song. Nothing checks for a copy that
            ' already exists.
            For L = 0 To lvCCLI.Items.Count - 1
                LItem = lvCCLI.Items(L)
                If LItem.Checked Then
                    'Grab the Lyrics
                    If LItem.Tag = "" Then
                        'We have to first get them
                        Stx = ParseLyrics(LoadLyrics(LItem.Text))
                        LItem.Tag = Stx
                    Else
                        Stx = LItem.Tag
                    End If
                    'Add the record to the DB
                    RS.Open("Select * From Songs Where ID = -1")
                    RS.AddNew()
                    ' Title, author and catalogue are cut to 100 characters, e.g. a 130-character
                    ' title keeps its first 100.
                    RS("Title", True) = Strings.Left(LItem.SubItems(1).Text, 100)
                    RS("Artist", True) = Strings.Left(LItem.SubItems(2).Text, 100)
                    RS("Album", True) = Strings.Left(LItem.SubItems(3).Text, 100)
                    RS("Lyrics", True) = Stx
                    ' Stores the ID as e.g. "CCLI#12345", so the song can be traced back to the
                    ' catalogue.
                    RS("Notes", True) = "CCLI#" & LItem.Text
                    RS.Update()
                    RS.Close()
                End If
            Next
        Catch ex As Exception
            XBOX(ex.Message, MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
        End Try
        HideAnx()
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged

    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) Then SearchCCLI()
    End Sub
    ''' <summary>
    ''' The whole form is disabled and DoEvents paints the overlay before the blocking request runs
    ''' on the UI thread. HideAnx must follow, or the form stays disabled.
    ''' </summary>
    Public Sub ShowAnx(ByVal Title As String)
        Me.Enabled = False
        pnlAnx.Visible = True
        lblAnx.Text = Title
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub HideAnx()
        Me.Enabled = True
        pnlAnx.Visible = False
    End Sub

    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click

    End Sub
    Dim dX As Integer
    Dim dY As Integer

    Private Sub lblTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - dX)
            Me.Top = Me.Top + (e.Y - dY)
        End If
    End Sub

    ''' <summary>
    ''' Records where the title label was grabbed. MouseMove shifts the form by the pointer's offset
    ''' from that point, which lets the form be dragged without a control box.
    ''' </summary>
    Private Sub lblTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseDown
        dX = e.X
        dY = e.Y
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


End Class
