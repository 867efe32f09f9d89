''' <summary>
''' The detector's sound: ticks that follow each other at SetFrequency per second, each a short
''' burst of a tone of SetClickFrequency x 100 Hz at SetClickVolume per mille of full scale.
''' A background thread makes 16-bit PCM in chunks of ChunkMS and plays each one, keeping to
''' real time: on Unix it writes them to ALSA's default device, opened once for the run (Mono's
''' System.Media.SoundPlayer opens a device per clip and never starts a short one); elsewhere
''' through System.Media.SoundPlayer.PlaySync.
''' </summary>
Public Class SoundPlayer

    Friend Const SampleRate As Integer = 22050
    Friend Const ChunkMS As Integer = 100
    Private Const BurstMS As Double = 4

    Private ClickVolume As Double = 300         ' per mille of full scale
    Private ClickFrequency As Double = 5        ' x 100 Hz
    Private TickFrequency As Double = 1         ' ticks per second
    Private TickPhase As Double                 ' 0..1 through the tick period, carried between chunks
    Private BurstSample As Integer = Integer.MaxValue

    Friend Sub SetClickVolume(ByVal v As Double)
        ClickVolume = v
    End Sub
    Friend Sub SetClickFrequency(ByVal f As Double)
        ClickFrequency = f
    End Sub
    Friend Sub SetFrequency(ByVal f As Double)
        TickFrequency = f
    End Sub

    Friend Sub PlayStart()
        Dim t As New Threading.Thread(AddressOf PlayLoop)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub PlayLoop()
        Dim pcm As IntPtr = IntPtr.Zero
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Without a device the program goes on without sound.
            If snd_pcm_open(pcm, "default", 0, 0) < 0 Then Return
            ' S16_LE, interleaved, mono; two chunks of latency, so the card does not run dry
            ' while the thread waits.
            snd_pcm_set_params(pcm, 2, 3, 1, SampleRate, 1, 2 * ChunkMS * 1000)
        End If
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim played As Double = 0
        Do
            Dim samples() As Short = MakeChunk()
            If pcm <> IntPtr.Zero Then
                Dim written As IntPtr = snd_pcm_writei(pcm, samples, New IntPtr(samples.Length))
                If written.ToInt64() < 0 Then snd_pcm_recover(pcm, CInt(written.ToInt64()), 1)
            Else
                Using ms As New IO.MemoryStream(MakeWav(samples))
                    Using player As New Media.SoundPlayer(ms)
                        player.PlaySync()
                    End Using
                End Using
            End If
            ' Where the device returns at once, wait out the chunk's time.
            played += ChunkMS
            Dim ahead As Integer = CInt(played - clock.Elapsed.TotalMilliseconds)
            If ahead > 0 Then Threading.Thread.Sleep(ahead)
        Loop
    End Sub

    ''' <summary>
    ''' The next ChunkMS of samples.
    ''' </summary>
    Friend Function MakeChunk() As Short()
        Dim n As Integer = SampleRate * ChunkMS \ 1000
        Dim samples(n - 1) As Short
        Dim burstLength As Integer = CInt(SampleRate * BurstMS / 1000)
        Dim amplitude As Double = 32767 * ClickVolume / 1000
        For i As Integer = 0 To n - 1
            TickPhase += TickFrequency / SampleRate
            If TickPhase >= 1 Then
                TickPhase -= Math.Floor(TickPhase)
                BurstSample = 0
            End If
            If BurstSample < burstLength Then
                samples(i) = CShort(amplitude * Math.Sin(2 * Math.PI * ClickFrequency * 100 * BurstSample / SampleRate))
                BurstSample += 1
            End If
        Next
        Return samples
    End Function

    ' A mono 16-bit PCM WAV file in memory.
    Private Function MakeWav(ByVal samples() As Short) As Byte()
        Using ms As New IO.MemoryStream, w As New IO.BinaryWriter(ms)
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
            w.Write(36 + samples.Length * 2)
            w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16)
            w.Write(CShort(1))              ' PCM
            w.Write(CShort(1))              ' mono
            w.Write(SampleRate)
            w.Write(SampleRate * 2)
            w.Write(CShort(2))
            w.Write(CShort(16))
            w.Write(Text.Encoding.ASCII.GetBytes("data"))
            w.Write(samples.Length * 2)
            For Each s As Short In samples
                w.Write(s)
            Next
            Return ms.ToArray()
        End Using
    End Function

    ' ALSA's playback calls (libasound). Frame counts are C longs, IntPtr wide.
    <Runtime.InteropServices.DllImport("libasound.so.2")>
    Private Shared Function snd_pcm_open(ByRef pcm As IntPtr, ByVal name As String, ByVal stream As Integer, ByVal mode As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libasound.so.2")>
    Private Shared Function snd_pcm_set_params(ByVal pcm As IntPtr, ByVal format As Integer, ByVal access As Integer, ByVal channels As Integer,
                                               ByVal rate As Integer, ByVal soft_resample As Integer, ByVal latency_us As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libasound.so.2")>
    Private Shared Function snd_pcm_writei(ByVal pcm As IntPtr, ByVal buffer() As Short, ByVal frames As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libasound.so.2")>
    Private Shared Function snd_pcm_recover(ByVal pcm As IntPtr, ByVal err As Integer, ByVal silent As Integer) As Integer
    End Function

End Class
