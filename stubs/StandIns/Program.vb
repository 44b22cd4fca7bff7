' Stand-ins for the web services that the program talks to, each on 127.0.0.1:
'   StandIns.exe songs PORT CATALOGUE         the online song service: login, search and lyrics
'   StandIns.exe updates PORT FOLDER [FOLDER]  an HTTP proxy that answers every GET from the folders
Module Program
    Sub Main(ByVal Args() As String)
        Dim Site As Func(Of HttpRequest, HttpResponse)
        If Args(0) = "songs" Then
            Site = AddressOf New SongService(Args(2)).Answer
        Else
            Site = AddressOf New UpdateProxy(Args.Skip(2).ToArray).Answer
        End If
        Dim Server As New HttpServer(CInt(Args(1)), Site)
        Console.WriteLine(Args(0) & " stand-in on http://127.0.0.1:" & Server.Port)
        Server.Run()
    End Sub
End Module

Public Class HttpRequest
    Public Method As String
    Public Path As String
    Public Query As New Specialized.NameValueCollection
    Public Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Form As New Specialized.NameValueCollection
End Class

Public Class HttpResponse
    Public Status As String = "200 OK"
    Public Body() As Byte = {}
    Public Cookie As String

    Public Sub New(ByVal Html As String)
        Body = Text.Encoding.UTF8.GetBytes(Html)
    End Sub

    Public Sub New(ByVal Status As String, ByVal Body() As Byte)
        Me.Status = Status
        Me.Body = Body
    End Sub
End Class

''' <summary>
''' A plain HTTP/1.1 server on 127.0.0.1 that answers each request with the site's page and closes
''' the connection. A request line may carry an absolute address, as a proxy is sent.
''' </summary>
Public Class HttpServer
    Private ReadOnly Listener As Net.Sockets.TcpListener
    Private ReadOnly Site As Func(Of HttpRequest, HttpResponse)

    Public Sub New(ByVal Port As Integer, ByVal Site As Func(Of HttpRequest, HttpResponse))
        Me.Site = Site
        Listener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
        Listener.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Public Sub Run()
        Do
            Dim Client As Net.Sockets.TcpClient
            Try
                Client = Listener.AcceptTcpClient()
            Catch ex As Net.Sockets.SocketException
                Exit Sub
            End Try
            Dim Worker As New Threading.Thread(Sub() Serve(Client))
            Worker.IsBackground = True
            Worker.Start()
        Loop
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Shared Function ReadLine(ByVal S As IO.Stream) As String
        Dim Line As New Text.StringBuilder
        Dim B As Integer = S.ReadByte()
        Do While B >= 0 AndAlso B <> 10
            If B <> 13 Then Line.Append(ChrW(B))
            B = S.ReadByte()
        Loop
        Return Line.ToString
    End Function

    Private Sub Serve(ByVal Client As Net.Sockets.TcpClient)
        Using Client
            Dim S As Net.Sockets.NetworkStream = Client.GetStream()
            Dim Request As New HttpRequest
            Dim Parts() As String = ReadLine(S).Split(" "c)
            ' A request line with no target gets no answer here; the connection just closes. An
            ' HTTP server would answer such a malformed request with 400 Bad Request.
            If Parts.Length < 2 Then Exit Sub
            Request.Method = Parts(0)
            Dim Target As String = Parts(1)
            If Target.Contains("://") Then Target = New Uri(Target).PathAndQuery
            Dim Q As Integer = Target.IndexOf("?"c)
            Request.Path = If(Q < 0, Target, Target.Substring(0, Q))
            If Q >= 0 Then Request.Query = Web.HttpUtility.ParseQueryString(Target.Substring(Q + 1))
            Dim Header As String = ReadLine(S)
            Do While Header <> ""
                Dim Colon As Integer = Header.IndexOf(":"c)
                If Colon > 0 Then Request.Headers(Header.Substring(0, Colon).Trim) = Header.Substring(Colon + 1).Trim
                Header = ReadLine(S)
            Loop
            ' Only a Content-Length body is read here. A chunked request body, which an HTTP/1.1
            ' server must accept, counts as no body, so Form stays empty.
            If Request.Headers.ContainsKey("Content-Length") Then
                Dim Body(CInt(Request.Headers("Content-Length")) - 1) As Byte
                Dim Got As Integer = 0
                Do While Got < Body.Length
                    Dim N As Integer = S.Read(Body, Got, Body.Length - Got)
                    If N <= 0 Then Exit Do
                    Got += N
                Loop
                Request.Form = Web.HttpUtility.ParseQueryString(Text.Encoding.UTF8.GetString(Body, 0, Got))
            End If
            Dim Response As HttpResponse = Site(Request)
            Dim Head As String = "HTTP/1.1 " & Response.Status & vbCrLf & "Content-Type: text/html" & vbCrLf & "Content-Length: " & Response.Body.Length & vbCrLf & "Connection: close" & vbCrLf
            If Response.Cookie IsNot Nothing Then Head &= "Set-Cookie: " & Response.Cookie & "; path=/" & vbCrLf
            Dim HeadBytes() As Byte = Text.Encoding.ASCII.GetBytes(Head & vbCrLf)
            S.Write(HeadBytes, 0, HeadBytes.Length)
            S.Write(Response.Body, 0, Response.Body.Length)
        End Using
    End Sub
End Class

