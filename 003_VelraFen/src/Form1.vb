''' <summary>
''' Reads a sensor on a timer, shows the reading and plots it against time. At load it initializes
''' the sensors and sizes the graph's data array for MaxHours of rows taken every RowTimeMS. It then
''' hands the picture box to GraphPaper1 and starts TimerRow at that same interval. Each tick reads
''' Sensor1 once, writes its values to TextBox1 and appends PPM as a timed row to DataArray1 before
''' GraphPaper1 redraws. Wheel and left-button drags on the graph box go to GraphPaper1 to change
''' its scales, with the press point held in fields from MouseDown to MouseMove.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitSensors()
        ' Integer division truncates; for example, MaxHours = 2 and RowTimeMS = 1000 give 7200
        ' rows, one for each timer tick the graph can hold.
        RedimDataArrayMax(MaxHours * 3600 * 1000 \ RowTimeMS) '  Redim DataArray1 according to RowTimeMS and MaxHours
        GraphPaper1.PB_TimeGraph = pbox_TimeGraph
        TimerRow.Interval = RowTimeMS
        TimerRow.Start()
    End Sub

    ' === Timer: read the sensor, show it and add it to the graph ====================================
    Private Sub TimerRow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRow.Tick
        ' The reading has to come first, so that the text and the graph row below show this tick's
        ' values and not the previous one's.
        Sensor1.ReadSensor()
        TextBox1.Text = Sensor1.Name & vbCrLf
        TextBox1.Text &= "Raw = " & Sensor1.RawValue.ToString("0.0", GCI) & vbCrLf
        TextBox1.Text &= "Res = " & Sensor1.SensorRes.ToString("0", GCI) & " Ohm" & vbCrLf
        TextBox1.Text &= "PPM = " & Sensor1.PPM.ToString("0.000", GCI)
        ' The two other traces stay at 0, below the log scale.
        DataArray1.AddElement(Sensor1.PPM, 0, 0, DateTime.Now)
        GraphPaper1.UpdateTimeGraph()
    End Sub

    ' === Mouse wheel and drag on the graph ===========================================================
    Private Sub pbox_TimeGraph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbox_TimeGraph.MouseEnter
        ' Wheel messages go to the control that has focus, so the box takes focus as the mouse
        ' enters it; without this the wheel handler below would not fire.
        pbox_TimeGraph.Focus()
    End Sub

    Private Sub pbox_TimeGraph_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseWheel
        ' One wheel notch is 120, so this passes whole notches; a delta below 120 in size gives 0.
        GraphPaper1.UpdateScalesWithMouseWheel(e.X, e.Y, e.Delta \ 120)
    End Sub

    ''' <summary>
    ''' oldx/oldy hold the last mouse position, so each move passes only the step since then;
    ''' startx/starty hold the press point for the whole drag.
    ''' </summary>
    Private oldx, oldy, startx, starty As Integer
    Private Sub pbox_TimeGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseDown
        startx = e.X : oldx = e.X
        starty = e.Y : oldy = e.Y
    End Sub
    Private Sub pbox_TimeGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbox_TimeGraph.MouseMove
        If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
        GraphPaper1.UpdateWithMousePressed(e.X - oldx, e.Y - oldy, startx, starty)
        oldx = e.X
        oldy = e.Y
    End Sub

End Class
