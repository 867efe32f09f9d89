Imports Pribevel

' The metal detector's jobs through Form1, Detector and SoundPlayer.
Public Class DetectorTests

    Private Shared ReadOnly Ini As String = IO.Path.Combine(Application.StartupPath, "EvdaLio_INI.txt")

    ' A new Form1 as at the program's start; the test reads the sensor itself.
    Private Shared Function StartForm(Optional ByVal keepIni As Boolean = False) As Form1
        If Not keepIni Then IO.File.Delete(Ini)
        Slots.WriteSlot(1, 100)
        Dim f As Form1 = Global.EvdaLio.My.MyProject.Forms.Form1
        f.Show()
        Assert.True(PumpUntil(Function() f.Opacity = 1, 5000))
        f.TimerFast.Stop()
        Return f
    End Function

    ' Readings of slot 1 after a step from 100 to 500, until the value has risen and come back below 1.
    Private Shared Function ReadingsToRiseAndSettle() As Integer
        Slots.WriteSlot(1, 100)
        Detector.InitSensors()
        Slots.WriteSlot(1, 500)
        Dim peak As Double = 0
        For n As Integer = 1 To 100000
            Detector.ReadSensors()
            peak = Math.Max(peak, FinalValueSmoothed)
            If peak > 5 AndAlso FinalValueSmoothed < 1 Then Return n
        Next
        Return -1
    End Function

    ' A change of slot 1 makes Value rise, and auto-zero brings it back, faster
    ' with a larger AutoZero.
    <Fact>
    Public Sub ValueRisesAndAutoZeroBringsItBack()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.tkbar_AutoZero.Value = 5
                   Dim slow As Integer = ReadingsToRiseAndSettle()
                   f.tkbar_AutoZero.Value = 50
                   Dim fast As Integer = ReadingsToRiseAndSettle()
                   Assert.True(slow > 0 And fast > 0 And fast < slow, slow & " " & fast)
                   Assert.True(PumpUntil(Function() f.TextBox1.Text.Contains("Raw1 = 500.0"), 2000), f.TextBox1.Text)
                   f.Close()
               End Sub)
    End Sub

    ' Gain scales the value; a double-click on the values makes the reading zero.
    <Fact>
    Public Sub GainScalesAndDoubleClickZeroes()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.tkbar_AutoZero.Value = 0
                   Detector.InitSensors()
                   Slots.WriteSlot(1, 500)
                   For n As Integer = 1 To 2000 : Detector.ReadSensors() : Next
                   Assert.Equal(400, FinalValueSmoothed, 1)
                   f.tkbar_Gain.Value = 20
                   For n As Integer = 1 To 2000 : Detector.ReadSensors() : Next
                   Assert.Equal(800, FinalValueSmoothed, 1)
                   Raise(f.TextBox1, "DoubleClick", EventArgs.Empty)
                   For n As Integer = 1 To 2000 : Detector.ReadSensors() : Next
                   Assert.Equal(0.01, FinalValueSmoothed, 3)
                   f.Close()
               End Sub)
    End Sub

    ' RUN adds the value to the graph's data; off, nothing is added.
    <Fact>
    Public Sub RunAddsSamplesToTheGraph()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   FinalValueSmoothed = 42
                   f.chk_Run.Checked = True
                   Assert.True(PumpUntil(Function() DataArray1.GetNumEntries() >= 2, 3000))
                   Assert.Equal(42.0F, DataArray1.GetElement(0).LAS)
                   f.chk_Run.Checked = False
                   Pump(150)
                   Dim count As Integer = DataArray1.GetNumEntries()
                   Pump(400)
                   Assert.Equal(count, DataArray1.GetNumEntries())
                   f.Close()
               End Sub)
    End Sub

    ' The player, started as Form1 starts it, sends ticks at the set rate and volume to
    ' the sound card, here the ALSA stand-in's PCM file (16-bit mono, 22050 Hz).
    <Fact>
    Public Sub SoundTicksFollowTheRate()
        Dim sp As New SoundPlayer
        sp.SetClickVolume(500)
        sp.SetClickFrequency(5)
        sp.PlayStart()
        sp.SetFrequency(20)
        Threading.Thread.Sleep(2000)
        ' The second from 0.5 s on.
        Dim bytes(SoundPlayer.SampleRate * 2 - 1) As Byte
        Using fs As New IO.FileStream("/tmp/pribevel_sound.raw", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            fs.Position = SoundPlayer.SampleRate
            Assert.Equal(bytes.Length, fs.Read(bytes, 0, bytes.Length))
        End Using
        Dim ticks As Integer = 0, quiet As Integer = 100, peak As Integer = 0
        For i As Integer = 0 To bytes.Length - 2 Step 2
            Dim s As Short = BitConverter.ToInt16(bytes, i)
            If s <> 0 And quiet >= 20 Then ticks += 1
            If s = 0 Then quiet += 1 Else quiet = 0
            peak = Math.Max(peak, CInt(s))
        Next
        Assert.InRange(ticks, 19, 21)
        Assert.InRange(peak, 16000, 16384)
    End Sub

    ' The sliders' values are saved at the close and come back; a bad line leaves the default.
    <Fact>
    Public Sub SlidersComeBackAtTheNextStart()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.tkbar_TickVolume.Value = 80
                   f.tkbar_AutoZero.Value = 0
                   f.Close()
               End Sub)
        IO.File.AppendAllText(Ini, "tkbar_Gain=abc" & vbLf)
        UI.Run(Sub()
                   Dim f As Form1 = StartForm(keepIni:=True)
                   Assert.Equal(80, f.tkbar_TickVolume.Value)
                   Assert.Equal(0, f.tkbar_AutoZero.Value)
                   Assert.Equal(10, f.tkbar_Gain.Value)
                   Assert.Equal(0, AutoZero)
                   f.Close()
               End Sub)
    End Sub

    ' The wheel zooms the time axis; a drag on the upper left border moves the top of the scale.
    <Fact>
    Public Sub WheelAndDragChangeTheScales()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ScaleHorizontal = 1
                   ScaleMax = 1000
                   Raise(f.pbox_TimeGraph, "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, 200, 100, 120))
                   Assert.Equal(0.7F, ScaleHorizontal, 3)
                   Raise(f.pbox_TimeGraph, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   Raise(f.pbox_TimeGraph, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 10, 30, 0))
                   Assert.Equal(1400, ScaleMax, 1)
                   f.Close()
               End Sub)
    End Sub

    ' Sensors: the difference of slots 1 and 2 becomes FinalValue.
    <Fact>
    Public Sub SensorsTurnTheSlotsIntoFinalValue()
        Slots.WriteSlot(1, 3)
        Slots.WriteSlot(2, 2.5)
        Sensors.FinalValue = 0
        Sensors.ReadSensors()
        Assert.Equal(0.5, Sensors.FinalValue, 3)
        Slots.WriteSlot(2, 0)
    End Sub

End Class
