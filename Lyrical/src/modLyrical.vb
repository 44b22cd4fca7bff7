''' <summary>
''' Module-level state and helpers shared across the program: per-section settings files, window
''' placement, web fetch and self-update, HTML and RTF text handling, short key and date encodings,
''' song import and export, embedded resources, and background layout for the preview forms. Every
''' database call here builds a clsSQLRecordset on the shared MyCon, so MyCon must be open before
''' clsSong.Load, Save, ExportData or ImportData run. Lyrical must also be set before import or
''' export, because both write progress into its title. Settings values pass through GetSettingFile
''' and SaveSettingFile, which the value and position helpers wrap. clsSong holds one row of the
''' Songs table and raises Changed on most edits, and clsANX is a small progress window built in
''' code.
''' </summary>
Module modLyrical

    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias _
          "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As _
          Long) As Long
    ''' <summary>
    ''' Size of the space-filled buffer that GetWindowsDir hands to the API.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260

    Public Const MyVersion As String = "2006.08.01A"
    Public Const VersionURL As String = "http://www.songupdates.example/VERSION.txt"
    Public Const UpdateURL1 = "http://www.songupdates.example/Lyrical.exe"
    Public Const UpdateURL2 = "http://www.songupdates.example/Slider.dll"
    Public Const UpdateURL3 = "http://www.songupdates.example/RTFEditControl.dll"
    Public Const UpdateURL4 = "http://www.songupdates.example/lame.exe"

    Public Const DictionaryURL As String = "http://dictionary.reference.com/search?q="
    Public IsReg As Boolean
    Public GuidVal As String
    Public DBName As String = "Lyrical.LYR"
    ''' <summary>
    ''' Every clsSQLRecordset created in this module is built on this connection.
    ''' </summary>
    Public MyCon As Mono.Data.Sqlite.SqliteConnection

    Public CurCharPos As Integer
    Public CurStopIndex As Integer

    Public UpperBound As Single
    Public LowerBound As Single
    Public Lyrical As frmLyrical
    Public WithEvents curSong As New clsSong
    Public Linked As Boolean = True
    Public IsADMIN As Boolean = False
    Public InEdit As Boolean

    ''' <summary>
    ''' Each call rereads and rewrites the whole Section.ini file in the current directory, so
    ''' saving four keys means four full reads and four full writes. DELIMETER separates key from
    ''' value on each line. The default Chr(18) is a control character that ordinary values are
    ''' unlikely to contain.
    ''' </summary>
    Public Sub SaveSettingValue(ByVal Section As String, ByVal Key As String, ByVal Value As String, Optional ByVal DELIMETER As String = Chr(18))
        Dim FName As String = Section + ".ini"
        Dim clsSettings As clsVarList = GetSettingFile(FName, DELIMETER)
        Try
            ' The indexer is tried first to overwrite an existing key; if it throws, the key is
            ' treated as missing and added.
            clsSettings(Key, "") = Value
        Catch

            clsSettings.Add(Key, Value)
        End Try
        SaveSettingFile(FName, clsSettings, DELIMETER)
    End Sub

    ''' <summary>
    ''' A failed lookup is swallowed and leaves RetVal as Nothing, which compares equal to "", so a
    ''' missing key and a key stored as an empty string both return DefaultValue.
    ''' </summary>
    Public Function GetSettingValue(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "", Optional ByVal DELIMETER As String = Chr(18)) As String
        Dim FName As String = Section + ".ini"
        Dim RetVal As String
        Dim clsSettings As clsVarList = GetSettingFile(FName, DELIMETER)
        Try
            RetVal = clsSettings(Key, "")
        Catch

        End Try
        If RetVal = "" Then
            Return DefaultValue
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' The old file is deleted first, and a missing file is ignored. WriteLine wraps each line in
    ''' quotes so that Input in GetSettingFile reads it back as one field, commas included. Write
    ''' errors are swallowed, so a failure partway leaves a shortened file.
    ''' </summary>
    Public Sub SaveSettingFile(ByVal FileName As String, ByVal Values As clsVarList, ByVal DELIMETER As String)
        Try
            Kill(FileName)
        Catch ex As Exception

        End Try
        Dim I As Integer
        Dim iFile As Integer = FreeFile()
        Try
            FileOpen(iFile, FileName, OpenMode.Output)
            For I = 0 To Values.Count - 1
                WriteLine(iFile, Values.Name(I) + DELIMETER + CStr(Values(I, "")))
            Next I
        Catch ex As Exception

        End Try
        Try
            FileClose(iFile)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A file that cannot be opened yields an empty list rather than an error.
    ''' </summary>
    Public Function GetSettingFile(ByVal FileName As String, ByVal DELIMETER As String) As clsVarList
        Dim retVal As New clsVarList(True)
        Dim iFile As Integer = FreeFile()
        Dim LineVal As String
        Dim theArr() As String
        Try
            FileOpen(iFile, FileName, OpenMode.Input)
        Catch ex As Exception
            Return retVal
        End Try
        Do While Not EOF(iFile)
            Input(iFile, LineVal)
            Try
                ' Only the first character of DELIMETER is used. A value containing the delimiter
                ' is cut at it, and a line without one throws on theArr(1) and is skipped.
                theArr = LineVal.Split(CChar(DELIMETER))
                retVal.Add(theArr(0), theArr(1))
            Catch

            End Try
        Loop
        Try
            FileClose(iFile)
        Catch

        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' O is late-bound, so any object with Name, Left, Top, Width and Height works. The bounds go
    ''' under a section named after the object.
    ''' </summary>
    Function SaveObjPos(ByVal O As Object, Optional ByVal Name As String = "")
        If Name = "" Then Name = CStr(O.Name)
        SaveSettingValue(Name, "LEFT", CStr(O.Left))
        SaveSettingValue(Name, "TOP", CStr(O.Top))
        SaveSettingValue(Name, "WIDTH", CStr(O.Width))
        SaveSettingValue(Name, "HEIGHT", CStr(O.Height))
    End Function

    ''' <summary>
    ''' The object's current values serve as defaults, so a missing key leaves that property
    ''' unchanged. The stored strings are converted to the property types at run time.
    ''' </summary>
    Function LoadObjPos(ByVal O As Object, Optional ByVal Name As String = "")
        If Name = "" Then Name = CStr(O.Name)
        O.Left = GetSettingValue(Name, "LEFT", CStr(O.Left))
        O.Top = GetSettingValue(Name, "TOP", CStr(O.Top))
        O.Width = GetSettingValue(Name, "WIDTH", CStr(O.Width))
        O.Height = GetSettingValue(Name, "HEIGHT", CStr(O.Height))
    End Function

    Public Function GetScreenDims(ByVal F As Form, ByVal IsMain As Boolean) As Rectangle
        Dim TmpRECT As Rectangle = Screen.GetBounds(F)
        Dim R As Rectangle

        ' Height over width decides the split. A 1080x1920 portrait screen (about 1.78) gives the
        ' main window the top 1080x960 and the other window the bottom half. A 2560x1024 screen
        ' (exactly 0.4) splits into two 1280-wide halves, left and right. A 1920x1080 screen
        ' (0.5625) falls through, and both windows get the whole screen.
        Dim Ratio As Double = TmpRECT.Height / TmpRECT.Width
        If Ratio >= 1 Then
            If IsMain Then
                R = New Rectangle(0, 0, TmpRECT.Width, CInt(TmpRECT.Height / 2))
                Return R
            Else
                R = New Rectangle(0, CInt(TmpRECT.Height / 2), TmpRECT.Width, CInt(TmpRECT.Height / 2))
                Return R
            End If
        ElseIf Ratio <= 0.4 Then
            If IsMain Then
                R = New Rectangle(0, 0, CInt(TmpRECT.Width / 2), TmpRECT.Height)
                Return R
            Else
                R = New Rectangle(CInt(TmpRECT.Width / 2), 0, CInt(TmpRECT.Width / 2), TmpRECT.Height)
                Return R
            End If
        Else
            Return TmpRECT
        End If
    End Function

    ''' <summary>
    ''' Any failure to open or read the URL gives "".
    ''' </summary>
    Public Function URLToString(ByVal URL As String) As String
        Dim Client As New System.Net.WebClient
        Dim S As System.IO.Stream
        Dim RV As String
        Try
            S = Client.OpenRead(URL)
            RV = (New System.IO.StreamReader(S)).ReadToEnd
            S.Close()
        Catch
            RV = ""
        End Try

        Client.Dispose()
        Return RV
    End Function

    Public Function DownloadFile(ByVal URL As String, ByVal NewName As String)
        Dim Client As New System.Net.WebClient
        Try
            Client.DownloadFile(URL, NewName)
        Catch

        End Try
        Client.Dispose()
    End Function

    ''' <summary>
    ''' The two version strings are compared as text, character by character, so the result only
    ''' orders versions while both strings share one fixed-width layout. A failed fetch returns "",
    ''' and no nonempty string is less than "", so an unreachable server reports no update.
    ''' </summary>
    Public Function CheckUpdate() As Boolean
        Dim Web As String = URLToString(VersionURL)
        If MyVersion < Web Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes two batch files into the current directory and ends the process. It expects
    ''' Lyrical.new and the other .new files to be present already.
    ''' </summary>
    Public Function DoUpdate()
        Dim I As Integer = FreeFile()
        FileOpen(I, "RunMe.bat", OpenMode.Output)
        ' Print adds no line terminator, so RunMe.bat holds just this one command.
        Print(I, "Update.bat")
        FileClose(I)

        FileOpen(I, "Update.bat", OpenMode.Output)
        PrintLine(I, "echo off")
        ' The prompt holds back the copies until the user presses Enter, giving this process time
        ' to exit so that its files are no longer in use.
        PrintLine(I, "set /p choice=Press enter to continue.")
        PrintLine(I, "Copy Lyrical.new Lyrical.exe")
        PrintLine(I, "Copy Slider.new Slider.dll")
        PrintLine(I, "Copy RTFEditControl.new RTFEditControl.dll")
        PrintLine(I, "Copy lame.new lame.exe")
        PrintLine(I, "Start Lyrical.exe")
        FileClose(I)

        ' Shell returns without waiting, and the End that follows stops this process at once,
        ' skipping normal form shutdown.
        Shell(Application.StartupPath + "\RunMe.bat", AppWinStyle.MaximizedFocus)
        End
    End Function

    ''' <summary>
    ''' Downloads only when the file is missing. Download errors are swallowed, so the file can
    ''' still be absent afterwards.
    ''' </summary>
    Public Function CheckFile(ByVal FName As String, ByVal URL As String)
        If Not IO.File.Exists(FName) Then
            DownloadFile(URL, FName)
        End If
    End Function

    ''' <summary>
    ''' Example: "x&amp;nbsp;&lt;b&gt;y&lt;/b&gt;&lt;/p&gt;" becomes "x &lt;b&gt;y&lt;/b&gt;" plus a
    ''' newline after the replacements, then "x y" plus a newline once the tags are dropped, and "x
    ''' y" after Trim.
    ''' </summary>
    Function FixHTML(ByVal S As String) As String
        Dim X As Integer
        Dim Y As String
        Dim L As Integer
        Dim RV As String = ""

        ' Entities are decoded before tags are stripped. Only the listed entities are handled; any
        ' others pass through literally.
        S = S.Replace("%20", " ")
        S = S.Replace("&nbsp;", " ")
        S = S.Replace("&egrave;", "è")
        S = S.Replace("&#8217;", "'")
        S = S.Replace("&#8220;", Chr(147))
        S = S.Replace("&#8221;", Chr(148))
        S = S.Replace("&#8212;", "-")

        S = S.Replace("</p>", vbNewLine)
        S = S.Replace("</P>", vbNewLine)
        ' At a '<', X jumps to the next '>' and the loop's Next steps past it, so the whole tag is
        ' skipped.
        For X = 0 To S.Length - 1
            Y = S.Substring(X, 1)
            If Y = "<" Then
                X = S.IndexOf(">", X)
                ' A tag left open runs to the end.
                If X = -1 Then Exit For
            Else
                RV += Y
            End If
        Next
        RV = RV.Replace(vbTab, "")
        Return RV.Trim
    End Function

    ''' <summary>
    ''' Any read error, such as a missing file, gives "".
    ''' </summary>
    Public Function GetFileAsString(ByVal FName As String) As String
        Dim L As Long
        Dim RV As String
        Dim I As Integer
        Try
            ' Read with the encoding that Print writes, so characters past 127 come back as written.
            RV = IO.File.ReadAllText(FName, System.Text.Encoding.Default)
        Catch ex As Exception
            Return ""
        End Try
        Return RV
    End Function

    Public Function GetWindowsDir() As String
        Dim RetVal As String
        Dim X As Long
        Dim NSize As Long = 500
        RetVal = Space(MAX_PATH)
        ' The API returns the count of characters it wrote, and Left cuts the space-filled buffer
        ' to that length. A return of 0 gives "".
        X = GetWindowsDirectory(RetVal, NSize)
        RetVal = Left(RetVal, CInt(X))
        Return RetVal
    End Function

    ''' <summary>
    ''' Each overlapping pair of digits in the yyyyMMdd text becomes one character, 100 plus the
    ''' pair's value, so eight digits give seven characters. For example, the pair "19" becomes
    ''' Chr(119). Codes above 127 go through the ANSI code page.
    ''' </summary>
    Function DateEncrypt(ByVal D As Date) As String
        Dim tmpVal As String
        Dim X As Integer
        Dim RV As String
        tmpVal = Format(D, "yyyyMMdd")
        For X = 0 To tmpVal.Length - 2
            RV += Chr(100 + CDbl(tmpVal.Substring(X, 2)))
        Next
        Return RV
    End Function

    ''' <summary>
    ''' Each character code lies between 100 and 199, so its middle digit is the first digit of its
    ''' pair: Asc gives 119, and "119" yields "1". Seven characters give seven digits.
    ''' </summary>
    Function DateDecrypt(ByVal O As String) As Date
        Dim X As Integer
        Dim TmpVal As String
        For X = 0 To O.Length - 1
            TmpVal += Asc(O.Substring(X, 1)).ToString.Substring(1, 1)
        Next
        ' After the loop X equals O.Length, so X - 1 is the last character. Its final digit
        ' supplies the eighth digit, for example the "9" of 119.
        TmpVal += Asc(O.Substring(X - 1, 1)).ToString.Substring(2, 1)

        ' The digits are rearranged as MM/dd/yyyy for CDate, which reads them in the current
        ' culture's date order.
        Return CDate(TmpVal.Substring(4, 2) + "/" + TmpVal.Substring(6, 2) + "/" + (TmpVal.Substring(0, 4)))
    End Function

    ''' <summary>
    ''' GUIDKey is the function's own return variable and is built up through the Foo label. Hyphens
    ''' are removed and each pair of hex digits is read as a byte. For example, "1F" is 31, which is
    ''' raised by 48 to 79 ("O"), and "7B" is 123, which is lowered by 74 to 49 ("1").
    ''' </summary>
    Public Function GUIDKey(ByVal G As String) As String
        Dim Chr1, I As Integer, Hexs, Gotchas As String
        G = G.Replace("-", "")
        For I = 0 To G.Length - 1 Step 2
            Chr1 = CInt(Val("&H" + G.Substring(I, 2)))
            If Chr1 < 48 Then
                Chr1 += 48
            End If
            If Chr1 > 122 Then
                Chr1 -= 74
            End If
            Gotchas += Chr(Chr1)
        Next
        ' The GoTo chain keeps only digits and ASCII letters. A value such as 91 ("[") that falls
        ' between the ranges jumps to Bar and is dropped.
        For I = 0 To Gotchas.Length - 1
            Dim s As Integer = Asc(Gotchas.Substring(I, 1))
            If s >= 48 AndAlso s <= 57 Then GoTo Foo
            If s >= 65 AndAlso s <= 90 Then GoTo Foo
            If s >= 97 AndAlso s <= 122 Then GoTo Foo
            GoTo Bar
