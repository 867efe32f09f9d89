Imports Pribevel

' The battery meter's jobs through Form1, Meter, LOG, DataArray and Module_SaveLoad.
Public Class MeterTests

    ''' <summary>
    ''' The INI sits next to the program. StartForm deletes it unless asked to keep it, so each form
    ''' starts from the designer's values. Tests that pass keepIni reload whatever an earlier run
    ''' saved.
    ''' </summary>
    Private Shared ReadOnly Ini As String = IO.Path.Combine(Application.StartupPath, "VeltaRia_INI.txt")

    ' A new Form1 from the designer's values (no INI), shown as at the program's start.
    Private Shared Function StartForm(Optional ByVal keepIni As Boolean = False) As Form1
        ' File.Delete does not throw when the file is already missing, so a first run with no INI
        ' is fine.
        If Not keepIni Then IO.File.Delete(Ini)
        ' Shared state left over from an earlier test is reset before the form is shown. A fresh
        ' GraphPaper drops the scales set by earlier drags and wheels, and TestRunning is cleared
        ' so no earlier test carries over.
        EventsAreEnabled = False
        GraphPaper1 = New GraphPaper
        ScaleHorizontal = 1
        Meter.TestRunning = False
        LOG.LogFileName = ""
        ' The My.Forms default instance is created again after the previous test closed and
        ' disposed it, so every test gets a new Form1.
        Dim f As Form1 = Global.VeltaRia.My.MyProject.Forms.Form1
        f.Show()
        ' The test waits up to 5 s for the opacity to reach 1 and treats that as the end of the
        ' form's start-up.
        Assert.True(PumpUntil(Function() f.Opacity = 1, 5000))
        Return f
    End Function

    ' A battery on the load, one step per call: its current follows the drive in the current-out
    ' slot (3.3 A at 1000); its voltage falls by k per ampere-step drawn and by the current through r.
    Private Charge As Double
    ''' <summary>
    ''' One call is one step, and Charge sums the amperes of every step. For example, with slot 2 at
    ''' about 151.5 the current is 0.5 A and slot 3 gets 0.5 / 0.0033 ≈ 151.5. With v0 = 3, k = 0
    ''' and r = 0.2, the voltage is 3 − 0.1 = 2.9 V, written to slot 4 as 2.9 / 0.0048 ≈ 604.2.
    ''' </summary>
    Private Sub BatteryStep(ByVal v0 As Double, ByVal k As Double, ByVal r As Double)
        Dim i As Double = 3.3 * Slots.ReadSlot(2) / 1000
        Charge += i
        Slots.WriteSlot(3, CSng(i / 0.0033))
        Slots.WriteSlot(4, CSng((v0 - k * Charge - i * r) / 0.0048))
    End Sub

    ' Meter runs on the battery (the form's fast timer stopped) until the condition holds.
    Private Function RunOnBattery(ByVal f As Form1, ByVal v0 As Double, ByVal k As Double, ByVal r As Double,
                                  ByVal condition As Func(Of Boolean), ByVal ms As Integer) As Boolean
        ' With the timer stopped, only this loop calls MeterUpdate, so every update sees exactly
        ' one new battery step.
        f.TimerFast.Stop()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' The condition is checked before each step, so a condition that already holds returns
        ' True at once. After ms milliseconds the loop gives up with False. Callers passing
        ' Function() False use this only to run for a fixed time.
        Do Until condition()
            If clock.ElapsedMilliseconds > ms Then Return False
            BatteryStep(v0, k, r)
            Meter.MeterUpdate()
            ' DoEvents lets the form's handlers and text updates run between steps, and Sleep
            ' makes real time pass for any timing in Meter.
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
        Return True
    End Function

    ' Settles the battery's voltage in the meter, then starts a constant-current test of 0.5 A.
    Private Sub StartTest(ByVal f As Form1, ByVal v0 As Double)
        ' Index 0 is the constant-current load, which keeps the current and derives power and
        ' resistance.
        f.cmb_LoadType.SelectedIndex = 0
        ' Charge restarts at zero, so the battery's voltage starts again from v0.
        Charge = 0
        ' k and r are zero here, so the voltage stays exactly v0 while Meter's reading settles to
        ' within 1 mV. The result is not checked; a failure shows up in the TestRunning assertion
        ' below.
        RunOnBattery(f, v0, 0, 0, Function() Math.Abs(Meter.InputVoltage - v0) < 0.001, 5000)
        ' Setting Checked raises the same handler a click would, and that handler starts the test.
        f.chk_StartTest.Checked = True
        Assert.True(Meter.TestRunning)
    End Sub

    ''' <summary>
    ''' LOG.LogFileName holds the path the form set when the test started.
    ''' </summary>
    Private Shared Function LogText() As String
        Return IO.File.ReadAllText(LOG.LogFileName)
    End Function

    ' The slots' raw values become the shown voltage, current and power.
    <Fact>
    Public Sub SlotsAreShownAsVoltageCurrentAndPower()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ' The raw values are the wanted volts and amperes divided by the same factors
                   ' BatteryStep uses. The power is 3.7 × 0.5 = 1.85.
                   Slots.WriteSlot(4, CSng(3.7 / 0.0048))
                   Slots.WriteSlot(3, CSng(0.5 / 0.0033))
                   ' The second argument shows the three texts if the wait times out.
                   Assert.True(PumpUntil(Function() f.txt_Voltage.Text = "3.70" And f.txt_Current.Text = "0.50" And f.txt_Power.Text = "1.85", 10000),
                               f.txt_Voltage.Text & " " & f.txt_Current.Text & " " & f.txt_Power.Text)
                   f.Close()
               End Sub)
    End Sub

    ' The settings button opens and closes the panel.
    <Fact>
    Public Sub SettingsPanelOpensAndCloses()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ' Opening and closing the panel must leave the time scale as it was.
                   Dim scale As Single = ScaleHorizontal
                   Raise(f.chk_Settings, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   Assert.True(f.gbox_InputOutput.Visible And f.gbox_BatteryLoad.Visible)
                   Assert.Equal("CLOSE SETTINGS PANEL", f.chk_Settings.Text)
                   Raise(f.chk_Settings, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   Assert.False(f.gbox_InputOutput.Visible)
                   Assert.Equal("OPEN SETTINGS PANEL", f.chk_Settings.Text)
                   Assert.Equal(scale, ScaleHorizontal, 3)
                   f.Close()
               End Sub)
    End Sub

    ' An edited setting reaches Meter, is saved and comes back at the next start.
    <Fact>
    Public Sub EditedSettingReachesMeterAndComesBack()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ' Editing the text alone updates Meter and writes the INI; no other action is
                   ' needed.
                   f.txt_MinVoltage.Text = "3.1"
                   f.txt_SlotVoltageIn.Text = "5"
                   Assert.Equal(3.1, Meter.MinVoltage, 3)
                   Assert.Equal(5, Meter.SlotVoltageIn)
                   ' The pattern allows one or more spaces after the "=".
                   Assert.Matches("MinVoltage= +3.1", IO.File.ReadAllText(Ini))
                   f.Close()
               End Sub)
        ' MinVoltage is zeroed so that the later 3.1 can only come from the reloaded INI.
        Meter.MinVoltage = 0
        UI.Run(Sub()
                   Dim f As Form1 = StartForm(keepIni:=True)
                   Assert.Equal("5", f.txt_SlotVoltageIn.Text)
                   Assert.Equal(3.1, Meter.MinVoltage, 3)
                   f.Close()
               End Sub)
    End Sub

    ' Each load type derives the two other quantities from the one it keeps.
    <Fact>
    Public Sub LoadTypeDerivesTheOtherValues()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.cmb_LoadType.SelectedIndex = 0
                   ' With the form's 0.5 A, 1.850 W is 3.7 V × 0.5 A and 7.4 Ω is 3.7 V / 0.5 A.
                   ' The derived fields are disabled.
                   Assert.Equal("1.850", f.txt_LoadPower.Text)
                   Assert.Equal("7.4", f.txt_LoadResistor.Text)
                   Assert.False(f.txt_LoadPower.Enabled)

                   f.cmb_LoadType.SelectedIndex = 1
                   ' Under constant power, 3.7 W at 3.7 V gives 1 A and 3.7 Ω.
                   f.txt_LoadPower.Text = "3.7"
                   Assert.Equal("1.000", f.txt_LoadCurrent.Text)
                   Assert.Equal("3.7", f.txt_LoadResistor.Text)
                   Assert.False(f.txt_LoadCurrent.Enabled)

                   f.cmb_LoadType.SelectedIndex = 2
                   ' Under constant resistance, 37 Ω at 3.7 V gives 0.1 A and 0.37 W.
                   f.txt_LoadResistor.Text = "37"
                   Assert.Equal("0.100", f.txt_LoadCurrent.Text)
                   Assert.Equal("0.370", f.txt_LoadPower.Text)
                   Assert.Equal(2, Meter.LoadType)
                   f.Close()
               End Sub)
    End Sub

    ' The battery type sets the voltage scale and one commutation slot, and is saved.
    <Fact>
    Public Sub BatteryTypeSetsScaleAndCommutationSlots()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.cmb_BatteryType.SelectedIndex = 0
                   ' Battery type 0 puts 1000 in slot 7 and zero in slots 8 and 9. The choice is
                   ' saved to the INI at once.
                   Assert.Equal({1000.0F, 0, 0}, {Slots.ReadSlot(7), Slots.ReadSlot(8), Slots.ReadSlot(9)})
                   Assert.Matches("BatteryType= +0", IO.File.ReadAllText(Ini))
                   Slots.WriteSlot(4, 200)
                   ' Under this type, raw 200 reads as 3.104 V, which is 0.01552 V per count
                   ' rather than the 0.0048 used elsewhere.
                   Meter.ReadInputVoltage(True)
                   Assert.Equal(3.104, Meter.InputVoltage, 3)
                   f.cmb_BatteryType.SelectedIndex = 3
                   ' Type 3 clears all three commutation slots.
                   Assert.Equal({0.0F, 0, 0}, {Slots.ReadSlot(7), Slots.ReadSlot(8), Slots.ReadSlot(9)})
                   f.Close()
               End Sub)
    End Sub

    ' START TEST is refused below the minimum voltage.
    <Fact>
    Public Sub StartIsRefusedBelowMinimumVoltage()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ' The battery is settled at 2.0 V, below the form's minimum.
                   RunOnBattery(f, 2.0, 0, 0, Function() Math.Abs(Meter.InputVoltage - 2.0) < 0.001, 5000)
                   ' The reply is queued so that the refusal's message box does not block the
                   ' test.
                   AnswerNextMessageBox(DialogResult.OK)
                   f.chk_StartTest.Checked = True
                   ' The handler puts the box back to unchecked when it refuses.
                   Assert.False(f.chk_StartTest.Checked)
                   Assert.False(Meter.TestRunning)
                   f.Close()
               End Sub)
    End Sub

    ' A whole discharge test regulates the load, logs and ends by itself.
    <Fact>
    Public Sub DischargeTestRunsToItsEnd()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   ' The log repetition time is shortened so that several timed lines appear
                   ' before the test ends.
                   f.txt_LogRepTime.Text = "1"
                   StartTest(f, 3.0)
                   ' At 0.5 A and r = 0.2, the battery drops at once to 2.9 V and then loses
                   ' 0.00015 V per step. The test ends only when Meter itself clears TestRunning.
                   Assert.True(RunOnBattery(f, 3.0, 0.0003, 0.2, Function() Not Meter.TestRunning, 60000))
                   Assert.Equal(0.5, Meter.InitialCurrent, 2)
                   Dim text As String = LogText()
                   Assert.Contains("Battery Meter - Final report", text)
                   Assert.Contains("# Time          Voltage", text)
                   Assert.Matches("Capacity  \(Ah\): 0\.\d\d\d", text)
                   Assert.True(System.Text.RegularExpressions.Regex.Matches(text, "  0:00:\d\d, ").Count >= 3)
                   ' "Battery1" is the test name the form starts with when there is no INI.
                   Dim buffer As String = IO.Path.Combine(IO.Path.GetDirectoryName(LOG.LogFileName), "Battery1_BUFFER.csv")
                   Assert.True(IO.File.ReadAllLines(buffer).Length > 10)
                   Assert.False(f.chk_StartTest.Checked)
                   Assert.Equal("START TEST", f.chk_StartTest.Text)
                   ' The ESR button is disabled again once the test has ended.
                   Assert.False(f.chk_TestESR.Enabled)
                   f.Close()
               End Sub)
    End Sub

    ' TEST ESR NOW measures the internal resistance again during a test.
    <Fact>
    Public Sub EsrIsMeasuredOnRequest()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   StartTest(f, 3.0)
                   ' The first measurement, made at the test's start, has to finish before a new
                   ' request can be checked.
                   Assert.True(RunOnBattery(f, 3.0, 0, 0.2, Function() f.txt_ESR.Text <> "wait", 20000))
                   ' ESR is zeroed so the value shown next must come from a new measurement.
                   Meter.ESR = 0
                   Raise(f.chk_TestESR, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   Assert.Equal("wait", f.txt_ESR.Text)
                   Assert.True(RunOnBattery(f, 3.0, 0, 0.2, Function() f.txt_ESR.Text <> "wait", 20000))
                   ' With k = 0 the voltage is v0 − i × r, so any change of current gives ΔV/ΔI =
                   ' 0.2 Ω exactly.
                   Assert.Equal("0.20", f.txt_ESR.Text)
                   Meter.TestRunning = False
                   f.Close()
               End Sub)
    End Sub

    ' A stop by hand asks first, then writes the abort line and saves the buffer. A "/" in
    ' the test name becomes "_" in the files' names; the next test's load starts from zero drive.
    <Fact>
    Public Sub ManualStopAsksThenLogsTheAbort()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   f.txt_TestName.Text = "Cell 1/2"
                   StartTest(f, 3.0)
                   ' The load runs for 300 ms so that the drive signal builds up; the False result
                   ' is ignored.
                   RunOnBattery(f, 3.0, 0, 0.2, Function() False, 300)
                   AnswerNextMessageBox(DialogResult.No)
                   ' Answering No keeps the test running and leaves the box checked.
                   f.chk_StartTest.Checked = False
                   Assert.True(Meter.TestRunning And f.chk_StartTest.Checked)
                   AnswerNextMessageBox(DialogResult.Yes)
                   f.chk_StartTest.Checked = False
                   Assert.False(Meter.TestRunning)
                   Assert.Contains("Test aborted by user", LogText())
                   ' The "/" in "Cell 1/2" appears as "_" in the buffer's file name.
                   Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(LOG.LogFileName), "Cell 1_2_BUFFER.csv")))
                   ' The drive signal keeps its last value after the stop.
                   Assert.True(Meter.DriveSignal > 100)
                   StartTest(f, 3.0)
                   ' It is zero only because starting the new test reset it.
                   Assert.Equal(0.0, Meter.DriveSignal)
                   Meter.TestRunning = False
                   f.Close()
               End Sub)
    End Sub

    ' A saved test (the INI's log) is loaded at start into the graph and the fields.
    <Fact>
    Public Sub SavedTestIsLoadedBack()
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "LOG_FILES", "Saved")
        IO.Directory.CreateDirectory(folder)
        ' The log holds the test name, the start and end times and the two capacities. The form
        ' reads these back at start.
        IO.File.WriteAllLines(IO.Path.Combine(folder, "Cell_LOG.txt"), {
            "#   Test name: Cell", "#  Start time: 2026/01/02 10:00:00",
            "#        Capacity  (Ah): 0.123", "#        Capacity  (Wh): 0.456", "#  End time: 2026/01/02 12:05:07"})
        ' Each buffer row holds a time stamp followed by three values. The second value of the
        ' second row, 03.800, becomes element 1's V3.
        IO.File.WriteAllLines(IO.Path.Combine(folder, "Cell_BUFFER.csv"), {
            "2026_01_02_10_00_00_000, 03.900, 01.950, 00.500", "2026_01_02_10_00_00_100, 03.800, 01.900, 00.500"})
        ' The INI holds only the log's path, and the buffer is found beside the log by the test
        ' name.
        IO.File.WriteAllText(Ini, "LogFileName=" & IO.Path.Combine(folder, "Cell_LOG.txt"))
        UI.Run(Sub()
                   Dim f As Form1 = StartForm(keepIni:=True)
                   Assert.Equal("0.123", f.txt_CapacityAh.Text)
                   Assert.Equal("0.456", f.txt_CapacityWh.Text)
                   ' The start and end times are 2 h 5 min 7 s apart, shown as 125:07 in minutes
                   ' and seconds.
                   Assert.Equal("125:07", f.txt_TestTime.Text)
                   Assert.Equal("Cell", f.txt_TestName.Text)
                   Assert.Equal(2, DataArray1.GetNumEntries())
                   Assert.Equal(3.8F, DataArray1.GetElement(1).V3)
                   f.Close()
               End Sub)
    End Sub

    ' FOLDER hands the log folder to the desktop's opener.
    <Fact>
    Public Sub FolderIsHandedToTheOpener()
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "opener")
        Dim record As String = IO.Path.Combine(bin, "opened.txt")
        IO.Directory.CreateDirectory(bin)
        IO.File.Delete(record)
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & record & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path)
        Try
            UI.Run(Sub()
                       Dim f As Form1 = StartForm()
                       Raise(f.chk_OpenLogFolder, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                       Assert.True(PumpUntil(Function() IO.File.Exists(record), 5000))
                       Assert.Contains("LOG_FILES", IO.File.ReadAllText(record))
                       ' The folder is handed over with "/" separators only.
                       Assert.DoesNotContain("\", IO.File.ReadAllText(record))
                       f.Close()
                   End Sub)
        Finally
            ' PATH is restored even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    ' The wheel zooms the time axis; a drag on the lower left border moves the scale's bottom.
    <Fact>
    Public Sub WheelAndDragChangeTheScales()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   GraphPaper1.SetHorizontalScale(1)
                   ScaleMin = 1
                   ' One wheel notch (delta 120) multiplies the horizontal scale by 0.7, taking it
                   ' from 1 to 0.7.
                   Raise(f.pbox_TimeGraph, "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, 100, 100, 120))
                   Assert.Equal(0.7F, ScaleHorizontal, 3)
                   ' A drag 100 px down from near the lower left border raises the scale's bottom
                   ' from 1 to 2.
                   Raise(f.pbox_TimeGraph, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 400, 0))
                   Raise(f.pbox_TimeGraph, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 10, 500, 0))
                   Assert.Equal(2.0F, ScaleMin, 3)
                   f.Close()
               End Sub)
    End Sub

    ' Closing during a test asks first; then the abort is logged, the buffer and the INI saved
    ' and the slots reset.
    <Fact>
    Public Sub CloseDuringTestAsksThenCleansUp()
        UI.Run(Sub()
                   Dim f As Form1 = StartForm()
                   StartTest(f, 3.0)
                   RunOnBattery(f, 3.0, 0, 0.2, Function() False, 300)
                   ' The load is being driven when the close is attempted.
                   Assert.True(Slots.ReadSlot(2) > 0)
                   AnswerNextMessageBox(DialogResult.No)
                   ' Answering No cancels the close, and the form stays visible.
                   f.Close()
                   Assert.True(f.Visible)
                   ' The INI is deleted so that its reappearance proves the close saved it.
                   IO.File.Delete(Ini)
                   AnswerNextMessageBox(DialogResult.Yes)
                   f.Close()
                   Assert.False(f.Visible)
                   Assert.Contains("Test aborted by user", LogText())
                   Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(LOG.LogFileName), "Battery1_BUFFER.csv")))
                   ' The close resets the current-out slot to zero.
                   Assert.Equal(0, Slots.ReadSlot(2))
                   Assert.True(IO.File.Exists(Ini))
                   ' TestRunning is cleared so that later tests start idle.
                   Meter.TestRunning = False
               End Sub)
    End Sub

    ' A Pribevel_*.exe under the program's folder is started with it.
    <Fact>
    Public Sub CompanionProgramsAreStarted()
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "companions")
        Dim companion As String = IO.Path.Combine(folder, "Pribevel_Companion.exe")
        IO.Directory.CreateDirectory(folder)
        ' The stub executable is copied under a Pribevel_ name in a folder below the program's.
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "..", "..", "..", "..", "..", "stubs", "Pribevel_HAL", "bin", "Debug", "net48", "Pribevel_HAL.exe"), companion, True)
        ' Running copies are found by scanning each /proc entry's command line for the companion's
        ' name.
        Dim running = Function() IO.Directory.GetDirectories("/proc").Where(
                           Function(d) IO.File.Exists(d & "/cmdline") AndAlso IO.File.ReadAllText(d & "/cmdline").Contains("Pribevel_Companion")).ToList()
        Try
            OpenCloseApps.OpenAllThereminicApps()
            ' Exactly one copy must be started.
            Assert.True(PumpUntil(Function() running().Count = 1, 5000))
        Finally
            ' Every copy found is killed by the PID taken from its /proc directory name, and then
            ' the opener's list and the folder are cleared.
            For Each d As String In running()
                Process.GetProcessById(CInt(IO.Path.GetFileName(d))).Kill()
            Next
            OpenCloseApps.ClearTheOpenedProcessesList()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

End Class
