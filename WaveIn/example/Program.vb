' Records three seconds from the input device into the WAV file named first, with a marker after
' one second, then lists the file's chunks.
Module Program
    Sub Main(ByVal Args() As String)
        Dim Recorder As New WaveIn.WaveIn
        Console.WriteLine("Recording devices: " & String.Join(", ", Recorder.RecordingDevices))
        ' Record returns 0 once capture has started, and any other value is an error code.
        Dim Result As Integer = Recorder.Record(Args(0), WaveIn.WaveIn.SampleRate.SampleRate22050Bps, WaveIn.WaveIn.RecordingType.Mono, WaveIn.WaveIn.BitResolutionType.SixteenBit)
        If Result <> 0 Then
            Console.WriteLine("Recording did not start: error " & Result)
            Return
        End If
        Threading.Thread.Sleep(1000)
        Recorder.AddMarker("Chorus")
        Threading.Thread.Sleep(2000)
        Recorder.StopRecording()

        Dim B() As Byte = IO.File.ReadAllBytes(Args(0))
        ' Offset 12 skips the RIFF header's ID, size and WAVE type, landing on the first chunk ID.
        Dim P As Integer = 12
        Do While P < B.Length
            Dim Size As Integer = BitConverter.ToInt32(B, P + 4)
            Console.Write(Text.Encoding.ASCII.GetString(B, P, 4) & " " & Size & " bytes")
            If Text.Encoding.ASCII.GetString(B, P, 4) = "data" Then
                Dim Peak As Integer = 0
                For I As Integer = P + 8 To P + 7 + Size Step 2
                    Peak = Math.Max(Peak, Math.Abs(CInt(BitConverter.ToInt16(B, I))))
                Next
                Console.Write(", peak " & Peak)
            ElseIf Text.Encoding.ASCII.GetString(B, P, 4) = "LIST" Then
                ' The label text starts past the adtl type, the labl ID and size, and the cue ID,
                ' at P + 24. For "Chorus", Size is 24, so 8 bytes are read and the two nulls are
                ' trimmed.
                Console.Write(", label """ & Text.Encoding.ASCII.GetString(B, P + 24, Size - 16).TrimEnd(Chr(0)) & """")
            End If
            Console.WriteLine()
            ' An odd chunk size is followed by one pad byte, which (Size And 1) skips.
            P += 8 + Size + (Size And 1)
        Loop
    End Sub
End Module
