''' <summary>
''' The detector's sound: ticks that follow each other at SetFrequency per second, each a short
''' burst of a tone of SetClickFrequency x 100 Hz at SetClickVolume per mille of full scale.
''' A background thread makes 16-bit PCM in chunks of ChunkMS and plays each one through
''' System.Media.SoundPlayer.PlaySync, keeping to real time.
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
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim played As Double = 0
        Do
            Using ms As New IO.MemoryStream(MakeWav(MakeChunk()))
                Using player As New Media.SoundPlayer(ms)
                    player.PlaySync()
                End Using
            End Using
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

End Class
