''' <summary>
''' Tests recording of 16-bit audio from a WAV file named by the LYRICAL_WAVE_INPUT environment
''' variable. It records first through WaveIn directly and then through frmLyrical's record panel,
''' and it also tests the level meter and clip light. Each recording test writes a known input,
''' records for a set time, and parses the result with Chunks. It checks the format, that the data
''' holds whole buffers matching the input sample for sample, and, for WaveIn, one cue point with
''' its label. The variable is cleared once recording stops.
''' </summary>
Public Class RecordingTests
    ''' <summary>
    ''' The RIFF file's chunks by id, with the form type of a LIST in front of its data.
    ''' </summary>
    Private Shared Function Chunks(ByVal FName As String) As Dictionary(Of String, Byte())
        Dim B() As Byte = IO.File.ReadAllBytes(FName)
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(B, 0, 4))
        ' The RIFF size counts everything after its 8-byte header, so it must equal the file
        ' length minus 8.
        Assert.Equal(B.Length - 8, BitConverter.ToInt32(B, 4))
        Assert.Equal("WAVE", Text.Encoding.ASCII.GetString(B, 8, 4))
        Dim Result As New Dictionary(Of String, Byte())
        ' Chunks start after the 12-byte RIFF header and WAVE tag. Each chunk has a 4-byte id and
        ' a 4-byte little-endian size.
        Dim P As Integer = 12
        Do While P < B.Length
            Dim Size As Integer = BitConverter.ToInt32(B, P + 4)
            Dim Data(Size - 1) As Byte
            Array.Copy(B, P + 8, Data, 0, Size)
            ' If an id appears twice, the later chunk's data replaces the earlier one.
            Result(Text.Encoding.ASCII.GetString(B, P, 4)) = Data
            ' Chunk data is padded to an even length, so a Size of 5 moves P on by 8 + 5 + 1 = 14
            ' bytes.
            P += 8 + Size + (Size And 1)
        Loop
        Return Result
    End Function

    <Fact>
    Public Sub RecordsWhatTheDeviceHearsWithMarkers()
        ' A second of a 16-bit mono ramp at 8000 Hz for the stand-in device to hear.
        Dim Heard As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".wav")
        Using W As New IO.BinaryWriter(IO.File.Create(Heard))
            ' 36 header bytes plus 8000 samples of 2 bytes, 16000 bytes.
            W.Write("RIFF".ToCharArray) : W.Write(36 + 16000) : W.Write("WAVEfmt ".ToCharArray)
            W.Write(16) : W.Write(CShort(1)) : W.Write(CShort(1)) : W.Write(8000) : W.Write(16000)
            W.Write(CShort(2)) : W.Write(CShort(16)) : W.Write("data".ToCharArray) : W.Write(16000)
            For I As Integer = 0 To 7999
                W.Write(CShort(I * 4 - 16000))
            Next
        End Using
        Environment.SetEnvironmentVariable("LYRICAL_WAVE_INPUT", Heard)
        Dim Recorded As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".wav")
        Dim Recorder As New Global.WaveIn.WaveIn
        ' With the variable set, the only device listed is the file input.
        Assert.Equal({"Stand-in input (WAV file)"}, Recorder.RecordingDevices)
        Dim Buffers, Length As Integer
        ' Counts the buffers passed to subscribers and keeps the sample count of the last one.
        AddHandler Recorder.AddWaveBuffer16, Sub(Samples)
                                                 Buffers += 1
                                                 Length = Samples.Length
                                             End Sub
        ' A file that can't be opened is an error, never the 0 of a started recording.
        Dim Failed As Integer = Recorder.Record(IO.Path.Combine(Recorded, "x.wav"), Global.WaveIn.WaveIn.SampleRate.SampleRate8000Bps, Global.WaveIn.WaveIn.RecordingType.Mono, Global.WaveIn.WaveIn.BitResolutionType.SixteenBit)
        Assert.Equal(CInt(Global.WaveIn.WaveIn.InternalError.errCouldNotOpenFile), Failed)
        Assert.NotEqual(0, Failed)
        ' Record returns 0 when it starts. A second call while it is already recording returns 1.
        Assert.Equal(0, Recorder.Record(Recorded, Global.WaveIn.WaveIn.SampleRate.SampleRate8000Bps, Global.WaveIn.WaveIn.RecordingType.Mono, Global.WaveIn.WaveIn.BitResolutionType.SixteenBit))
        Assert.Equal(1, Recorder.Record(Recorded, Global.WaveIn.WaveIn.SampleRate.SampleRate8000Bps, Global.WaveIn.WaveIn.RecordingType.Mono, Global.WaveIn.WaveIn.BitResolutionType.SixteenBit))
        ' The marker falls about 0.6 s in, that is about 4800 samples at 8000 Hz. It is placed at
        ' a buffer boundary, so it is a multiple of 400, which the range below allows.
        Threading.Thread.Sleep(600)
        Recorder.AddMarker("Verse")
        Threading.Thread.Sleep(600)
        Recorder.StopRecording()
        Environment.SetEnvironmentVariable("LYRICAL_WAVE_INPUT", Nothing)

        Dim C As Dictionary(Of String, Byte()) = Chunks(Recorded)
        ' PCM, mono, 8000 Hz, 16000 bytes a second, 2-byte frames of 16 bits.
        Assert.Equal(1, BitConverter.ToInt16(C("fmt "), 0))
        Assert.Equal(1, BitConverter.ToInt16(C("fmt "), 2))
        Assert.Equal(8000, BitConverter.ToInt32(C("fmt "), 4))
        Assert.Equal(16, BitConverter.ToInt16(C("fmt "), 14))
        ' Each buffer is 1/20 s, 800 bytes; about 1.2 s arrived in real time.
        Dim Data() As Byte = C("data")
        ' 400 samples of 2 bytes make each 800-byte buffer, so the data must be made of whole
        ' buffers.
        Assert.Equal(0, Data.Length Mod 800)
        ' 8000 to 24000 bytes is half a second to a second and a half at 16000 bytes a second.
        Assert.InRange(Data.Length, 8000, 24000)
        ' Every buffer written to the file was also raised as an event, and each event held 400
        ' samples.
        Assert.Equal(Data.Length \ 800, Buffers)
        Assert.Equal(400, Length)
        ' Steps of 997 check samples spread across the input against the ramp, so the data must
        ' start at the first input sample.
        For I As Integer = 0 To 7999 Step 997
            Assert.Equal(CShort(I * 4 - 16000), BitConverter.ToInt16(Data, I * 2))
        Next
        Assert.Equal(0, BitConverter.ToInt16(Data, Data.Length - 2))
        ' One cue point, at a buffer boundary, with its label.
        Dim Cue() As Byte = C("cue ")
        ' The cue chunk holds a count of 1, then the point's id 1, its position in samples, and
        ' the id of the chunk it refers to.
        Assert.Equal(1, BitConverter.ToInt32(Cue, 0))
        Assert.Equal(1, BitConverter.ToInt32(Cue, 4))
        Dim Position As Integer = BitConverter.ToInt32(Cue, 8)
        Assert.Equal(0, Position Mod 400)
        Assert.InRange(Position, 1600, 8000)
        Assert.Equal("data", Text.Encoding.ASCII.GetString(Cue, 12, 4))
        Dim List() As Byte = C("LIST")
        ' The LIST has form type adtl and one labl subchunk of 10 bytes: the 4-byte cue id 1, then
        ' Verse and its null, 6 bytes.
        Assert.Equal("adtllabl", Text.Encoding.ASCII.GetString(List, 0, 8))
        Assert.Equal(10, BitConverter.ToInt32(List, 8))
        Assert.Equal(1, BitConverter.ToInt32(List, 12))
        Assert.Equal("Verse" & vbNullChar, Text.Encoding.ASCII.GetString(List, 16, 6))
    End Sub

    <Fact>
    Public Sub MainWindowRecordsTheInputInWholeSampleFrames()
        Dim F As frmLyrical = MainWindow.Open()
        ' The clip label is set to white first, so any change made to it during recording shows.
        F.lblClip.BackColor = Color.White
        ' A second of a quiet 16-bit mono sine at 22050 Hz, whose 1/20 s is 2205 bytes.
        Dim Heard As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".wav")
        ' 22050 samples of 16-bit mono make 44100 bytes of data, one second.
        Dim Samples(22049) As Short
        Using W As New IO.BinaryWriter(IO.File.Create(Heard))
            W.Write("RIFF".ToCharArray) : W.Write(36 + 44100) : W.Write("WAVEfmt ".ToCharArray)
            W.Write(16) : W.Write(CShort(1)) : W.Write(CShort(1)) : W.Write(22050) : W.Write(44100)
            W.Write(CShort(2)) : W.Write(CShort(16)) : W.Write("data".ToCharArray) : W.Write(44100)
            For I As Integer = 0 To 22049
                ' An amplitude of 3000 stays far below full scale. The array keeps each sample for
                ' comparison with the recording.
                Samples(I) = CShort(3000 * Math.Sin(I / 10))
                W.Write(Samples(I))
            Next
        End Using
        Environment.SetEnvironmentVariable("LYRICAL_WAVE_INPUT", Heard)
        ' The rate, bits and channels are chosen to match the input file.
        F.cboSampleRate.SelectedItem = "22050"
        F.cboBits.SelectedItem = "16"
        F.optMono.Checked = True
        ' Each buffer reaches the window as its 1102 samples.
        Dim Lengths As New List(Of Integer)
        ' _MyWav is the window's private recorder. The handler records the sample count of each
        ' buffer.
        AddHandler CType(GetType(frmLyrical).GetField("_MyWav", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F), Global.Lyrical.WaveIn).AddWaveBuffer16, Sub(Buffer) Lengths.Add(Buffer.Length)
        Using Answer As New DialogAnswerer(DialogResult.Yes)
            F.btnStartRecording.PerformClick()
        End Using
        Threading.Thread.Sleep(600)
        Dim Clip As Color = F.lblClip.BackColor
        F.btnStopRecording.PerformClick()
        Environment.SetEnvironmentVariable("LYRICAL_WAVE_INPUT", Nothing)
        Assert.NotEmpty(Lengths)
        ' One twentieth of a second at 22050 Hz is 1102.5 samples. Every buffer must hold 1102
        ' whole samples, 2204 bytes, and never a split sample.
        Assert.All(Lengths, Sub(L) Assert.Equal(1102, L))
        ' The quiet voice never clips.
        Assert.Equal(Color.White.ToArgb, Clip.ToArgb)

        ' The window records into tmpWAV.wav in the program's folder.
        Dim C As Dictionary(Of String, Byte()) = Chunks(IO.Path.Combine(Application.StartupPath, "tmpWAV.wav"))
        Assert.Equal(22050, BitConverter.ToInt32(C("fmt "), 4))
        Assert.Equal(1, BitConverter.ToInt16(C("fmt "), 2))
        Assert.Equal(16, BitConverter.ToInt16(C("fmt "), 14))
        ' Buffers of 1102 whole frames, each sample as the input had it.
        Dim Data() As Byte = C("data")
        Assert.Equal(0, Data.Length Mod 2204)
        ' There must be at least six buffers, about 0.3 s, and at most the one second of input.
        Assert.InRange(Data.Length, 2204 * 6, 44100)
        For I As Integer = 0 To Data.Length \ 2 - 1
            Assert.Equal(Samples(I), BitConverter.ToInt16(Data, I * 2))
        Next
        ' An encoder that can't be started leaves the panel usable and the recording unsaved.
        Dim Lame As String = IO.Path.Combine(Application.StartupPath, "lame.exe")
        ' With the encoder moved away, SaveMP3 cannot start it. Finally moves the encoder back for
        ' the other tests.
        IO.File.Move(Lame, Lame & ".away")
        Try
            ' The user names the file and clicks Save.
            Using Answer As New DialogAnswerer(DialogResult.OK, Sub(D)
                                                                    ' The dialog's empty combo box takes the file name,
                                                                    ' as a user would type it.
                                                                    D.Controls.OfType(Of ComboBox).First(Function(X) X.Text = "").Text = IO.Path.Combine(IO.Path.GetTempPath, "x.mp3")
                                                                    D.Controls.OfType(Of Button).First(Function(X) X.Text = "Save").PerformClick()
                                                                End Sub)
                F.SaveMP3()
            End Using
        Finally
            IO.File.Move(Lame & ".away", Lame)
        End Try
        Assert.True(F.pnlRecord.Enabled)
        ' Saved is private and must stay False, because nothing was encoded.
        Assert.False(CBool(GetType(frmLyrical).GetField("Saved", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)))
    End Sub

    Private Shared Function Level(ByVal F As frmLyrical) As Color
        Dim B As Bitmap = CType(F.pnlVolume.BackgroundImage, Bitmap)
        ' The tests compare the colour of the bottom-centre pixel of the volume picture.
        Return B.GetPixel(B.Width \ 2, B.Height - 1)
    End Function

    <Fact>
    Public Sub LevelAndClipFollowThePeak()
        Dim F As frmLyrical = MainWindow.Open()
        F.lblClip.BackColor = Color.White
        Dim Eight(99) As Byte
        For I As Integer = 0 To 99
            Eight(I) = 128
        Next
        ' 8-bit samples centre on 128. A peak of 192, half scale, shows yellow without clipping,
        ' while 255, full scale, clips.
        Eight(50) = 192
        F.DrawWave8(Eight)
        Assert.Equal(Color.Yellow.ToArgb, Level(F).ToArgb)
        Assert.NotNull(F.pnlWave.BackgroundImage)
        Assert.Equal(Color.White.ToArgb, F.lblClip.BackColor.ToArgb)
        Eight(50) = 255
        F.DrawWave8(Eight)
        Assert.Equal(Color.Red.ToArgb, F.lblClip.BackColor.ToArgb)

        F.lblClip.BackColor = Color.White
        Dim Sixteen(99) As Short
        ' A peak of 3000 out of 32767 shows green. A peak of 30000 shows orange without clipping,
        ' and Short.MaxValue clips.
        Sixteen(51) = 3000
        F.DrawWave16(Sixteen)
        Assert.Equal(Color.Green.ToArgb, Level(F).ToArgb)
        ' Only every second sample is measured.
        Sixteen(50) = Short.MaxValue
        F.DrawWave16(Sixteen)
        Assert.Equal(Color.Green.ToArgb, Level(F).ToArgb)
        Sixteen(51) = 30000
        F.DrawWave16(Sixteen)
        Assert.Equal(Color.Orange.ToArgb, Level(F).ToArgb)
        Assert.Equal(Color.White.ToArgb, F.lblClip.BackColor.ToArgb)
        Sixteen(51) = Short.MaxValue
        F.DrawWave16(Sixteen)
        Assert.Equal(Color.Red.ToArgb, F.lblClip.BackColor.ToArgb)
        ' The clip stays latched until the label is clicked.
        Sixteen(51) = 0
        F.DrawWave16(Sixteen)
        Assert.Equal(Color.Red.ToArgb, F.lblClip.BackColor.ToArgb)
        ' The samples span the picture's width: a loud second half is drawn high on its right.
        For I As Integer = 50 To 99
            Sixteen(I) = 30000
        Next
        F.DrawWave16(Sixteen)
        Dim Wave As Bitmap = CType(F.pnlWave.BackgroundImage, Bitmap)
        ' Scans down the column three quarters of the way across for the first pixel that is not
        ' white. With the loud second half, that pixel must lie in the top quarter.
        Dim Top As Integer = Enumerable.Range(0, Wave.Height).First(Function(Y) Wave.GetPixel(Wave.Width * 3 \ 4, Y).ToArgb <> Color.White.ToArgb)
        Assert.InRange(Top, 0, Wave.Height \ 4)
    End Sub
End Class
