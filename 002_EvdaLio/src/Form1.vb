Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Devices

Public Class Form1

    Private SP1 As New SoundPlayer   ' player of the metaldetector                                                    
    Dim UpdateGraphPaper As Boolean

    ' === Form load and close ===================================================================

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitleAndVersion("")

        '--------------- Pribevel System ----------------------  
        OpenAllThereminicApps()          ' Open applications in the Pribevel Folder
        Load_INI()                       ' Pribevel Main program must be already running

        '--------------- Inits ----------------------
        RedimDataArrayMax(MaxHours * 3600 * 1000 \ RowTimeMS) '  Redim DataArray1 according to RowTimeMS and MaxHours
        GraphPaper1.PB_TimeGraph = pbox_TimeGraph ' Assign to GraphPaper object the pbox object
        SP1.PlayStart() ' Start the player of the metaldetector
        SetProps()         ' Set Gain, AutoZero, frequency and volume

        Timer100mS.Start()  ' graphs fill the datafile and have to be used in an interrupt
        TimerFast.Start()   ' TimerFast reads the sensor and can be used also in an interrupt

        Me.Refresh()

        Me.Opacity = 1  ' in design mode opacity is 0, here it is set to 100%
        ' so the form is shown only when it is ready.

        LimitDeltaSamples()
        ' Both timers tick on the UI thread only after Load returns, so this still runs before the
        ' first ReadSensors.
        Detector.InitSensors()

    End Sub


    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Save_INI()
        CloseAllOpenedProcesses()
    End Sub


    ' === Sound Producer properties ====================================================================
    Private Sub tbars_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tkbar_AutoZero.ValueChanged, tkbar_Gain.ValueChanged, tkbar_TickFrequency.ValueChanged, tkbar_TickVolume.ValueChanged
        SetProps()
    End Sub

    Private Sub SetProps()
        If SP1 IsNot Nothing Then
            SP1.SetClickVolume(tkbar_TickVolume.Value * 10)
            ' Slider 5 gives 5, and the minimum 1 gives 3.
            SP1.SetClickFrequency(tkbar_TickFrequency.Value \ 2 + 3)
        End If
        ' Real division: slider 10 gives 1.0, and the minimum 1 gives 0.1.
        Gain = tkbar_Gain.Value / 10
        AutoZero = tkbar_AutoZero.Value
    End Sub

    ' === Timer for Sampling and data showing =========================================================
    '--------------------------------------------------------------------------------------------------      
    Private Sub Timer100mS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer100mS.Tick

        ' Text show
        TextBox1.Text = "Raw1 = " & Detector.RawValue1.ToString("0.0", GCI) & vbCrLf
        TextBox1.Text &= "Raw2 = " & Detector.RawValue2.ToString("0.0", GCI) & vbCrLf
        TextBox1.Text &= "Value = " & FinalValueSmoothed.ToString("0.000", GCI)

        ' Add sample to graph
        If chk_Run.Checked Then
            DataArray1.AddElement(0, 0, FinalValueSmoothed, DateTime.Now) ' add a sample to the data file                                         
            UpdateGraphPaper = True                                     ' the graphic should be updated
        End If

        ' Mouse handlers only set the flag, so redraws are limited to one per 100 ms tick.
        If UpdateGraphPaper Then                                     ' Update Graph if necessary
            UpdateGraphPaper = False
            GraphPaper1.UpdateTimeGraph()
        End If
    End Sub

    ' === Timer for fast sampling =======================================================================
    Private Sub TimerFast_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFast.Tick

        Detector.ReadSensors()
        SP1.SetFrequency(FinalValueSmoothed)

    End Sub

    ' === Set AutoZero Delta for zero =================================================================
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        ' Takes the current smoothed reading as zero, so the next FinalValue starts near 0.
        Detector.ZeroValue = DeltaValue
    End Sub

    ' === Set focus on mouse enter ======================================================================
    Private Sub pbox_Graph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbox_TimeGraph.MouseEnter
        ' The picture box needs focus to receive MouseWheel events.
        pbox_TimeGraph.Focus()
    End Sub

    ' === Mouse movement and wheel ====================================================================
    Private Sub pbox_TimeGraph_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseWheel
        GraphPaper1.UpdateScalesWithMouseWheel(e.X, e.Y, CorrectMicrometricMouse(e.Delta))
        UpdateGraphPaper = True
    End Sub

    ''' <summary>
    ''' Collects wheel deltas until a whole 120-unit notch is reached, so fine-step mice still zoom.
    ''' Example: deltas 40, 40 and 50 return 0, 0 and 1, and the leftover 10 is dropped when the count
    ''' is reset.
    ''' </summary>
    Friend Function CorrectMicrometricMouse(ByVal Delta As Integer) As Integer
        Static MouseMicrometricCount As Integer
        MouseMicrometricCount += Delta
        If Math.Abs(MouseMicrometricCount) < 120 Then
            Return 0
        Else
            ' Integer division truncates toward zero, so a count of -250 gives -2.
            Dim Notches As Integer = MouseMicrometricCount \ 120
            MouseMicrometricCount = 0
            Return Notches
        End If
    End Function

    Private LeftButtonPressed As Boolean
    Private oldx, oldy, startx, starty As Integer
    Private Sub pbox_Paper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseDown
        If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
        startx = e.X
        starty = e.Y
        oldx = e.X
        oldy = e.Y
        LeftButtonPressed = True
    End Sub
    Private Sub pbox_Paper_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseMove
        If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
        If LeftButtonPressed Then
            Dim DeltaX As Integer = e.X - oldx
            Dim DeltaY As Integer = e.Y - oldy
            ' Only horizontal drag is scaled, and Shift with Ctrl gives 1000 times.
            If My.Computer.Keyboard.ShiftKeyDown Then DeltaX *= 100
            If My.Computer.Keyboard.CtrlKeyDown Then DeltaX *= 10
            GraphPaper1.UpdateWithMousePressed(DeltaX, DeltaY, startx, starty)
            ' Only the step since the last event is passed on, while startx and starty stay at the
            ' press point.
            oldx = e.X
            oldy = e.Y
            UpdateGraphPaper = True
        End If
    End Sub
    Private Sub pbox_Paper_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseUp
        LeftButtonPressed = False
    End Sub

End Class 'Form1

Module Detector

    Friend RawValue1, RawValue2, RawValue As Double
    Friend DeltaValue, ZeroValue As Double
    Friend FinalValue, FinalValueSmoothed As Double
    Friend Gain, AutoZero As Double

    Friend Sub InitSensors()
        RawValue = Pribevel.Slots.ReadSlot(1)
        ' Zero starts equal to the first reading so FinalValue begins at 0 instead of the full raw
        ' value.
        ZeroValue = RawValue
        DeltaValue = RawValue
        FinalValue = 0
        FinalValueSmoothed = 0
    End Sub

    Friend Sub ReadSensors()
        RawValue1 = Pribevel.Slots.ReadSlot(1)
        RawValue = RawValue1

        SmoothValue_Pow(DeltaValue, RawValue, 20)

        ' The difference is taken before ZeroValue is updated from DeltaValue, so each reading is
        ' measured against the previous zero.
        FinalValue = Math.Abs(DeltaValue - ZeroValue)
        SmoothValue_Simple(ZeroValue, DeltaValue, AutoZero)

        SmoothValue_Simple(FinalValueSmoothed, FinalValue * Gain, 20)
        ' Keeps the value passed to SP1.SetFrequency at 0.01 or more, never zero.
        If FinalValueSmoothed < 0.01 Then FinalValueSmoothed = 0.01
    End Sub

End Module
