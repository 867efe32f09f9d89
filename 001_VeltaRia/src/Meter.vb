' Runs a battery discharge meter: it reads voltage and current from numbered slots, drives a
' load's current through another slot, and integrates capacity. MeterUpdate is the periodic tick:
' it reads and smooths the inputs, then, while a test runs, updates the PD current loop, then
' capacity and logging, then the ESR state machine. The loop error AbsoluteError is shared, and
' each ESR step and the initial-reading capture wait until it falls below 0.001 A.
' DischargeTest_Start resets state and begins an initial ESR measurement; once voltage drops below
' MinVoltage a final ESR is taken, then the test is logged, closed and the UI reset.
Imports Pribevel

Module Meter
    ''' <summary>
    ''' Raw-to-volt factor for the selected battery type; it is 0 until SelectBatteryType runs, so
    ''' voltage reads 0 before that.
    ''' </summary>
    Dim Kvoltage As Double

    Public SlotCurrentOut As Integer
    Public SlotCurrentIn As Integer
    Public SlotVoltageIn As Integer
    Public SlotCommutations As Integer

    Public CalibCurrentIn As Double
    Public CalibVoltageIn As Double
    ''' <summary>
    ''' Per-battery-type calibration factors, defaulting to 1 (no correction).
    ''' </summary>
    Public CalibVoltage0 As Double = 1
    Public CalibVoltage1 As Double = 1
    Public CalibVoltage2 As Double = 1
    Public CalibVoltage3 As Double = 1

    Public LoadType As Integer

    Public LoadVoltage As Double
    Public LoadCurrent As Double
    Public LoadPower As Double
    Public LoadResistor As Double

    Public MinVoltage As Double

    Public InputCurrent As Double
    Public InputVoltage As Double
    Public InputPower As Double

    Public DriveSignal As Double

    Public TestRunning As Boolean

    Public TestInitialTime As DateTime
    Public TestLastTime As DateTime
    Public CapacityAmpereHour As Double
    Public CapacityWattHour As Double

    Public NoLoadVoltage As Double
    Public InitialVoltage As Double
    Public FinalVoltage As Double
    Public InitialCurrent As Double
    Public FinalCurrent As Double
    Public InitialESR As Double
    Public FinalESR As Double

    Dim EsrCurrent As Double

    Dim EsrV1 As Double
    Dim EsrV2 As Double

    ''' <summary>
    ''' Raw-to-volt factors per battery type, chosen into Kvoltage; Kcurrent converts raw current
    ''' readings to amperes.
    ''' </summary>
    Dim Kvoltage0 As Double = 0.015522
    Dim Kvoltage1 As Double = 0.008153
    Dim Kvoltage2 As Double = 0.0048
    Dim Kvoltage3 As Double = 0.0033
    Dim Kcurrent As Double = 0.0033

    Dim ResTestCurrentDelta As Double
    Dim EffectiveCurrent As Double
    Public ESR As Double

    Dim AbsoluteError As Double
    ''' <summary>
    ''' P_OLD keeps the previous tick's error for the derivative term.
    ''' </summary>
    Dim P_OLD, P_NEW As Double
    Dim D_NEW As Double

    ''' <summary>
    ''' Each tick adds kp × error + kd × change-in-error to DriveSignal.
    ''' </summary>
    Dim kp As Double = 40
    Dim kd As Double = 500

    Dim FinalEsrTimeout As New Stopwatch
    ''' <summary>
    ''' The ESR measurement steps in the order run: wait for the loop to settle, hold +delta, hold
    ''' −delta, then return to the nominal current.
    ''' </summary>
    Private Enum ESRStates
        Inactive
        WaitingForStart
        PositiveCurrent
        NegativeCurrent
        WaitCurrentNormalized
    End Enum

    Private ESRState As ESRStates = ESRStates.Inactive

    ''' <summary>
    ''' Selects where a finished ESR result goes; it advances InitialESR → ManualESR, and later
    ''' FinalESR → TestFinished.
    ''' </summary>
    Private Enum ESRTypes
        InitialESR
        ManualESR
        FinalESR
        TestFinished
    End Enum

    Private ESRType As ESRTypes = ESRTypes.InitialESR

    Public Sub SelectBatteryType(ByVal BatteryType As Integer)
        ' A BatteryType outside 0–3 leaves Kvoltage and CalibVoltageIn unchanged.
        Select Case BatteryType
            Case 0
                Kvoltage = Kvoltage0
                CalibVoltageIn = CalibVoltage0
            Case 1
                Kvoltage = Kvoltage1
                CalibVoltageIn = CalibVoltage1
            Case 2
                Kvoltage = Kvoltage2
                CalibVoltageIn = CalibVoltage2
            Case 3
                Kvoltage = Kvoltage3
                CalibVoltageIn = CalibVoltage3
        End Select

        ' A SlotCommutations of 0 means no switching slots are used. All three are cleared first
        ' so at most one is set to 1000; type 3 leaves all three at 0.
        If SlotCommutations > 0 Then
            Slots.WriteSlot(SlotCommutations, 0)
            Slots.WriteSlot(SlotCommutations + 1, 0)
            Slots.WriteSlot(SlotCommutations + 2, 0)
            Select Case BatteryType
                Case 0
                    Slots.WriteSlot(SlotCommutations, 1000)
                Case 1
                    Slots.WriteSlot(SlotCommutations + 1, 1000)
                Case 2
                    Slots.WriteSlot(SlotCommutations + 2, 1000)
            End Select
        End If

        Form1.txt_CalibVoltageIn.NumericValue = CalibVoltageIn
    End Sub

    ''' <summary>
    ''' Only stores the factor; the active CalibVoltageIn changes only when SelectBatteryType is
    ''' called again.
    ''' </summary>
    Public Sub ChangeCalibVoltage(ByVal BatteryType As Integer, ByVal NewCalibration As Double)
        Select Case BatteryType
            Case 0
                CalibVoltage0 = NewCalibration
            Case 1
                CalibVoltage1 = NewCalibration
            Case 2
                CalibVoltage2 = NewCalibration
            Case 3
                CalibVoltage3 = NewCalibration
        End Select
    End Sub

    Public Sub ResetAllSlotValues()
        Slots.WriteSlot(SlotCurrentOut, 0)
        Slots.WriteSlot(SlotCurrentIn, 0)
        Slots.WriteSlot(SlotVoltageIn, 0)
    End Sub

    Public Sub ReadInputVoltage(Optional ByVal Fast As Boolean = False)
        Dim newVoltageValue As Double = Slots.ReadSlot(SlotVoltageIn)
        ' Raw 1000 with calibration 1 on type 0 gives 1000 × 1 × 0.015522 = 15.522 V.
        newVoltageValue = newVoltageValue * CalibVoltageIn * Kvoltage

        ' Fast stores the scaled reading directly; otherwise it goes through SmoothValue_Simple
        ' with factor 10.
        If Fast Then
            InputVoltage = newVoltageValue
        Else
            SmoothValue_Simple(InputVoltage, newVoltageValue, 10)
        End If
    End Sub

    Public Sub ReadInputCurrent()
        Dim newCurrentValue As Double = Slots.ReadSlot(SlotCurrentIn)
        newCurrentValue *= CalibCurrentIn * Kcurrent
        SmoothValue_Simple(InputCurrent, newCurrentValue, 10)
    End Sub

    Public Sub MeterUpdate()
        ReadInputVoltage()
        ReadInputCurrent()

        SmoothValue_Simple(InputPower, InputCurrent * InputVoltage, 5)

        ' Outside a test, the drive slot is forced to 0 on every tick.
        If Not TestRunning Then
            Slots.WriteSlot(SlotCurrentOut, 0)
        Else
            SetCurrentDriveOutput()
        End If

        ' Order matters: SetCurrentDriveOutput computes this tick's AbsoluteError, which the next
        ' two steps read. The separate checks let TestESR be skipped on the tick where
        ' DischargeTest_Update ends the test.
        If TestRunning Then
            DischargeTest_Update()
        End If

        If TestRunning Then
            TestESR()
        End If
    End Sub

    ''' <summary>
    ''' Both results are zeroed so that the next completed measurement is stored as the initial one.
    ''' </summary>
    Public Sub ReinitESR()
        InitialESR = 0
        FinalESR = 0
        ESRType = ESRTypes.InitialESR
        StartEsrTest()
    End Sub

    Public Sub StartEsrTest()
        ComputeEffectiveCurrent()
        ' The step is 10% of the load current, so a 2 A load is stepped ±0.2 A.
        ResTestCurrentDelta = EffectiveCurrent * 0.1
        ESRState = ESRStates.WaitingForStart
        Form1.txt_ESR.Text = "wait"
    End Sub

    Private Sub TestESR()
        Select Case ESRState
            Case ESRStates.Inactive
                'do nothing

            Case ESRStates.WaitingForStart
                ' Each step waits until the loop error is below 1 mA before moving on.
                If AbsoluteError < 0.001 Then
                    EsrCurrent = ResTestCurrentDelta
                    ESRState = ESRStates.PositiveCurrent
                End If

            Case ESRStates.PositiveCurrent
                If AbsoluteError < 0.001 Then
                    EsrV1 = InputVoltage
                    EsrCurrent = -ResTestCurrentDelta
                    ESRState = ESRStates.NegativeCurrent
                End If

            Case ESRStates.NegativeCurrent
                If AbsoluteError < 0.001 Then
                    EsrV2 = InputVoltage
                    ' With V1 = 3.900 V, V2 = 3.860 V and a 0.2 A step: 0.040 / 0.4 = 0.10 ohm.
                    ESR = Math.Abs(EsrV2 - EsrV1) / (ResTestCurrentDelta * 2)
                    EsrCurrent = 0
                    ESRState = ESRStates.WaitCurrentNormalized

                End If

            ' Waits for the current to return to the nominal load before finishing, so later
            ' readings and log rows are taken at settled current.
            Case ESRStates.WaitCurrentNormalized
                If AbsoluteError < 0.001 Then
                    ESRState = ESRStates.Inactive

                    ' The first result becomes InitialESR, later manual results only update the
                    ' display, and a final result is stored and sets TestFinished so
                    ' DischargeTest_Update can close the test.
                    Select Case ESRType
                        Case ESRTypes.InitialESR
                            InitialESR = ESR
                            Form1.txt_ESR.Text = ESR.ToString("0.00", GCI)
                            ESRType = ESRTypes.ManualESR

                        Case ESRTypes.ManualESR
                            Form1.txt_ESR.Text = ESR.ToString("0.00", GCI)

                        Case ESRTypes.FinalESR
                            FinalESR = ESR
                            Form1.txt_ESR.Text = ESR.ToString("0.00", GCI)
                            ESRType = ESRTypes.TestFinished
                    End Select
                End If
        End Select
    End Sub

    Private Sub ComputeEffectiveCurrent()
        ' 0 is constant current, 1 constant power, 2 constant resistance. For example, 10 W at 4 V
        ' gives 2.5 A, and 4 V across 2 ohm gives 2 A.
        Select Case LoadType
            Case 0
                EffectiveCurrent = LoadCurrent
            Case 1
                EffectiveCurrent = LoadPower / InputVoltage
            Case 2
                EffectiveCurrent = InputVoltage / LoadResistor
        End Select
    End Sub

    Private Sub SetCurrentDriveOutput()
        ComputeEffectiveCurrent()

        ' The error is in amperes: the target plus any ESR step, minus the measured current.
        P_NEW = EffectiveCurrent + EsrCurrent - InputCurrent

        D_NEW = P_NEW - P_OLD
        P_OLD = P_NEW

        ' The drive is incremental: with zero error and no change it holds its value. It is then
        ' clamped to 0–1000.
        DriveSignal += P_NEW * kp + D_NEW * kd

        If DriveSignal < 0 Then DriveSignal = 0
        If DriveSignal > 1000 Then DriveSignal = 1000

        Slots.WriteSlot(SlotCurrentOut, DriveSignal)

        AbsoluteError = Math.Abs(P_NEW)
    End Sub

    Public Function GetTestTimeString_MS() As String
        Dim ElapsedTime As TimeSpan = Now.Subtract(TestInitialTime)
        ' If TestInitialTime was never set, elapsed minutes are huge and "0" is returned. 1 h 2
        ' min 3 s gives "62:03" here and "1:02:03" from the HMS form.
        If ElapsedTime.TotalMinutes > 10000000 Then Return "0"
        Return String.Format("{0}:{1:00}", CInt(Math.Floor(ElapsedTime.TotalMinutes)), ElapsedTime.Seconds)
    End Function
    Public Function GetTestTimeString_HMS() As String
        Dim ElapsedTime As TimeSpan = Now.Subtract(TestInitialTime)
        If ElapsedTime.TotalMinutes > 10000000 Then Return "0"
        Return String.Format("{0}:{1:00}:{2:00}", CInt(Math.Floor(ElapsedTime.TotalHours)), ElapsedTime.Minutes, ElapsedTime.Seconds)
    End Function

    Public Sub DischargeTest_Start()
        DataArray1.Flush()
        InitLogFile()

        ' Taken from the smoothed voltage at start, before this test's drive begins again from
        ' zero.
        NoLoadVoltage = InputVoltage

        ' A value of 0 marks the initial reading as not yet taken; DischargeTest_Update fills it
        ' in once.
        InitialVoltage = 0

        ReadInputVoltage(True)      ' Fast (no filtering)

        CapacityAmpereHour = 0
        CapacityWattHour = 0
        TestInitialTime = Now
        TestLastTime = Now
        ' The load starts from zero drive, not from where the previous test left it.
        DriveSignal = 0
        ' Clears the derivative history so the first tick does not react to the previous test's
        ' error.
        P_OLD = 0
        ReinitESR()
    End Sub

    Public Sub DischargeTest_Update()
        Dim V As Double = InputVoltage
        Dim I As Double = InputCurrent

        Dim TickTime As DateTime = Now
        ' Tick length comes from the wall clock, so irregular ticks still integrate correctly; 2 A
        ' for 0.5 s adds 2 × 0.5 / 3600 ≈ 0.000278 Ah.
        Dim TickSeconds As Double = TickTime.Subtract(TestLastTime).TotalSeconds
        TestLastTime = TickTime

        CapacityAmpereHour += I * TickSeconds / 3600
        CapacityWattHour += I * V * TickSeconds / 3600
        ' Runs once, after the loop has settled and the initial ESR measurement is done. It writes
        ' the first row and captures the starting voltage and current.
        If InitialVoltage = 0 AndAlso
           AbsoluteError < 0.001 AndAlso
           ESRState = ESRStates.Inactive Then

            ReportToLogFile()
            InitialVoltage = InputVoltage
            InitialCurrent = InputCurrent
        End If

        ' Timed rows are written only while no ESR step is disturbing the current.
        If ESRState = ESRStates.Inactive Then
            ReportToLogFile_Timed(Val(Form1.txt_LogRepTime.Text))
        End If

        ' The first tick below MinVoltage starts a final ESR with a 10 s stopwatch. TestESR sets
        ' TestFinished when that completes, or the timeout forces it, and a later tick still below
        ' MinVoltage closes the test. While ESRType is still InitialESR, nothing happens here.
        If V < MinVoltage Then
            Select Case ESRType
                Case ESRTypes.ManualESR
                    ESRType = ESRTypes.FinalESR
                    ESRState = ESRStates.WaitingForStart
                    Form1.txt_ESR.Text = "wait"
                    FinalEsrTimeout.Reset()
                    FinalEsrTimeout.Start()

                Case ESRTypes.FinalESR
                    If FinalEsrTimeout.Elapsed.TotalSeconds > 10 Then
                        ESRType = ESRTypes.TestFinished
                    End If

                Case ESRTypes.TestFinished
                    ReportToLogFile()
                    FinalVoltage = InputVoltage
                    FinalCurrent = InputCurrent
                    ' The footer must be written before the final report, because the report
                    ' rereads and rewrites the file.
                    AppendFooterToLogFile()
                    AddFinalReportToLogFile()
                    DataArray1.SaveBuffer()

                    PlaySound_EndTest()
                    TestRunning = False

                    OpenWithDesktop(LogFileName)

                    ' The checkbox changes are made with EventsAreEnabled cleared, and the flag is
                    ' restored afterwards.
                    EventsAreEnabled = False

                    Form1.chk_StartTest.Checked = False
                    Form1.chk_StartTest.Text = "START TEST"
                    Form1.chk_TestESR.Enabled = False

                    EventsAreEnabled = True
            End Select
        End If
    End Sub
End Module