''' <summary>
''' The online song service, on its own accounts and catalogue: a tab-separated file of
''' "account ID PASSWORD" and "song ID TITLE AUTHOR COPYRIGHT LYRICS" lines, whose lyrics are lines
''' joined by "|", an empty line between verses; a song without lyrics has none to give.
''' </summary>
Public Class SongService
    Public Const PageSize As Integer = 3
    Private ReadOnly Accounts As New Dictionary(Of String, String)
    Private ReadOnly Songs As New List(Of String())
    Private ReadOnly Sessions As New HashSet(Of String)

    Public Sub New(ByVal Catalogue As String)
        For Each Line As String In IO.File.ReadAllLines(Catalogue)
            Dim F() As String = Line.Split(ControlChars.Tab)
            If F(0) = "account" Then Accounts(F(1)) = F(2)
            If F(0) = "song" Then Songs.Add(F)
        Next
    End Sub

    Private Shared Function Page(ByVal Body As String) As HttpResponse
        Return New HttpResponse("<html><body>" & Body & "</body></html>")
    End Function

    ''' <summary>
    ''' Encodes text for a page, with apostrophes left as they are, as the program reads them.
    ''' </summary>
    Private Shared Function Html(ByVal Text As String) As String
        Return Web.HttpUtility.HtmlEncode(Text).Replace("&#39;", "'")
    End Function

    Private Function LoggedIn(ByVal Request As HttpRequest) As Boolean
        Dim Cookie As String = Nothing
        If Not Request.Headers.TryGetValue("Cookie", Cookie) Then Return False
        SyncLock Sessions
            Return Cookie.Split(";"c).Any(Function(C) Sessions.Contains(C.Trim))
        End SyncLock
    End Function

    Public Function Answer(ByVal Request As HttpRequest) As HttpResponse
        Select Case Request.Path.ToLowerInvariant
            Case "/ccli_services/accounts/login.cfm"
                Dim Password As String = Nothing
                If Accounts.TryGetValue(If(Request.Form("LoginID"), ""), Password) AndAlso Password = Request.Form("password") Then
                    Dim Session As String = "CFID=" & Guid.NewGuid.ToString("N")
                    SyncLock Sessions
                        Sessions.Add(Session)
                    End SyncLock
                    Dim Welcome As HttpResponse = Page("<h1>Resource Menu</h1><p>Welcome, " & Html(Request.Form("LoginID")) & "</p>")
                    Welcome.Cookie = Session
                    Return Welcome
                End If
                Return Page("<h1>Log In</h1><p>The login ID or password is not correct.</p>")
            Case "/ccli_services/songselect/searchresults.cfm"
                If Not LoggedIn(Request) Then Return Page("<h1>Log In</h1><p>Please log in to search.</p>")
                Dim Words() As String = If(Request.Form("search_words"), "").ToLowerInvariant.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim Found As List(Of String()) = Songs.Where(Function(S) Words.Length > 0 AndAlso Words.All(Function(W) (S(2) & " " & S(3)).ToLowerInvariant.Contains(W))).ToList
                If Found.Count = 0 Then Return Page("<p>No Songs Were Found</p>")
                Dim Number As Integer = If(Request.Form("resetPage") = "yes", 1, CInt(Val(Request.Form("SSLSResultspage"))))
                Dim Rows As New Text.StringBuilder("<table>")
                For Each S As String() In Found.Skip((Number - 1) * PageSize).Take(PageSize)
                    Rows.Append("<tr><td><a href=""dsp_SongDetail.cfm?song_id=" & S(1) & """>" & Html(S(2)) & "</a></td><td nowrap>" & Html(S(3)) & "</td><td nowrap>" & Html(S(4)) & "</td></tr>")
                Next
                Return Page(Rows.ToString & "</table><p>Page " & Number & " of " & Math.Ceiling(Found.Count / PageSize) & "</p>")
            Case "/ccli_services/songselect/dsp_songdetail.cfm"
                If Not LoggedIn(Request) Then Return Page("<h1>Log In</h1><p>Please log in to see lyrics.</p>")
                Dim Song As String() = Songs.FirstOrDefault(Function(S) S(1) = Request.Query("song_id"))
                If Song Is Nothing OrElse Song.Length < 6 OrElse Song(5) = "" Then Return Page("<table><tr><td>Song Details</td></tr></table><p>Lyrics for this song are unavailable at this time.</p>")
                Dim Lyrics As String = String.Join("", Song(5).Split("|"c).Select(Function(L) "<p>" & If(L = "", "&nbsp;", Html(L)) & "</p>"))
                Return Page("<table><tr><td>" & Html(Song(2)) & "</td></tr></table><table><tr><td><div class=""LyricContent"">" & Lyrics & "</div></td></tr></table>")
        End Select
        Return New HttpResponse("404 Not Found", Text.Encoding.ASCII.GetBytes("Not Found"))
    End Function
End Class

''' <summary>
''' Answers every GET, whatever its host, with the file of the same name from the first folder that
''' holds one, as the update site would.
''' </summary>
Public Class UpdateProxy
    Private ReadOnly Folders() As String

    Public Sub New(ByVal Folders() As String)
        Me.Folders = Folders
    End Sub

    Public Function Answer(ByVal Request As HttpRequest) As HttpResponse
        Dim Name As String = IO.Path.GetFileName(Request.Path)
        For Each Folder As String In Folders
            Dim FName As String = IO.Path.Combine(Folder, Name)
            If Name <> "" AndAlso IO.File.Exists(FName) Then Return New HttpResponse("200 OK", IO.File.ReadAllBytes(FName))
        Next
        Return New HttpResponse("404 Not Found", Text.Encoding.ASCII.GetBytes("Not Found"))
    End Function
End Class
