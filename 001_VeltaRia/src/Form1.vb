' Main window of a battery discharge meter. At startup it loads saved settings, then connects the
' settings panel, the mouse gestures on the graph and two timers to the Meter, DataArray1,
' GraphPaper1 and LOG objects, saving settings whenever they change and again on close. TimerFast
' drives Meter.MeterUpdate, while each Timer100mS tick shows the readings, appends a sample during
' a test and redraws the graph when needed. A shared EventsAreEnabled flag keeps control events
' inert until loading ends and while handlers write back to controls, so those writes neither
' recurse nor call Save_INI.
Imports System.Threading

Partial Public Class Form1

    ''' <summary>
    ''' Set by the mouse and log-loading handlers and read by the next Timer100mS tick, which clears
    ''' it and redraws, so several changes between ticks cost one redraw.
    ''' </summary>
    Dim UpdateGraphPaper As Boolean

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = AppTitleAndVersion(False)
        OpenCloseApps.OpenAllThereminicApps()

        ' Settings are read before anything else, so the battery-type default below applies only
        ' when the INI left the combo with no selection.
        Load_INI()

        If cmb_BatteryType.SelectedIndex < 0 Then cmb_BatteryType.SelectedIndex = 2

        ' setup the GraphPaper1 object
        RedimDataArrayMax(MaxHours * 3600 * 1000 \ RowTimeMS)
        GraphPaper1.PB_TimeGraph = pbox_TimeGraph
        ResizeControls()
        ' Load_INI ran before the graph had its PictureBox and its width, so the scale that resizing keeps is set here.
        GraphPaper1.SetHorizontalScale(ScaleHorizontal)

        UpdateSettingsButton()

        GraphPaper1.UpdateTimeGraph()
        ' The graph is drawn once empty, then again after the stored buffer is loaded, so it shows
        ' the earlier data right away.
        DataArray1.LoadBuffer(False)
        GraphPaper1.UpdateTimeGraph()

        Timer100mS.Start()
        TimerFast.Start()
        Me.Refresh()
        Me.Opacity = 1
        LimitDeltaSamples()
        ' Events are enabled only now, so the TextChanged events raised while the INI filled the
        ' controls did not push values or save. UpdateAllSettings must come after this line
        ' because it returns at once while events are disabled.
        EventsAreEnabled = True
        UpdateAllSettings()
        Meter.ResetAllSlotValues()

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Meter.TestRunning Then
            PlaySound_Question()
            ' Answering anything but Yes cancels the close and leaves the test running. Answering
            ' Yes logs an abort line and saves the buffer before the normal shutdown below.
            If MessageBox.Show("Stop testing now and close the application, are you shure?", "Message from Battery Meter", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If

            LOG.AppendAbortLineToLogFile()
            DataArray1.SaveBuffer()
            Thread.Sleep(500)
        End If

        Meter.ResetAllSlotValues()
        OpenCloseApps.CloseAllOpenedProcesses()
        Save_INI()

    End Sub

    Private Sub Form1_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        If Not EventsAreEnabled Then Exit Sub
        LimitFormPosition(Me)
    End Sub

    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not EventsAreEnabled Then Exit Sub
        ' A minimized window is skipped so the graph is not rebuilt for the minimized window's
        ' client size.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        GraphPaper1.ResizeEvent()
    End Sub


    Friend SettingsVisible As Boolean ' On and off the settings panel 
    ''' <summary>
    ''' The checkbox acts as a push button: each click flips SettingsVisible and Checked is reset
    ''' afterwards. ResizeControls must run before GraphPaper1.ResizeEvent so that the graph reads
    ''' the new PictureBox width.
    ''' </summary>
    Private Sub chk_Settings_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Settings.MouseClick
        SettingsVisible = Not SettingsVisible
        UpdateSettingsButton()
        ResizeControls()
        GraphPaper1.ResizeEvent()
        GraphPaper1.UpdateTimeGraph()
        chk_Settings.Checked = False
    End Sub
    Private Sub UpdateSettingsButton()
        If SettingsVisible Then chk_Settings.Text = "CLOSE SETTINGS PANEL" Else chk_Settings.Text = "OPEN SETTINGS PANEL"
    End Sub
    ''' <summary>
    ''' When the panel is open, the graph stops 8 pixels left of the input/output group. When it is
    ''' closed, the graph stretches to that group's right edge, taking the space the hidden groups
    ''' used.
    ''' </summary>
    Private Sub ResizeControls()
        gbox_InputOutput.Visible = SettingsVisible
        gbox_BatteryLoad.Visible = SettingsVisible
        gbox_ESR.Visible = SettingsVisible
        gbox_Log.Visible = SettingsVisible
        gbox_StopCondition.Visible = SettingsVisible
        If SettingsVisible Then
            pbox_TimeGraph.Width = gbox_InputOutput.Left - pbox_TimeGraph.Left - 8
        Else
            pbox_TimeGraph.Width = gbox_InputOutput.Right - pbox_TimeGraph.Left
        End If
    End Sub


    Private Sub chk_TestESR_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_TestESR.MouseClick
        ' Start test the Esr
        If Meter.TestRunning Then Meter.StartEsrTest()
        chk_TestESR.Checked = False
    End Sub

    Private Sub chk_LoadLog_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_LoadLog.MouseClick
        ' Loading a log is refused during a test so the live buffer is not replaced. Checked is
        ' still reset so the button pops back up.
        If Meter.TestRunning Then chk_LoadLog.Checked = False : Exit Sub
        ' Load the log file
        DataArray1.LoadLogAndBuffer_Dialog()
        UpdateGraphPaper = True
        chk_LoadLog.Checked = False
    End Sub

    Private Sub chk_OpenLogFolder_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_OpenLogFolder.MouseClick
        LOG.OpenLogPath()
        chk_OpenLogFolder.Checked = False
    End Sub

    ' ######################################################################################################
    ' The graph paper mouse actions 
    ' ######################################################################################################

    Private Sub pbox_TimeGraph_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseWheel
        GraphPaper1.UpdateScalesWithMouseWheel(e.X, e.Y, CorrectMicrometricMouse(e.Delta))
        UpdateGraphPaper = True
    End Sub
    ''' <summary>
    ''' Accumulates wheel deltas across calls in a static counter and converts them to whole notches
    ''' of 120. Deltas of 40, 40, 40 return 0, 0, then 1. A single -240 returns -2, not just -1. Any
    ''' remainder is dropped when the counter resets, so a delta of 150 returns 1 and the extra 30
    ''' is lost.
    ''' </summary>
    Friend Function CorrectMicrometricMouse(ByVal Delta As Integer) As Integer
        Static MouseMicrometricCount As Integer
        MouseMicrometricCount = MouseMicrometricCount + Delta
        ' If count not enough return 0
        If Math.Abs(MouseMicrometricCount) < 120 Then Return 0
        ' If count enough return +1 or -1 and count again
        Dim classic_tacche As Integer = MouseMicrometricCount \ 120
        MouseMicrometricCount = 0
        Return classic_tacche
    End Function

    Private startx As Integer
    Private starty As Integer
    Private oldx As Integer
    Private oldy As Integer
    Private LeftButtonPressed As Boolean

    ''' <summary>
    ''' Only the left button starts a drag. The start point stays fixed for the whole drag, while
    ''' oldx and oldy follow each move.
    ''' </summary>
    Private Sub pbox_Paper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startx = e.X
            starty = e.Y
            oldx = e.X
            oldy = e.Y
            LeftButtonPressed = True
        End If
    End Sub

    Private Sub pbox_Paper_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If LeftButtonPressed Then
                ' Each move passes only the displacement since the previous move, plus the fixed
                ' start point. Shift multiplies the horizontal step by 100 and Ctrl by 10, so both
                ' together give 1000; a 3-pixel move with both held sends 3000.
                Dim x As Integer = e.X - oldx
                Dim y As Integer = e.Y - oldy
                If My.Computer.Keyboard.ShiftKeyDown Then x = x * 100
                If My.Computer.Keyboard.CtrlKeyDown Then x = x * 10
                GraphPaper1.UpdateWithMousePressed(x, y, startx, starty)
                oldx = e.X
                oldy = e.Y
                UpdateGraphPaper = True
            End If
        Else

        End If
    End Sub

    Private Sub pbox_Paper_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseUp
        ' The drag ends on the release of any mouse button, not only the left one.
        LeftButtonPressed = False
    End Sub


    ' ######################################################################################################
    ' Timer
    ' ######################################################################################################

    Private Sub Timer100mS_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer100mS.Tick
        ' The battery type is applied from the combo on every tick, not only when its selection
        ' changes.
        Meter.SelectBatteryType(cmb_BatteryType.SelectedIndex)

        ' Visualizza misure istantanee
        txt_Voltage.Text = Meter.InputVoltage.ToString("0.00", GCI)
        txt_Current.Text = Meter.InputCurrent.ToString("0.00", GCI)
        txt_Power.Text = Meter.InputPower.ToString("0.00", GCI)

        ' Se test corso aggiorna test background
        If Meter.TestRunning Then
            ' Aggiorna le visualizzazioni avanzate
            txt_CapacityAh.Text = Meter.CapacityAmpereHour.ToString("0.000", GCI)
            txt_CapacityWh.Text = Meter.CapacityWattHour.ToString("0.000", GCI)
            txt_TestTime.Text = Meter.GetTestTimeString_MS()
            ' Aggiunge valore all'array e marca da scrivere
            DataArray1.AddElement(Meter.InputCurrent, Meter.InputPower, Meter.InputVoltage, Date.Now)
        End If

        ' Aggiorna il paper
        If Meter.TestRunning Or UpdateGraphPaper Then
            ' The flag is cleared before drawing, so a flag set during the redraw still triggers
            ' the next one.
            UpdateGraphPaper = False
            GraphPaper1.UpdateTimeGraph()
        End If

    End Sub

    Private Sub TimerFast_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFast.Tick
        ' Timer veloce esegue Meter
        Meter.MeterUpdate()
    End Sub


    ' ######################################################################################################
    ' Start test
    ' ######################################################################################################

    Private Sub chk_StartTest_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_StartTest.CheckedChanged
        If Not EventsAreEnabled Then Exit Sub
        ' Events are switched off so that setting chk_StartTest.Checked back inside this handler
        ' re-enters it and returns at once, without showing the dialogs again.
        EventsAreEnabled = False

        If chk_StartTest.Checked Then
            ' Starting is refused when the voltage is already below the stop threshold. The box is
            ' unchecked again with events off, so nothing else happens.
            If Meter.InputVoltage < Meter.MinVoltage Then
                MessageBox.Show("Can not start the test." & vbNewLine & vbNewLine & _
                                "The battery voltage is less than minumum voltage." _
                                , "Message from Battery Meter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                chk_StartTest.Checked = False
                EventsAreEnabled = True
                Exit Sub
            End If
        Else
            PlaySound_Question()
            If MessageBox.Show("Stop testing now, are you shure?", "Message from Battery Meter", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                chk_StartTest.Checked = True
                EventsAreEnabled = True
                Exit Sub
            End If
        End If

        If chk_StartTest.Checked Then
            chk_StartTest.Text = "STOP TEST"
            chk_TestESR.Enabled = True
            ' The discharge test is started before TestRunning is set, so the timer does not
            ' record samples until Meter is ready. The horizontal scale then jumps to the most
            ' recent seconds.
            Meter.DischargeTest_Start()
            Meter.TestRunning = True
            GraphPaper1.ScaleHorizontal_SetToLastSeconds()
        Else
            chk_StartTest.Text = "START TEST"
            chk_TestESR.Enabled = False
            ' A stop writes an abort line and saves the buffer in the same order as closing the
            ' form mid-test.
            LOG.AppendAbortLineToLogFile()
            DataArray1.SaveBuffer()
            Meter.TestRunning = False
        End If
        EventsAreEnabled = True
    End Sub

    ' ######################################################################################################
    ' Selection of Battery Type
    ' ######################################################################################################

    Private Sub cmb_BatteryType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_BatteryType.SelectedIndexChanged
        ' The battery type is applied even while events are disabled, for example when the INI
        ' loads during startup. Only the save is gated.
        Meter.SelectBatteryType(cmb_BatteryType.SelectedIndex)
        If Not EventsAreEnabled Then Exit Sub
        Save_INI()
    End Sub
    Private Sub cmb_BatteryType_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_BatteryType.DropDownClosed
        ' Moving focus back to the graph keeps wheel events going to the graph instead of the
        ' combo.
        pbox_TimeGraph.Focus()
    End Sub

    Private Sub cmb_LoadType_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_LoadType.DropDownClosed
        pbox_TimeGraph.Focus()
    End Sub

    ' ######################################################################################################
    ' Settings changed events
    ' ######################################################################################################

    Private Sub txt_CalibVoltageIn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CalibVoltageIn.TextChanged
        If Not EventsAreEnabled Then Exit Sub
        ' Voltage calibration is stored per battery type, keyed by the selected combo index.
        Meter.ChangeCalibVoltage(cmb_BatteryType.SelectedIndex, txt_CalibVoltageIn.NumericValue)
        txt_CalibVoltageIn.Refresh()
        Save_INI()
    End Sub


    Private Sub InOutSettingsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txt_SlotCurrentOut.TextChanged, txt_SlotCurrentIn.TextChanged, _
                    txt_SlotVoltageIn.TextChanged, txt_CalibCurrentIn.TextChanged
        ' Update All
        UpdateAllSettings()
        ' Update questo campo
        txt_SlotCurrentOut.Refresh()
        txt_SlotCurrentIn.Refresh()
        txt_SlotVoltageIn.Refresh()
        txt_CalibCurrentIn.Refresh()
        ' Save INI
        If Not EventsAreEnabled Then Exit Sub
        ' When these events fire during UpdateAllSettings or before loading ends, EventsAreEnabled
        ' is False. In that case the save is skipped, and UpdateAllSettings itself returned
        ' without doing anything.
        Save_INI()
    End Sub

    Private Sub LoadSettingsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmb_LoadType.TextChanged, cmb_LoadType.SelectedIndexChanged, txt_LoadCurrent.TextChanged, txt_LoadPower.TextChanged, _
                    txt_LoadResistor.TextChanged, txt_LoadVoltage.TextChanged, txt_LogRepTime.TextChanged, _
                    txt_MinVoltage.TextChanged
        ' Update All
        UpdateAllSettings()
        ' Update questo campo
        txt_LoadVoltage.Refresh()
        txt_LoadCurrent.Refresh()
        txt_LoadPower.Refresh()
        txt_LoadResistor.Refresh()
        txt_LogRepTime.Refresh()
        txt_MinVoltage.Refresh()
        ' Save INI
        If Not EventsAreEnabled Then Exit Sub
        Save_INI()
    End Sub
    ''' <summary>
    ''' Copies the panel values into Meter and derives the two load quantities that the chosen load
    ''' type does not fix. Its own writes to the derived text boxes raise LoadSettingsChanged, which
    ''' returns early because events are disabled here. Since the method exits when events are
    ''' already off, Saved_EventsAreEnabled is always True when it is restored at the end.
    ''' </summary>
    Friend Sub UpdateAllSettings()
        If Not EventsAreEnabled Then Exit Sub
        Dim Saved_EventsAreEnabled As Boolean = EventsAreEnabled
        EventsAreEnabled = False

        ' Aggiorna le proprietà della classe Meter con valori letti sulla form
        Meter.SlotCurrentOut = txt_SlotCurrentOut.NumericValueInteger
        Meter.SlotCurrentIn = txt_SlotCurrentIn.NumericValueInteger
        Meter.SlotVoltageIn = txt_SlotVoltageIn.NumericValueInteger
        Meter.SlotCommutations = txt_SlotCommutations.NumericValueInteger
        Meter.CalibCurrentIn = txt_CalibCurrentIn.NumericValue
        Meter.LoadType = cmb_LoadType.SelectedIndex
        Meter.LoadVoltage = txt_LoadVoltage.NumericValue
        Meter.LoadCurrent = txt_LoadCurrent.NumericValue
        Meter.LoadPower = txt_LoadPower.NumericValue
        Meter.LoadResistor = txt_LoadResistor.NumericValue

        ' Val reads only the leading number with '.' as the separator, ignoring culture. It
        ' returns 0 for text that does not start with a number.
        Meter.MinVoltage = Val(txt_MinVoltage.Text)

        ' The match is made on the lower-cased combo text. Text matching none of the three cases
        ' derives nothing and leaves the enabled states of the text boxes unchanged.
        Select Case cmb_LoadType.Text.ToLower
            Case "constant current"
                ' Current is the input and power and resistance are derived: at 12 V and 2 A,
                ' power shows 24.000 and resistance shows 6.0.
                Meter.LoadPower = Meter.LoadVoltage * Meter.LoadCurrent
                Meter.LoadResistor = Meter.LoadVoltage / Meter.LoadCurrent
                txt_LoadPower.Text = Meter.LoadPower.ToString("0.000", GCI)
                txt_LoadResistor.Text = Meter.LoadResistor.ToString("0.0", GCI)

                txt_LoadPower.Enabled = False
                txt_LoadResistor.Enabled = False
                txt_LoadCurrent.Enabled = True
            Case "constant power"
                ' Power is the input: at 24 W and 12 V, current becomes 2 A, then resistance 12 /
                ' 2 = 6. Current must be computed first because resistance depends on it.
                Meter.LoadCurrent = Meter.LoadPower / Meter.LoadVoltage
                Meter.LoadResistor = Meter.LoadVoltage / Meter.LoadCurrent
                txt_LoadCurrent.Text = Meter.LoadCurrent.ToString("0.000", GCI)
                txt_LoadResistor.Text = Meter.LoadResistor.ToString("0.0", GCI)

                txt_LoadCurrent.Enabled = False
                txt_LoadResistor.Enabled = False
                txt_LoadPower.Enabled = True
            Case "fixed resistor"
                ' Resistance is the input: at 12 V across 6 ohms, current is 2 A and power is 12 ×
                ' 2 = 24 W.
                Meter.LoadCurrent = Meter.LoadVoltage / Meter.LoadResistor
                Meter.LoadPower = Meter.LoadVoltage * Meter.LoadCurrent
                txt_LoadCurrent.Text = Meter.LoadCurrent.ToString("0.000", GCI)
                txt_LoadPower.Text = Meter.LoadPower.ToString("0.000", GCI)

                txt_LoadCurrent.Enabled = False
                txt_LoadPower.Enabled = False
                txt_LoadResistor.Enabled = True
        End Select

        EventsAreEnabled = Saved_EventsAreEnabled

    End Sub

End Class
