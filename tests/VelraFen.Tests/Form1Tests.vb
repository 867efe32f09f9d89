Public Class Form1Tests

    ' Slot 900 through Form1's timer to Sensor1's resistance and PPM and to the graph.
    <Fact>
    Public Sub SlotValueIsShownAsPpmAndDrawn()
        UI.Run(Sub()
                   ' On the 3.3 V, 100k pull-down a raw 1000 * 100k / 107k is ResCalib, 7000 ohm.
                   Pribevel.Slots.WriteSlot(900, CSng(1000 * 100000 / 107000))
                   Sensor1.SensorResSmoothed = 0
                   Dim f As Form1 = Global.VelraFen.My.MyProject.Forms.Form1
                   f.Show()
                   Assert.True(PumpUntil(Function() DataArray1 IsNot Nothing AndAlso DataArray1.GetNumEntries() > 0, 3000))
                   Assert.Equal(7000, Sensor1.SensorRes, 0)
                   Assert.Equal(Sensor1.PPMCalib, Sensor1.PPM, 0)
                   Assert.Equal(CSng(Sensor1.PPM), DataArray1.GetElement(0).LAI)
                   Assert.Contains("MQ3", f.TextBox1.Text)

                   ' A NaN in the slot reads as 0: no current, the resistance at its 1 GOhm top.
                   Pribevel.Slots.WriteSlot(900, Single.NaN)
                   Assert.True(PumpUntil(Function() Sensor1.RawValue = 0, 3000))
                   Assert.Equal(1000000000, Sensor1.SensorRes)
                   f.Close()
               End Sub)
    End Sub

    ' The wheel on the graph zooms the time axis; a drag on the left border moves the top of the
    ' scale. A row of the graph reads back as the value drawn there.
    <Fact>
    Public Sub WheelAndDragChangeTheScales()
        UI.Run(Sub()
                   Dim f As Form1 = Global.VelraFen.My.MyProject.Forms.Form1
                   f.Show()
                   ScaleHorizontal = 1
                   ScaleMin = 2
                   ScaleMax = 1000
                   Raise(f.pbox_TimeGraph, "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, 200, 100, 120))
                   Assert.Equal(0.7F, ScaleHorizontal, 3)
                   Raise(f.pbox_TimeGraph, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   Raise(f.pbox_TimeGraph, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 10, 30, 0))
                   Assert.Equal(1400, ScaleMax, 1)
                   Assert.Equal(10, GraphPaper1.LogYToValue(GraphPaper1.ValueToLogY(10)), 3)
                   ScaleMin = 1
                   f.Close()
               End Sub)
    End Sub

End Class
