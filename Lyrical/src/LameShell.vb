''' <summary>
''' How far the encoder has come: FrameCurrent of FrameMax frames.
''' </summary>
Public Structure LameProgress
    Public FrameCurrent As Integer
    Public FrameMax As Integer
End Structure

''' <summary>
''' Runs the encoder lame.exe, kept beside the program, on InFile to OutFile with Options. Progress
''' and Done are raised on the thread that called Start, since their handlers touch the form.
''' </summary>
Public Class LameShell
    Public InFile As String
    Public OutFile As String
    Public Options As String

    Public Event Progress(ByRef Progress As LameProgress)
    Public Event Done()

    Private Context As Threading.SynchronizationContext

    Public Function Start() As Boolean
        Context = Threading.SynchronizationContext.Current
        If Context Is Nothing Then Context = New Threading.SynchronizationContext
        Dim Info As New ProcessStartInfo(IO.Path.Combine(Application.StartupPath, "lame.exe"), Options & " """ & InFile & """ """ & OutFile & """")
        Info.UseShellExecute = False
        Info.CreateNoWindow = True
        Info.RedirectStandardError = True
        Dim Encoder As Process
        Try
            Encoder = Process.Start(Info)
        Catch ex As Exception
            Return False
        End Try
        Dim Reader As New Threading.Thread(AddressOf ReadProgress)
        Reader.IsBackground = True
        Reader.Start(Encoder)
        Return True
    End Function

    ''' <summary>
    ''' The encoder reports its frames as "current/max" at the start of each status line.
    ''' </summary>
    Private Sub ReadProgress(ByVal State As Object)
        Dim P As Process = CType(State, Process)
        Dim Line As New Text.StringBuilder
        Dim C As Integer = P.StandardError.Read()
        Do While C >= 0
            If C = 13 OrElse C = 10 Then
                Dim M As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Line.ToString, "^\s*(\d+)/(\d+)")
                If M.Success Then
                    Dim LP As LameProgress
                    LP.FrameCurrent = CInt(M.Groups(1).Value)
                    LP.FrameMax = CInt(M.Groups(2).Value)
                    Context.Post(AddressOf RaiseProgress, LP)
                End If
                Line.Length = 0
            Else
                Line.Append(ChrW(C))
            End If
            C = P.StandardError.Read()
        Loop
        P.WaitForExit()
        Context.Post(AddressOf RaiseDone, Nothing)
    End Sub

    Private Sub RaiseProgress(ByVal State As Object)
        Dim LP As LameProgress = CType(State, LameProgress)
        RaiseEvent Progress(LP)
    End Sub

    Private Sub RaiseDone(ByVal State As Object)
        RaiseEvent Done()
    End Sub
End Class
