''' <summary>
''' Checks that LameShell turns a WAV file into an MP3 and raises its Progress and Done events on
''' the thread that started it. The test gives the thread a Windows Forms synchronization context,
''' writes a three-second tone with WriteSineWav, and starts the shell. It then pumps messages with
''' Application.DoEvents until Done sets a flag or sixty seconds pass. The handlers collect every
''' progress frame and count any call that arrives on another thread. The asserts require no such
''' calls, a last frame where FrameCurrent equals FrameMax, and an MP3 of more than 1000 bytes.
''' </summary>
Public Class LameShellTests
    Private Shared Sub WriteSineWav(ByVal FName As String, ByVal Seconds As Integer)
        Const Rate As Integer = 22050
        ' At 22050 samples a second, three seconds make 66150 samples, and 16-bit mono makes the
        ' data chunk 132300 bytes.
        Dim Samples As Integer = Rate * Seconds
        Using W As New IO.BinaryWriter(IO.File.Create(FName))
            ' The RIFF size counts everything after its 8-byte header: the 4-byte WAVE tag, the
            ' 24-byte fmt chunk and the 8-byte data header make 36, and the samples come after
            ' that.
            W.Write("RIFF".ToCharArray) : W.Write(36 + Samples * 2) : W.Write("WAVEfmt ".ToCharArray)
            ' The fmt chunk is 16 bytes long: format 1 (PCM), one channel, the rate, and Rate * 2
            ' bytes a second for 2-byte mono frames.
            W.Write(16) : W.Write(CShort(1)) : W.Write(CShort(1)) : W.Write(Rate) : W.Write(Rate * 2)
            W.Write(CShort(2)) : W.Write(CShort(16)) : W.Write("data".ToCharArray) : W.Write(Samples * 2)
            For I As Integer = 0 To Samples - 1
                ' This is a 440 Hz sine at amplitude 8000, well inside the 16-bit range.
                W.Write(CShort(8000 * Math.Sin(I * 2 * Math.PI * 440 / Rate)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EncodesAWavReportingProgressAndDone()
        ' Callbacks posted to a WindowsFormsSynchronizationContext run on this thread only when
        ' its messages are pumped, which the DoEvents loop below does.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim WavFile As String = IO.Path.Combine(Application.StartupPath, "lametest.wav")
        Dim Mp3File As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".mp3")
        WriteSineWav(WavFile, 3)
        Dim Lame As New LameShell
        Dim Frames As New List(Of LameProgress)
        Dim Finished As Boolean
        Dim MyThread As Integer = Threading.Thread.CurrentThread.ManagedThreadId
        Dim OtherThreads As Integer
        AddHandler Lame.Progress, Sub(ByRef P As LameProgress)
                                      Frames.Add(P)
                                      If Threading.Thread.CurrentThread.ManagedThreadId <> MyThread Then OtherThreads += 1
                                  End Sub
        AddHandler Lame.Done, Sub() Finished = True
        ' Windows-style path, as SaveMP3 builds it.
        Lame.InFile = Application.StartupPath & "\lametest.wav"
        Lame.OutFile = Mp3File
        Lame.Options = "-h -V4"
        Assert.True(Lame.Start())
        Dim Until As Date = Now.AddSeconds(60)
        ' The 10 ms sleep keeps the wait from spinning. The deadline turns a hang into a failed
        ' assert on Finished.
        Do Until Finished OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(Finished)
        Assert.Equal(0, OtherThreads)
        Assert.NotEmpty(Frames)
        ' The last report must be at the final frame, so a run whose closing progress is lost
        ' fails here.
        Assert.Equal(Frames.Last.FrameMax, Frames.Last.FrameCurrent)
        Assert.True(New IO.FileInfo(Mp3File).Length > 1000)
    End Sub
End Class