Foo:        GUIDKey += Gotchas.Substring(I, 1)
Bar:
        Next
        ' Doubling repeats the kept text: "aB3" grows to 6 and then 12 characters, and Left keeps
        ' "aB3aB3aB".
        Do While GUIDKey.Length < 8
            GUIDKey += GUIDKey
        Loop
        Return Left(GUIDKey, 8)
    End Function

    ''' <summary>
    ''' RKey prepends each character's decimal code, so the codes appear in reverse character order
    ''' with their own digits in order. Two-digit windows are then read from index 1 in steps of 2.
    ''' For "AB", RKey is "6665" and the one window is "66", which falls in "65".."90" and yields
    ''' "B". The range tests compare text, not numbers. The result goes out through the function
    ''' name.
    ''' </summary>
    Public Function RegKeyVal(ByVal K As String) As String
        Dim RValue, RKey, RS, RI As String, I As Integer, Z As Integer
        For I = 0 To K.Length - 1
            RKey = Asc(K.Substring(I, 1)) & RKey
        Next
        For I = 1 To RKey.Length - 3 Step 2
            RS = RKey.Substring(I, 2)
            If RS >= "48" AndAlso RS <= "57" Then GoTo Foo
            If RS >= "65" AndAlso RS <= "90" Then GoTo Foo
            If RS >= "97" AndAlso RS <= "122" Then GoTo Foo
            GoTo Bar
' A window that passes is turned back into the character with that code.
Foo:        RegKeyVal += Chr(CInt(RKey.Substring(I, 2)))
            GoTo Nxt
' A window that fails is replaced by Chr(65 + I), so the substitute depends on its position.
Bar:        RegKeyVal += Chr(65 + I)
Nxt:
        Next
    End Function

    ''' <summary>
    ''' Manifest resource names are the assembly name, a dot and FName, so FName must include any
    ''' folder prefix that is part of the resource name.
    ''' </summary>
    Public Function GetEmbeddedString(ByVal FName As String) As String
        Dim A As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim AName As String = A.GetName.Name.ToString
        Dim S As System.IO.Stream = A.GetManifestResourceStream(AName & "." & FName)
        GetEmbeddedString = (New System.IO.StreamReader(S)).ReadToEnd
    End Function

    ''' <summary>
    ''' Copies the resource's bytes out to a file named FName, relative to the current directory.
    ''' </summary>
    Public Sub WriteEmbeddedFile(ByVal FName As String)
        Dim A As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim AName As String = A.GetName.Name.ToString
        Dim S As System.IO.Stream = A.GetManifestResourceStream(AName & "." & FName)
        Dim B(CInt(S.Length) - 1) As Byte
        Dim I As Integer
        S.Read(B, 0, CInt(S.Length))
        I = FreeFile()
        FileOpen(I, FName, OpenMode.Binary)
        FilePut(I, B)
        FileClose(I)
        S.Close()
    End Sub

    Public Function GetEmbeddedIcon(ByVal ImageName As String) As Icon
        Dim A As Reflection.Assembly
        A = Reflection.Assembly.GetExecutingAssembly
        Dim AName As String = A.GetName.Name.ToString
        Dim S As System.IO.Stream = A.GetManifestResourceStream(AName & "." & ImageName)
        Return New Icon(S)
    End Function

    ''' <summary>
    ''' The Bitmap keeps reading from its source stream, so the stream is left open for as long as
    ''' the image exists.
    ''' </summary>
    Public Function GetEmbeddedImage(ByVal ImageName As String) As Image
        Dim A As Reflection.Assembly
        A = Reflection.Assembly.GetExecutingAssembly
        Dim AName As String = A.GetName.Name.ToString
        Dim S As System.IO.Stream = A.GetManifestResourceStream(AName & "." & ImageName)
        Return New Bitmap(S)
    End Function

    ''' <summary>
    ''' Each character becomes its decimal code written backwards, and Chr(17) separates the
    ''' characters: "Hi" gives "27", Chr(17), "501". The output holds only digits and Chr(17), so it
    ''' can never contain the Chr(18) and Chr(19) separators that ExportData uses. A null or blank
    ''' input gives "".
    ''' </summary>
    Public Function JunkText(ByVal S As String) As String
        Dim X As Integer
        Dim RV As String
        If S Is Nothing Then Return ""
        If S.Trim = "" Then Return ""
        For X = 0 To S.Length - 1
            RV += Reverse(CStr(Asc(S.Substring(X, 1)))) + Chr(17)
        Next
        ' Drops the trailing Chr(17).
        Return RV.Substring(0, RV.Length - 1)
    End Function

    ''' <summary>
    ''' Inverse of JunkText: "501" is reversed to 105, which gives "i". The final Trim also removes
    ''' any spaces that began or ended the original text.
    ''' </summary>
    Public Function UnJunkText(ByVal S As String) As String
        Dim A() As String = S.Split(Chr(17))
        Dim X As Integer
        Dim RV As String
        If A.Length = 0 OrElse S = "" Then Return ""
        For X = 0 To A.Length - 1
            RV += Chr(CInt(Reverse(A(X))))
        Next
        Return RV.Trim
    End Function

    ''' <summary>
    ''' Builds the result by putting each character in front of the ones before it. An empty input
    ''' returns Nothing rather than "".
    ''' </summary>
    Public Function Reverse(ByVal S As String) As String
        Dim X As Integer
        Dim RV As String
        For X = 0 To S.Length - 1
            RV = S.Substring(X, 1) + RV
        Next
        Return RV
    End Function

    ''' <summary>
    ''' SQL must return Title, Artist, Album, Lyrics and Notes. Each row is written as Chr(19)
    ''' followed by the five JunkText fields joined by Chr(18), with no line breaks, which is the
    ''' layout that ImportData splits.
    ''' </summary>
    Public Sub ExportData(ByVal SQL As String, ByVal FName As String)
        Dim X As Integer
        Dim O As New clsSQLRecordset(MyCon)
        Lyrical.Cursor = Cursors.WaitCursor
        O.Open(SQL)
        Dim Y As Integer = FreeFile()
        FileOpen(Y, FName, OpenMode.Output)
        Dim RV, FV As Integer
        FV = O.RowCount
        RV = 1
        Do While Not O.EOF
            Lyrical.Text = "Exporting: " + CStr(RV) + "/" + CStr(FV)
            ' DoEvents lets the main form repaint its progress title during the loop.
            Application.DoEvents()
            RV += 1
            Print(Y, Chr(19) + JunkText(CStr(O("Title", True))) + Chr(18) + JunkText(CStr(O("Artist", True))) + Chr(18) + JunkText(CStr(O("Album", True))) + Chr(18) + JunkText(CStr(O("Lyrics", True))) + Chr(18) + JunkText(CStr(O("Notes", True))))
            O.MoveNext()
        Loop
        O.Close()
        ' FileClose with no argument closes every file open through the VB file functions, not
        ' only Y.
        FileClose()
        Lyrical.Cursor = Cursors.Default
        Lyrical.Text = "LYRICAL    ver: " + MyVersion
        XBOX("Export Complete", MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
    End Sub

    ''' <summary>
    ''' Text before the first Chr(19) is normally empty, so the loop starts at element 1. Each
    ''' record is added as a new row whose ID the database assigns, so importing the same file twice
    ''' duplicates the songs. A record with fewer than five fields throws on T(4).
    ''' </summary>
    Public Sub ImportData(ByVal FName As String)
        Dim X, LL As Integer
        Dim S As String = GetFileAsString(FName)
        Dim A() As String = S.Split(Chr(19))
        LL = A.Length
        Dim O As New clsSQLRecordset(MyCon)
        Dim T() As String
        For X = 1 To LL - 1
            Lyrical.Text = "Importing: " + CStr(X) + "/" + CStr(LL)
            Application.DoEvents()
            T = A(X).Split(Chr(18))
            ' ID = -1 matches no row and gives an empty recordset to append to.
            O.Open("Select * From Songs Where ID = -1")
            O.AddNew()
            O("Title", True) = UnJunkText(T(0))
            O("Artist", True) = UnJunkText(T(1))
            O("Album", True) = UnJunkText(T(2))
            O("Lyrics", True) = UnJunkText(T(3))
            O("Notes", True) = UnJunkText(T(4))
            O.Update()
            O.Close()
        Next
        Lyrical.Text = "LYRICAL    ver: " + MyVersion
        XBOX("Import Complete", MsgBoxStyle.OkOnly, "", "YES", "NO", "OK", "CANCEL")
    End Sub

    Public Function PrevInstance() As Boolean
        ' The returned array includes this process, so an upper bound above 0 means at least two
        ' processes share this name.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates each parent folder in turn, then the folder itself. For "D:\a\b", the first
    ''' backslash is skipped because "D:" has only 2 characters, "D:\a" is created at the next
    ''' backslash, and MkDir then creates "D:\a\b".
    ''' </summary>
    Public Sub MakeFolders(ByVal MyPath As String)
        ' Errors from MkDir on folders that already exist are ignored, and the loop carries on.
        On Error Resume Next
        Dim X As Integer
        Dim Y As String
        Dim TmpVal As String
        For X = 1 To Len(MyPath)
            Y = Mid$(MyPath, X, 1)
            If Y = "\" And Len(TmpVal) > 3 Then
                MkDir(TmpVal)
                TmpVal = TmpVal + Y
            Else
                TmpVal = TmpVal + Y
            End If
        Next
        MkDir(MyPath)
    End Sub

    Public UseBackground As Boolean
    ''' <summary>
    ''' Settings file, delimited by "|", that LoadBackground reads. It holds BACKGROUND, TOP,
    ''' HEIGHT, LEFT and WIDTH.
    ''' </summary>
    Public BackFile As String

    ''' <summary>
    ''' Source image for LoadBackground; it must be loaded before that call.
    ''' </summary>
    Public BackIMG As Bitmap
    Public rtfTOP As Single = 0.0!
    Public rtfWIDTH As Single = 1.0!

    ''' <summary>
    ''' Lays the form out in three bands. The whole image is stretched across pnlback, a top panel
    ''' shows the image's top TOP fraction, a bottom panel shows its bottom fraction, and rtfPreview
    ''' sits in the middle band. With TOP 0.2 and HEIGHT 0.6 on a 500-pixel panel and a 1000-pixel
    ''' image, each outer panel is 100 high and draws source rows 0 to 200 and 800 to 1000.
    ''' </summary>
    Public Sub LoadBackground(ByVal FRM As frmPreview)
        FRM.ClearBackground(False)
        Dim CT As clsVarList = GetSettingFile(BackFile, "|")
        ' Fewer than five entries counts as no background, and the form stays cleared.
        If CT.Count < 5 Then Exit Sub
        Dim Temp() As String = CStr(CT("BACKGROUND", "")).Split(CChar("-"))

        ' BACKGROUND is stored as "r-g-b".
        FRM.rtfPreview.BackColor = Color.FromArgb(CInt(Temp(0)), CInt(Temp(1)), CInt(Temp(2)))
        FRM.pnlback.BackColor = FRM.rtfPreview.BackColor

        FRM.pnlback.Dock = DockStyle.Fill

        Dim BMP As New Bitmap(FRM.pnlback.Width, FRM.pnlback.Height)
        Dim R1 As New Rectangle(0, 0, FRM.pnlback.Width, FRM.pnlback.Height)
        Dim R2 As New Rectangle(0, 0, BackIMG.Width, BackIMG.Height)
        Dim g As Graphics = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlback.BackgroundImage = BMP

        Dim ptop As Single = CSng(CT("TOP", ""))
        FRM.pnlTOP = New Panel
        FRM.pnlback.Controls.Add(FRM.pnlTOP)
        FRM.pnlTOP.Height = CInt(ptop * FRM.pnlback.Height)
        FRM.pnlTOP.Dock = DockStyle.Top
        ' A TOP of 0 gives a panel with zero height, and the Bitmap constructor rejects zero size.
        BMP = New Bitmap(FRM.pnlTOP.Width, FRM.pnlTOP.Height)
        R1 = New Rectangle(0, 0, BMP.Width, BMP.Height)
        R2 = New Rectangle(0, 0, BackIMG.Width, CInt(BackIMG.Height * ptop))
        g = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlTOP.BackgroundImage = BMP

        ' Fraction of the height left below the text band, 1 - (0.2 + 0.6) = 0.2 in the example.
        Dim pHeight As Single = 1.0! - (CSng(CT("TOP", "")) + CSng(CT("HEIGHT", "")))

        FRM.pnlBOTTOM = New Panel
        FRM.pnlback.Controls.Add(FRM.pnlBOTTOM)
        FRM.pnlBOTTOM.Height = CInt(FRM.pnlback.Height * pHeight)
        FRM.pnlBOTTOM.Dock = DockStyle.Bottom
        BMP = New Bitmap(FRM.pnlBOTTOM.Width, FRM.pnlBOTTOM.Height)
        R1 = New Rectangle(0, 0, BMP.Width, BMP.Height)
        ' The source strip starts at (1 - pHeight) of the image height, so the bottom panel shows
        ' the image's own bottom band.
        R2 = New Rectangle(0, CInt(BackIMG.Height * (1.0! - pHeight)), BackIMG.Width, CInt(BackIMG.Height * pHeight))
        g = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlBOTTOM.BackgroundImage = BMP

        ' LEFT and WIDTH are fractions of the panel width.
        FRM.rtfPreview.Left = CInt(FRM.pnlback.Width * CSng(CT("LEFT", "")))
        rtfTOP = CSng(CT("TOP", ""))
        FRM.rtfPreview.Width = CInt(CSng(CT("WIDTH", "")) * FRM.pnlback.Width)
        FRM.rtfPreview.SendToBack()
        FRM.CalcPreviewSize()
        FRM.Refresh()
    End Sub

    ''' <summary>
    ''' Repeats the frmPreview overload step for step, so layout changes must be made in both.
    ''' </summary>
    Public Sub LoadBackground(ByVal FRM As frmLyrical)
        FRM.ClearBackground(False)
        Dim CT As clsVarList = GetSettingFile(BackFile, "|")
        If CT.Count < 5 Then Exit Sub
        Dim Temp() As String = CStr(CT("BACKGROUND", "")).Split(CChar("-"))

        FRM.rtfPreview.BackColor = Color.FromArgb(CInt(Temp(0)), CInt(Temp(1)), CInt(Temp(2)))
        FRM.pnlback.BackColor = FRM.rtfPreview.BackColor

        FRM.pnlback.Dock = DockStyle.Fill

        Dim BMP As New Bitmap(FRM.pnlback.Width, FRM.pnlback.Height)
        Dim R1 As New Rectangle(0, 0, FRM.pnlback.Width, FRM.pnlback.Height)
        Dim R2 As New Rectangle(0, 0, BackIMG.Width, BackIMG.Height)
        Dim g As Graphics = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlback.BackgroundImage = BMP

        Dim ptop As Single = CSng(CT("TOP", ""))
        FRM.pnlTop = New Panel
        FRM.pnlback.Controls.Add(FRM.pnlTop)
        FRM.pnlTop.Height = CInt(ptop * FRM.pnlback.Height)
        FRM.pnlTop.Dock = DockStyle.Top
        BMP = New Bitmap(FRM.pnlTop.Width, FRM.pnlTop.Height)
        R1 = New Rectangle(0, 0, BMP.Width, BMP.Height)
        R2 = New Rectangle(0, 0, BackIMG.Width, CInt(BackIMG.Height * ptop))
        g = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlTop.BackgroundImage = BMP

        Dim pHeight As Single = 1.0! - (CSng(CT("TOP", "")) + CSng(CT("HEIGHT", "")))

        FRM.pnlBOTTOM = New Panel
        FRM.pnlback.Controls.Add(FRM.pnlBOTTOM)
        FRM.pnlBOTTOM.Height = CInt(FRM.pnlback.Height * pHeight)
        FRM.pnlBOTTOM.Dock = DockStyle.Bottom
        BMP = New Bitmap(FRM.pnlBOTTOM.Width, FRM.pnlBOTTOM.Height)
        R1 = New Rectangle(0, 0, BMP.Width, BMP.Height)
        R2 = New Rectangle(0, CInt(BackIMG.Height * (1.0! - pHeight)), BackIMG.Width, CInt(BackIMG.Height * pHeight))
        g = Graphics.FromImage(BMP)
        g.DrawImage(BackIMG, R1, R2, GraphicsUnit.Pixel)
        g.Dispose()
        FRM.pnlBOTTOM.BackgroundImage = BMP

        FRM.rtfPreview.Left = CInt(FRM.pnlback.Width * CSng(CT("LEFT", "")))
        rtfTOP = CSng(CT("TOP", ""))
        FRM.rtfPreview.Width = CInt(CSng(CT("WIDTH", "")) * FRM.pnlback.Width)
        FRM.rtfPreview.SendToBack()
        FRM.CalcPreviewSize()
        FRM.Refresh()
    End Sub

    ''' <summary>
    ''' Imports every file in a fixed folder as a new song. Each file's RTF is restyled to white
    ''' 16-point Arial on black before saving, and the album is fixed.
    ''' </summary>
    Public Sub GetNCFPPT()
        Dim SFile As String = Dir("C:\Projects\Dev\Utilities\Lyrical\bin\TORTATIA\RTF\")
        Dim AA As New RTFEditControl.ctlRTFEditor

        Do Until SFile = ""
            Dim ASong As New clsSong
            ASong.Lyrics = GetFileAsString("C:\Projects\Dev\Utilities\Lyrical\bin\TORTATIA\RTF\" + SFile)
            ' A file name with no dot makes Substring throw.
            ASong.Title = SFile.Substring(0, SFile.LastIndexOf("."))
            ASong.Album = "TORTATIA - PPT"
            ' The editor control is used only to restyle the RTF. The restyled text is read back
            ' from it on the save step.
            AA.RTFObject.Rtf = ASong.Lyrics
            AA.RTFObject.SelectAll()
            AA.RTFObject.SelectionFont = New Font("Arial", 16, FontStyle.Regular)
            AA.RTFObject.SelectionColor = Color.White
            ASong.BackColor = Color.Black
            ASong.Lyrics = AA.RTFObject.Rtf
            ' ID is -1 on a new clsSong, so Save creates a fresh row for each file.
            ASong.Save()
            SFile = Dir()
        Loop
    End Sub

    Public Enum TransitionType
        None
        Dissolve
        Pixelate
        Fade
    End Enum

    ''' <summary>
    ''' Searches case-insensitively for "{\colortbl" and returns it through the first "}" after it,
    ''' or "" when there is no table.
    ''' </summary>
    Public Function GetRTFColorTable(ByVal RTF As String) As String
        Dim RS As Integer = RTF.ToLower.IndexOf("{\colortbl")
        If RS = -1 Then Return ""
        Dim RE As Integer = RTF.IndexOf("}", RS)
        Return RTF.Substring(RS, RE - RS + 1)

    End Function

    ''' <summary>
    ''' Replaces the same span that GetRTFColorTable finds. The RTF comes back unchanged when it has
    ''' no table.
    ''' </summary>
    Public Function SetRTFColorTable(ByVal RTF As String, ByVal ColorTable As String) As String
        Dim RS As Integer = RTF.ToLower.IndexOf("{\colortbl")
        If RS = -1 Then Return RTF
        Dim RE As Integer = RTF.IndexOf("}", RS)
        SetRTFColorTable = (RTF.Substring(0, RS) + ColorTable + RTF.Substring(RE + 1))
    End Function

    ''' <summary>
    ''' Splitting on ";" leaves "{\colortbl " first and "}" last, so only the middle entries are
    ''' read. An entry "\red255\green0\blue0" splits on "\" into "", "red255", "green0" and "blue0",
    ''' and the Substring offsets strip each prefix. Each entry must list red, green and blue in
    ''' that order with no spaces.
    ''' </summary>
    Public Function RTFColorTableToArray(ByVal ColorTable As String) As ArrayList
        Dim Arr As String()
        Dim RTFColorArray() As String = ColorTable.Split(";"c)
        Dim I As Integer
        Dim RVal As New ArrayList
        Dim TColor As Color
        For I = 1 To RTFColorArray.Length - 2
            Arr = RTFColorArray(I).Split("\"c)
            TColor = Color.FromArgb(CInt(Arr(1).Substring(3)), CInt(Arr(2).Substring(5)), CInt(Arr(3).Substring(4)))
            RVal.Add(TColor)
        Next
        Return RVal
    End Function

    ''' <summary>
    ''' Each channel is A*(1-Percent) + B*Percent: with A.R 200, B.R 0 and Percent 0.25, red becomes
    ''' 150. A Percent outside 0 to 1 can produce values that FromArgb rejects.
    ''' </summary>
    Public Function BlendColorArray(ByVal AColors As ArrayList, ByVal B As Color, ByVal Percent As Double) As ArrayList
        Dim A As Color
        Dim I As Integer
        Dim RColors As New ArrayList
        For I = 0 To AColors.Count - 1
            A = CType(AColors(I), Color)
            RColors.Add(Color.FromArgb((A.R * (1 - Percent)) + (B.R * Percent), (B.G * Percent) + (A.G * (1 - Percent)), (B.B * Percent) + (A.B * (1 - Percent))))
        Next
        Return RColors
    End Function

    Public Function ColorArrayToRTFColorTable(ByVal Colors As ArrayList) As String
        Dim I As Integer
        ' The leading ";" restores the empty default entry that RTFColorTableToArray skipped, so
        ' the \cf numbers in the text still point at the same colors.
        Dim RVal As String = "{\colortbl ;"
        Dim TColor As Color
        For I = 0 To Colors.Count - 1
            TColor = CType(Colors.Item(I), Color)
            RVal += "\red" + CStr(TColor.R) + "\green" + CStr(TColor.G) + "\blue" + CStr(TColor.B) + ";"
        Next
        RVal += "}"
        Return RVal
    End Function


    ''' <summary>
    ''' One row of Songs. Load and Save map it to and from MyCon, and most property setters raise
    ''' Changed.
    ''' </summary>
    Public Class clsSong
        Public Event Changed()
        Private _Lyrics As String
        Private _BackColor As Color = Color.Black
        ''' <summary>
        ''' -1 marks a song with no row yet; Save creates one.
        ''' </summary>
        Private _ID As Integer = -1
        Private _AutoScroll As Boolean
        Public Artist As String
        Public Album As String
        Public Title As String
        Public Notes As String
        Public PauseLength As Integer = 10

        ''' <summary>
        ''' Slideshow images, keyed by full file path and holding Bitmaps.
        ''' </summary>
        Public Images As New clsVarList(False)
        Public Sub New()
            RaiseEvent Changed()
        End Sub

        ''' <summary>
        ''' When no row matches, the fields keep their defaults.
        ''' </summary>
        Public Sub New(ByVal ID As Integer)
            Load(ID)
        End Sub

        ''' <summary>
        ''' PauseLength and Images keep their values.
        ''' </summary>
        Public Sub Reset()
            _Lyrics = ""
            _BackColor = Color.Black
            _ID = -1
            _AutoScroll = False
            Artist = ""
            Album = ""
            Title = ""
            Notes = ""
            RaiseEvent Changed()
        End Sub
        ''' <summary>
        ''' Path is joined directly to each file name, so it must end with a separator.
        ''' </summary>
        Public Sub LoadImages(ByVal Path As String)
            Dim ANX As New clsANX
            ANX.Show("Loading Slideshow")
            Images = New clsVarList(False)
            ' Assigning through the property raises Changed here and again for each file name
            ' appended.
            Lyrics = ""
            Dim RS As String
            Try
                RS = Dir(Path)
            Catch ex As Exception
                ANX.Dispose()
                Exit Sub
            End Try

            Do Until RS = ""
                ' Only the last four characters are checked, so names such as ".jpeg" are not
                ' matched.
                Select Case Right(RS.ToUpper, 4)
                    Case ".JPG", ".BMP", ".GIF", ".PNG", ".TIF"
                        ' Backslashes are converted to the platform's separator before opening. A
                        ' Bitmap loaded from a file keeps that file open until it is disposed.
                        Images.add(Path + RS, New Bitmap((Path + RS).Replace("\"c, IO.Path.DirectorySeparatorChar)))
                        Lyrics += RS + vbNewLine + vbNewLine
                        ANX.Text = "Loading Slideshow" + vbNewLine + RS
                End Select
                RS = Dir()
            Loop
            ANX.Dispose()
        End Sub

        ''' <summary>
        ''' ImageIndex wraps around and the caller sees the new value: below 0 goes to the last
        ''' image, and past the end goes to 0.
        ''' </summary>
        Public Sub ShowImage(ByRef ImageIndex As Integer, ByVal Obj As Control)
            If Images.Count = 0 Then
                Exit Sub
            End If
            If ImageIndex < 0 Then ImageIndex = Images.Count - 1
            If ImageIndex > Images.Count - 1 Then ImageIndex = 0

            Dim R As Rectangle
            Dim BMP As Bitmap = CType(Images(ImageIndex, ""), Bitmap)
            ' Fits the image inside Obj and centres it. On an 800x600 control, a 1000x500 bitmap
            ' would need 1200 of width at full height, which is too wide, so it is drawn 800x400
            ' at Y 100.
            If Obj.Height * (BMP.Width / BMP.Height) < Obj.Width Then
                R = New Rectangle(0, 0, CInt(Obj.Height * (BMP.Width / BMP.Height)), Obj.Height)
                R.X = CInt(R.X + ((Obj.Width - R.Width) / 2))
            Else
                R = New Rectangle(0, 0, Obj.Width, CInt(Obj.Width * (BMP.Height / BMP.Width)))
                R.Y = CInt(R.Y + ((Obj.Height - R.Height) / 2))
            End If
            ' Drawing through CreateGraphics is not kept, so the next repaint of Obj erases it.
            Dim G As Graphics = Obj.CreateGraphics
            G.Clear(BackColor)
            G.DrawImage(BMP, R)
            G.Dispose()
        End Sub

        Public Sub Load(ByVal ID As Integer)
            Dim RS As New clsSQLRecordset(MyCon)
            Dim RVal As String
            RS.Open("Select * From Songs Where ID = " + CStr(ID))
            If Not RS.EOF Then
                ' A field that fails to convert leaves that member unchanged, and loading carries
                ' on with the next line.
                On Error Resume Next
                _ID = ID
                Artist = CStr(RS("Artist", True))
                Album = CStr(RS("Album", True))
                Title = CStr(RS("Title", True))
                Notes = CStr(RS("Notes", True))
                _Lyrics = CStr(RS("Lyrics", True))
                AutoScroll = CBool(RS("AutoScroll", True))
                PauseLength = CInt(RS("PauseLength", True))
                RVal = CStr(RS("BackColor", True))
                ' BackColor is stored as "r|g|b", the format Save writes.
                Dim Temp() As String = RVal.Split(CChar("|"))
                _BackColor = Color.FromArgb(CInt(Temp(0)), CInt(Temp(1)), CInt(Temp(2)))
                ' For slideshow songs, Notes holds the image folder.
                If Title.ToUpper.StartsWith("SLIDESHOW") Then
                    LoadImages(Notes)
                End If
                ' An empty stored color makes the parse above fail, so the color is reset to black
                ' here.
                If RS("BackColor", True) = "" Then
                    _BackColor = Color.Black
                End If
                RaiseEvent Changed()
            End If

            RS.Close()
        End Sub

        ''' <summary>
        ''' Always creates a new row, so the row the song was loaded from stays untouched.
        ''' </summary>
        Public Sub SaveCopy()
            _ID = CreateIdentity("Songs", "ID", "Notes")
            Save()
        End Sub

        Public Sub Save()
            If _ID = -1 Then
                _ID = CreateIdentity("Songs", "ID", "Notes")
            End If
            Dim RS As New clsSQLRecordset(MyCon)
            RS.Open("Select * From Songs Where ID = " + CStr(_ID))
            ' An _ID that matches no row writes nothing.
            If Not RS.EOF Then
                RS("Artist", True) = Artist
                RS("Album", True) = Album
                RS("Title", True) = Title
                RS("Lyrics", True) = _Lyrics
                RS("Notes", True) = Notes
                RS("BackColor", True) = CStr(_BackColor.R) + "|" + CStr(_BackColor.G) + "|" + CStr(_BackColor.B)
                RS("AutoScroll", True) = _AutoScroll
                RS("PauseLength", True) = PauseLength
                RS.Update()
            End If
            RS.Close()
        End Sub

        ''' <summary>
        ''' Inserts a row whose TmpField holds a fresh GUID, finds it again by that GUID to read the
        ''' ID the database assigned, and then clears the field. Table and field names go straight
        ''' into the SQL.
        ''' </summary>
        Public Function CreateIdentity(ByVal TableName As String, ByVal IDField As String, ByVal TmpField As String) As Integer
            Dim GVal As String = Guid.NewGuid.ToString
            Dim RV As Integer
            Dim R As New clsSQLRecordset(MyCon)

            ' ID = -1 matches no row and gives an empty recordset to append to.
            R.Open("Select * From " + TableName + " Where " + IDField + " = -1")
            R.AddNew()
            R(TmpField, True) = GVal
            R.Update()
            R.Close()
            R.Open("Select * From " + TableName + " Where " + TmpField + " LIKE '" + GVal + "'")
            R(TmpField, True) = ""
            RV = CInt(R(IDField, True))
            R.Update()
            R.Close()
            Return RV
        End Function

        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
                RaiseEvent Changed()
            End Set
        End Property

        Public Property AutoScroll() As Boolean
            Get
                Return _AutoScroll
            End Get
            Set(ByVal Value As Boolean)
                _AutoScroll = Value
                RaiseEvent Changed()
            End Set
        End Property


        Public Property Lyrics() As String
            Get
                Return _Lyrics
            End Get
            Set(ByVal Value As String)
                _Lyrics = Value
                RaiseEvent Changed()
            End Set
        End Property


        ''' <summary>
        ''' Unlike the other properties, this setter raises no Changed.
        ''' </summary>
        Public Property BackColor() As Color
            Get
                Return _BackColor
            End Get
            Set(ByVal Value As Color)
                _BackColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers raise Changed after editing the public fields, which raise nothing
        ''' themselves.
        ''' </summary>
        Public Sub TriggerChange()
            RaiseEvent Changed()
        End Sub
    End Class

    ''' <summary>
    ''' Progress window built in code: a black form with a progress bar along the bottom and a large
    ''' label filling the rest. Its setters call DoEvents so that it repaints during long loops on
    ''' the UI thread.
    ''' </summary>
    Public Class clsANX
        Dim FRM As Form
        Dim PBAR As ProgressBar
        Dim LBL As Label
        Sub New()
            CreateAnxForm()
        End Sub

        Public Sub New(ByVal MinVal As Single, ByVal MaxVal As Single, ByVal TextVal As String)
            CreateAnxForm()
            PBAR.Minimum = CInt(MinVal)
            Max = MaxVal
            Min = MinVal
            Text = TextVal
        End Sub

        ''' <summary>
        ''' Closes and disposes the window, then forces a garbage collection.
        ''' </summary>
        Public Sub Dispose()
            FRM.Close()
            FRM.Dispose()
            GC.Collect()
        End Sub

        Public Sub Show(Optional ByVal TextVal As String = "")
            FRM.Show()
            If TextVal <> "" Then Text = TextVal
        End Sub

        Public Sub Hide()
            FRM.Hide()
        End Sub

        ''' <summary>
        ''' On the first call FRM is Nothing, so the close attempt throws and is ignored. Later
        ''' calls replace the existing window.
        ''' </summary>
        Sub CreateAnxForm()
            Try
                FRM.Close()
                FRM.Dispose()
                GC.Collect()
            Catch ex As Exception
            End Try

            FRM = New Form
            FRM.Width = 400
            FRM.Height = 200
            FRM.FormBorderStyle = FormBorderStyle.FixedSingle
            FRM.ControlBox = False
            FRM.StartPosition = FormStartPosition.CenterScreen
            FRM.BackColor = Color.Black
            FRM.TopMost = True
            FRM.ShowInTaskbar = False

            PBAR = New ProgressBar
            PBAR.Height = 50
            PBAR.Dock = DockStyle.Bottom
            PBAR.BackColor = Color.Gold

            LBL = New Label
            LBL.Font = New Font("Courier New", 14, FontStyle.Bold)
            LBL.Dock = DockStyle.Fill
            LBL.BackColor = Color.RoyalBlue
            LBL.ForeColor = Color.White
            LBL.TextAlign = ContentAlignment.MiddleCenter

            FRM.Controls.Add(PBAR)
            FRM.Controls.Add(LBL)
            ' Docked controls are laid out from the back of the z-order, so bringing the label to
            ' the front lets it fill whatever the bar leaves.
            LBL.BringToFront()
        End Sub

        Public Property Max() As Single
            Get
                Return PBAR.Maximum
            End Get
            Set(ByVal Value As Single)
                PBAR.Maximum = CInt(Value)
                Application.DoEvents()
            End Set
        End Property

        Public Property Min() As Single
            Get
                Return PBAR.Minimum
            End Get
            Set(ByVal Value As Single)
                PBAR.Minimum = CInt(Value)
                Application.DoEvents()
            End Set
        End Property

        Public Property Value() As Single
            Get
                Return PBAR.Value
            End Get
            Set(ByVal Value As Single)
                ' ProgressBar throws for a value outside Minimum..Maximum. The error is swallowed
                ' and the bar keeps its old value.
                Try
                    PBAR.Value = CInt(Value)
                Catch ex As Exception
                End Try
                Application.DoEvents()
            End Set
        End Property

        Public Property Text() As String
            Get
                Return LBL.Text
            End Get
            Set(ByVal Value As String)
                LBL.Text = Value
                Application.DoEvents()
            End Set
        End Property
    End Class



End Module
