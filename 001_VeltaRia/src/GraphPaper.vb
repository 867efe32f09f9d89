' Draws three sample traces (V1, V2, V3) from DataArray1 as a scrolling time graph on the
' PictureBox image, with a logarithmic value axis on the left and time ticks along the bottom. The
' mouse-drag and wheel handlers only change the shared view state: ScaleMin/ScaleMax for the
' vertical range, ScaleHorizontal as samples per pixel column, and DeltaSamples as the distance of
' the centre sample from the newest entry. UpdateTimeGraph reads that state, stores the image size
' in hpix/wpix and renders the picture; the handlers, ValueToLogY and LogYToValue all rely on
' those stored sizes. SetHorizontalScale records a width and scale pair that ResizeEvent uses
' later to keep the visible sample span fixed when the box is resized.
Option Explicit On
Option Strict On
Option Infer Off

Public Class GraphPaper

    ' ============== GRAPHIC COLORS ======================================= COLORS =====
    Friend PB_TimeGraph As PictureBox            ' PictureBox to draw grid and values

    ''' <summary>
    ''' The plot area starts at x = BorderLeft and runs from y = BorderUp down to hpix - BorderDown;
    ''' the left strip holds the value labels and the bottom strip holds the time labels.
    ''' </summary>
    Private BackColor As Color = Color.FromArgb(250, 240, 210)
    Private Pen_Scale1 As New Pen(Color.FromArgb(150, 120, 120))
    Private Pen_Scale2 As New Pen(Color.FromArgb(200, 200, 200))
    Private Pen_Scale3 As New Pen(Color.FromArgb(220, 220, 220))
    ''' <summary>
    ''' A translucent white bar 11 px wide marks the column whose sample is printed in the header.
    ''' </summary>
    Private Pen_CenterDivision As New Pen(Color.FromArgb(255, 255, 255, 100), 11.0)
    Private Pen_Hours As New Pen(Color.FromArgb(180, 100, 100), 3.0)
    Private Pen_Minutes As New Pen(Color.FromArgb(120, 180, 120), 2.0)
    Private Pen_Seconds As New Pen(Color.FromArgb(150, 150, 220))
    Private Pen_TimeGap As New Pen(Color.FromArgb(150, 150, 150), 20)
    Private Pen_Trace1 As New Pen(Color.FromArgb(150, 0, 0), 4.0)
    Private Pen_Trace2 As New Pen(Color.FromArgb(60, 60, 180), 4.0)
    Private Pen_Trace3 As New Pen(Color.FromArgb(0, 150, 0), 4.0)

    Private Brush_Trace1 As New SolidBrush(Color.FromArgb(150, 0, 0))
    Private Brush_Trace2 As New SolidBrush(Color.FromArgb(60, 60, 180))
    Private Brush_Trace3 As New SolidBrush(Color.FromArgb(0, 150, 0))

    Private Brush_Text As New SolidBrush(Color.FromArgb(50, 50, 50))
    Private Brush_HilightBack As New SolidBrush(Color.FromArgb(220, 255, 255, 120))
    Private Brush_HilightText As New SolidBrush(Color.FromArgb(50, 50, 50))

    ' ============== GRAPHIC FONTS ======================================== FONTS ======
    Private Font_Text As New Font("Arial", 10, FontStyle.Bold)
    Private Font_Scale As New Font("Arial", 9, FontStyle.Bold)
    Private Font_Labels As New Font("Arial", 10, FontStyle.Bold)

    ' ============== GRAPH GRID =========================================== GRID ======

    ' Samples holding this value (DataArray.FillWithInvalidData) are not drawn.
    Private Const NO_DATA As Single = -999

    ' Scale limits ( for ScaleMax > ScaleMin )
    Private ScaleMax_max As Single = 100000.0                             ' 100.000
    ''' <summary>
    ''' ScaleMin is kept within [ScaleMin_min, ScaleMin_max], and ScaleMax is kept at no more than
    ''' ScaleMax_max and at least twice ScaleMin.
    ''' </summary>
    Private ScaleMin_max As Single = 1000.0                               ' 1000.0
    Private ScaleMin_min As Single = 0.001                              ' 0.001

    ''' <summary>
    ''' Baseline captured by SetHorizontalScale; ResizeEvent keeps ScaleHorizontal times plot width
    ''' equal to this pair's product.
    ''' </summary>
    Private ResizeScale_InitialWidth As Integer
    Private ResizeScale_InitialScale As Single

    ' ============== PICTURE BOX BORDERS ================================ BORDERS ====
    Friend hpix As Integer                                              ' Height of image
    ''' <summary>
    ''' Set on every UpdateTimeGraph from the image size, so the mouse handlers and the Y
    ''' conversions use the size from the last draw.
    ''' </summary>
    Friend wpix As Integer                                              ' Width  of image
    Private BorderLeft As Integer = 36
    Private BorderUp As Integer = 4
    Private BorderDown As Integer = 20

    ' ============== EVENT HANDLERS ================================= EVENT HANDLERS =
    Friend Sub UpdateWithMousePressed(DeltaX As Integer, DeltaY As Integer, mouseX As Integer, mouseY As Integer)
        'DeltaX    Difference from last draw
        'DeltaY    Difference from last draw

        If mouseX < BorderLeft Then
            ' Up Down Left area, set VSCALE

            If mouseY < PB_TimeGraph.ClientSize.Height * 0.5 Then

                ' Scale UP value
                ScaleMax *= 1.0F + DeltaY * 0.02F
                ' With DeltaY = 10 the line above multiplied ScaleMax by 1.2. These clamps then
                ' keep it between 2 × ScaleMin and ScaleMax_max, so the log range never collapses.
                If ScaleMax < ScaleMin * 2 Then ScaleMax = ScaleMin * 2
                If ScaleMax > ScaleMax_max Then ScaleMax = ScaleMax_max

            Else
                ' Scale BOTTOM value
                ScaleMin *= 1.0F + DeltaY * 0.01F
                ' In the lower half ScaleMin reacts half as fast as ScaleMax does in the upper
                ' half: DeltaY = 10 multiplies it by 1.1.
                If ScaleMin > ScaleMin_max Then ScaleMin = ScaleMin_max
                If ScaleMin < ScaleMin_min Then ScaleMin = ScaleMin_min

                ' Snap to "round" values
                If Math.Abs(ScaleMin - 10.0F) < 0.2 Then ScaleMin = 10.0
                ' Each snap window is 2% of its target, so a drag passing near 10, 1 or 0.1 lands
                ' exactly on it and gives round grid labels.
                If Math.Abs(ScaleMin - 1.0F) < 0.02 Then ScaleMin = 1.0
                If Math.Abs(ScaleMin - 0.1) < 0.002 Then ScaleMin = 0.1

                ' Raising ScaleMin can push ScaleMax up with it, to keep the factor-of-two gap.
                If ScaleMax < ScaleMin * 2 Then ScaleMax = ScaleMin * 2
            End If

        Else
            ' Drags in the bottom time strip zoom horizontally; drags anywhere else in the plot
            ' pan.
            If mouseY > hpix - BorderDown Then
                ' Override HSCALE, MOVEMENTSAMPLES
                Dim tmp_ScaleHorizontal As Single = ScaleHorizontal
                ' A drag of DeltaX = 10 multiplies the samples per column by 0.9, so dragging
                ' right zooms in and dragging left zooms out.
                tmp_ScaleHorizontal *= 1.0F - (DeltaX * 0.01F)
                If tmp_ScaleHorizontal < 0.1 Then tmp_ScaleHorizontal = 0.1
                If tmp_ScaleHorizontal > 2000 Then tmp_ScaleHorizontal = 2000
                ' Going through SetHorizontalScale also resets the resize baseline to the current
                ' width.
                SetHorizontalScale(tmp_ScaleHorizontal)

            Else
                ' Override MOVEMENTSAMPLES
                DeltaSamples += DeltaX * ScaleHorizontal
                ' Pixels are turned into samples by multiplying by ScaleHorizontal. A positive
                ' DeltaX raises DeltaSamples, and UpdateTimeGraph centres on entry
                ' N-1-DeltaSamples, so dragging right shows older data.
                LimitDeltaSamples()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For one wheel step, delta = 1 divides ScaleMax by 0.5, which doubles it, and delta = -1
    ''' divides it by 1.5; ScaleMin is not touched. Horizontally, delta = 1 scales the samples per
    ''' column by 0.7 and delta = -1 by 1.3.
    ''' </summary>
    Friend Sub UpdateScalesWithMouseWheel(mouseX As Integer, mouseY As Integer, delta As Integer)
        If mouseX < BorderLeft Then
            ' Left area, override VSCALE  BOTTOM
            ScaleMax /= (1.0F - delta * 0.5F)
            If ScaleMax < ScaleMin * 2 Then ScaleMax = ScaleMin * 2
            If ScaleMax > ScaleMax_max Then ScaleMax = ScaleMax_max


        Else
            ' Right area, override HSCALE
            Dim tmp_ScaleHorizontal As Single = ScaleHorizontal
            tmp_ScaleHorizontal *= 1.0F - (delta * 0.3F)
            If tmp_ScaleHorizontal < 0.1 Then tmp_ScaleHorizontal = 0.1
            If tmp_ScaleHorizontal > 2000 Then tmp_ScaleHorizontal = 2000
            SetHorizontalScale(tmp_ScaleHorizontal)
            LimitDeltaSamples()
        End If
    End Sub

    ''' <summary>
    ''' Scans entries from index 0 up and stops at the first whose time is at or after the given
    ''' time. It converts that index into a distance from the newest entry and redraws. For example,
    ''' with 100 entries and a match at n = 40, DeltaSamples becomes 59. If no entry matches,
    ''' nothing changes.
    ''' </summary>
    Friend Sub ShowTimePoint(time As DateTime)
        ' Loop nuovi-vecchi
        For n As Integer = 0 To DataArray1.GetNumEntries - 1
            Dim sample As DataArray.DataSample = DataArray1.GetElement(n)
            If sample.Time.Subtract(time).TotalMilliseconds >= 0 Then
                ' trovato
                DeltaSamples = DataArray1.GetNumEntries - n - 1
                ' disegna graph
                UpdateTimeGraph()
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Besides setting the scale, this records the plot width it applies to. The image width is
    ''' used when an image exists; otherwise the client width is used.
    ''' </summary>
    Friend Sub SetHorizontalScale(hscale As Single)
        ScaleHorizontal = hscale
        ResizeScale_InitialScale = ScaleHorizontal
        If PB_TimeGraph.Image Is Nothing Then
            ResizeScale_InitialWidth = PB_TimeGraph.ClientSize.Width - BorderLeft
        Else
            ResizeScale_InitialWidth = PB_TimeGraph.Image.Width - BorderLeft
        End If
    End Sub

    ''' <summary>
    ''' The first redraw runs before the new image width is read; the second draws with the rescaled
    ''' value. For example, a scale of 2 set at a plot width of 400 becomes 1 at a plot width of
    ''' 800, so the same number of samples stays visible.
    ''' </summary>
    Friend Sub ResizeEvent()
        If PB_TimeGraph.Image Is Nothing Then Return
        UpdateTimeGraph()
        ScaleHorizontal = ResizeScale_InitialScale * ResizeScale_InitialWidth / (PB_TimeGraph.Image.Width - BorderLeft)
        UpdateTimeGraph()
    End Sub

    ' ============== SCALE HORIZONTAL OPTIONS ======================== SCALE HORIZONTAL =
    Friend Sub ScaleHorizontal_SetToBuffer(NumEntries As Integer)
        ' Fits the whole buffer into the plot, with 80 pixels held back. For example, 10000
        ' entries at wpix = 580 gives 20 samples per column. 0/0 gives NaN and is mapped to 5000;
        ' a zero or negative denominator ends up at one of the clamps [0.01, 5000].
        Dim hscale As Single = CSng(NumEntries / (wpix - 80))
        If Single.IsNaN(hscale) Then hscale = 5000
        If hscale > 5000 Then hscale = 5000
        If hscale < 0.01 Then hscale = 0.01

        ' Centres the view on the middle entry.
        DeltaSamples = NumEntries \ 2
        SetHorizontalScale(hscale)
    End Sub

    ''' <summary>
    ''' At 0.5, each sample spans two pixel columns. DeltaSamples = 0 puts the newest entry at the
    ''' centre line.
    ''' </summary>
    Friend Sub ScaleHorizontal_SetToLastSeconds()
        SetHorizontalScale(0.5)
        DeltaSamples = 0
    End Sub


    ' ============== VALUES TO PIXELS ======================== VALUES TO PIXELS =
    Friend Function ValueToLogY(value As Double) As Single
        ' The result is linear in log(value). With ScaleMin = 1, ScaleMax = 100 and hpix = 224, dY
        ' is 200, so 100 maps to y = 4, 10 maps to y = 104 and 1 maps to y = 204 (the bottom
        ' border). Values of zero or below return 999, which falls below the plot.
        If value <= 0 Then Return 999
        Dim dY As Double = hpix - BorderDown - BorderUp
        Return CSng(BorderUp + dY * (1.0 - (Math.Log(ScaleMin / value) / Math.Log(ScaleMin / ScaleMax))))
    End Function
    ''' <summary>
    ''' Inverse of ValueToLogY by interpolating between ln ScaleMax at the top and ln ScaleMin at
    ''' the bottom. With the same numbers, Y = 104 gives e^(100·ln100/200) = 10.
    ''' </summary>
    Public Function LogYToValue(Y As Double) As Double
        Dim dY As Double = hpix - BorderDown - BorderUp
        Return Math.E ^ (((hpix - BorderDown - Y) * Math.Log(ScaleMax) + (Y - BorderUp) * Math.Log(ScaleMin)) / dY)
    End Function


    ' ============== DRAW THE TIME GRAPH ========================= DRAW THE TIME GRAPH =
    Friend Sub UpdateTimeGraph()
        ' Hidden boxes are skipped. InitPictureboxImage must leave an image on the box, or nothing
        ' is drawn.
        If PB_TimeGraph.Visible = False Then Return

        InitPictureboxImage(PB_TimeGraph)
        If PB_TimeGraph.Image Is Nothing Then Return

        Dim dtprev As New DateTime
        Dim sPrev As String = ""
        ' Threshold in seconds for a time-gap marker. For example, ScaleHorizontal = 10 and
        ' RowTimeMS = 100 give 2 + 2 = 4 s between adjacent columns.
        Dim MaxPrevious_s As Single = 2 + ScaleHorizontal * RowTimeMS / 500
        hpix = PB_TimeGraph.Image.Height
        wpix = PB_TimeGraph.Image.Width

        ' Centre of the plot area, which excludes the left border; xCenter further down is half of
        ' the full width instead.
        Dim xCenterOffset As Single = CInt(BorderLeft + (wpix - BorderLeft) / 2)

        Dim s As String

        ' Checks
        If hpix < 1 Or wpix < 1 Then Return

        ' Create graphic
        Dim gr As Graphics = Graphics.FromImage(PB_TimeGraph.Image)
        ' The background is cleared before the validity checks, so the error messages appear on an
        ' empty sheet.
        gr.Clear(BackColor)

        ' No data
        If ScaleMin >= ScaleMax Then
            gr.DrawString(" INVALID PARAMS", Font_Scale, Brushes.Black, 24, 24)
            gr.Dispose()
            Return
        End If

        ' No data
        If DataArray1 Is Nothing Then
            gr.DrawString(" FILE NOT FOUND", Font_Scale, Brushes.Black, 24, 24)
            gr.Dispose()
            PB_TimeGraph.Refresh()
            Return
        End If

        ' Init the index
        Dim sample As New DataArray.DataSample
        Dim index As Integer
        Dim offset As Integer = 2

        ' Set index at near right
        index = CInt(DataArray1.GetNumEntries - 1 - DeltaSamples)
        ' This centre sample supplies the header time and values. It is replaced further down only
        ' when its Time is the default value.
        sample = DataArray1.GetElement(index)

        ' Set f at left
        Dim f As Single = index - ScaleHorizontal * (xCenterOffset - BorderLeft - offset)
        ' Snaps the starting sample to a multiple of ScaleHorizontal so grid and trace columns
        ' stay aligned while panning. For example, ScaleHorizontal = 2 and f = 103.4 give
        ' CInt(51.7) = 52, so f becomes 104.
        f = CInt(f / ScaleHorizontal) * ScaleHorizontal

        ' Draw center division bar
        gr.DrawLine(Pen_CenterDivision, xCenterOffset - 1, 18, xCenterOffset - 1, CSng(hpix - BorderDown))

        ' Draw horizontal Grid scale and legend
        Dim decade As Single = CSng(10 ^ Math.Floor(Math.Log10(ScaleMin)))
        ' Starts at the decade at or below ScaleMin (for example 0.3 gives 0.1) and steps up one
        ' decade at a time until past ScaleMax.
        Do While decade <= ScaleMax
            ' Seventeen half steps per decade; each value is rounded to three decimals so labels
            ' like 0.15 print without float noise.
            For i As Single = 1 To 9 Step 0.5
                Dim gridValue As Single = CSng(Math.Round(1000.0 * decade * i) / 1000.0)
                Dim gridY As Single = ValueToLogY(gridValue)
                If gridY <= hpix - BorderDown Then

                    ' And binds tighter than Or. The 1× line is always labelled; 2× and 5× are
                    ' labelled when ScaleMax/ScaleMin < hpix·5 (1120 at hpix = 224); every half
                    ' step is labelled when the ratio is below hpix·0.02.
                    If i = 1 Or ScaleMax / ScaleMin < hpix * 5 And (i = 2 Or i = 5) Or ScaleMax / ScaleMin < hpix * 0.02 Then

                        gr.DrawLine(Pen_Scale1, BorderLeft, gridY, wpix + 1, gridY)
                        Dim gridLabel As String
                        ' Large labels are shortened, so 20000 prints as "20k" and 2000000 as
                        ' "2M".
                        If gridValue > 999999 Then
                            gridLabel = (gridValue / 1000000).ToString("0") & "M"
                        ElseIf gridValue > 999 Then
                            gridLabel = (gridValue / 1000).ToString("0") & "k"
                        Else
                            gridLabel = gridValue.ToString(GCI)
                        End If
                        ' Skips labels whose text would be cut off at the top edge.
                        If gridY > BorderUp + 5 Then
                            Dim labelWidth As Single = gr.MeasureString(gridLabel, Font_Scale).Width
                            gr.DrawString(gridLabel, Font_Scale, Brushes.Black, BorderLeft - 2 - labelWidth, gridY - 8)
                        End If
                    ElseIf i Mod 5 = 0 Then
                        ' 5-15-45 subdivision
                        gr.DrawLine(Pen_Scale2, BorderLeft, gridY, wpix + 1, gridY)
                    ElseIf CInt(i) = i Then
                        ' simple subdivision
                        gr.DrawLine(Pen_Scale3, BorderLeft, gridY, wpix + 1, gridY)
                    End If
                End If

                ' Stops the decade at the first grid value at or above ScaleMax; the next decade
                ' then starts above the range and ends the outer loop.
                If gridValue >= ScaleMax Then Exit For
            Next
            ' Unlabelled steps get a lighter line at 5× and the faintest line at the other whole
            ' multiples; half steps draw nothing.
            decade *= 10
        Loop

        ' Draw the left border line
        gr.DrawLine(Pen_Scale1, BorderLeft + 2, BorderUp, BorderLeft + 2, hpix - BorderDown)
        ' Draw bottom border line
        gr.DrawLine(Pen_Scale1, BorderLeft, hpix - BorderDown, wpix + 1, hpix - BorderDown)

        ' The first column at or past this x fills in the header sample when the centre sample had
        ' a default time.
        Dim xCenter As Integer = CInt(wpix / 2) - 1

        ' --------------- Loop : draws the lines ----------------------------------------------

        ' High quality
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' Init variables used for the graph
        Dim Xprev As Integer = -1, Y1Prev As Single, Y2Prev As Single, Y3Prev As Single
        ' Static, so the last drawn index is kept from one draw to the next.
        Static i_UsedToLimit_MaxSample As Integer

        ' Loop
        For x As Integer = BorderLeft + offset To wpix + CInt(1.0F / ScaleHorizontal)

            ' f advances ScaleHorizontal samples per pixel column. The loop runs
            ' CInt(1/ScaleHorizontal) extra columns (4 at 0.25) so a zoomed-in trace reaches the
            ' right edge.
            f += ScaleHorizontal
            index = CInt(f - 0.5)
            ' Index 0 and anything to the left of the data are not drawn.
            If index < 1 Then Continue For
            ' Past the newest entry, the last sample is repeated; the repeated-index check below
            ' stops it from adding segments.
            If index > DataArray1.GetNumEntries - 1 Then index = DataArray1.GetNumEntries - 1

            Dim columnSample As DataArray.DataSample = DataArray1.GetElement(index)
            Dim V1 As Single = columnSample.V1
            Dim V2 As Single = columnSample.V2
            Dim V3 As Single = columnSample.V3

            ' Sample.Time compared with Nothing tests for the default DateTime.
            If x >= xCenter AndAlso sample.Time = Nothing Then sample = DataArray1.GetElement(index)

            ' Text time
            Dim timeLabelsY As Single = hpix - BorderDown + 4

            ' The first column has no previous time, so it gets no tick and no gap check.
            If dtprev > Nothing Then

                ' Tick density follows the zoom. Above 20 samples per column it draws hour ticks
                ' with labels, plus 10-minute ticks below 300. From 0.7 to 20 it draws labelled
                ' minute ticks, plus 10-second ticks below 10. Below 0.7 it draws a labelled tick
                ' for every second.
                If ScaleHorizontal > 20 Then
                    If columnSample.Time.Hour <> dtprev.Hour Then
                        gr.DrawLine(Pen_Hours, x, BorderUp, x, hpix - BorderDown)
                        If ScaleHorizontal > 1000 Then
                            gr.DrawString(columnSample.Time.Hour.ToString, Font_Scale, Brush_Text, x - 9, timeLabelsY)
                        Else
                            gr.DrawString(columnSample.Time.Hour.ToString & "h", Font_Scale, Brush_Text, x - 9, timeLabelsY)
                        End If
                    End If
                    If columnSample.Time.Minute \ 10 <> dtprev.Minute \ 10 And ScaleHorizontal < 300 Then
                        gr.DrawLine(Pen_Minutes, x, BorderUp, x, hpix - BorderDown)
                    End If
                Else
                    If ScaleHorizontal > 0.7 Then
                        If columnSample.Time.Minute <> dtprev.Minute Then
                            gr.DrawLine(Pen_Minutes, x, BorderUp, x, hpix - BorderDown)
                            gr.DrawString(columnSample.Time.Minute.ToString & "m", Font_Scale, Brush_Text, x - 8, timeLabelsY)
                        End If
                        If columnSample.Time.Second \ 10 <> dtprev.Second \ 10 And ScaleHorizontal < 10 Then
                            gr.DrawLine(Pen_Seconds, x, BorderUp, x, hpix - BorderDown)
                        End If
                    Else
                        If columnSample.Time.Second <> dtprev.Second Then
                            gr.DrawLine(Pen_Seconds, x, BorderUp, x, hpix - BorderDown)
                            gr.DrawString(columnSample.Time.Second.ToString.PadLeft(2), Font_Scale, Brush_Text, x - 8, timeLabelsY)
                        End If
                    End If
                End If
                ' Time gaps
                Dim span As TimeSpan = columnSample.Time.Subtract(dtprev)
                ' Abs catches jumps in time in either direction.
                If Math.Abs(span.TotalSeconds) > MaxPrevious_s Then
                    gr.DrawLine(Pen_TimeGap, x, BorderUp, x, hpix - BorderDown)
                    ' Rotated by -90°, a point (px, py) lands at (py, -px). The text therefore
                    ' starts near the bottom of the plot at column x-7 and reads upward.
                    ' ResetTransform restores normal drawing for the columns that follow.
                    gr.RotateTransform(-90)
                    gr.DrawString("TimeGap", Font_Scale, Brushes.White, 0 - (hpix - 8 - BorderDown), x - 7)
                    gr.ResetTransform()
                End If
            End If
            dtprev = columnSample.Time


            ' When zoomed in, several columns map to one index. Only the first of them gets a
            ' trace point, so a sample becomes one straight segment across its columns. The time
            ' ticks above are still drawn for every column.
            If index = i_UsedToLimit_MaxSample Then Continue For        ' used to avoid changing (V1-V2-V3) when sweeping on a fixed sequence of samples
            i_UsedToLimit_MaxSample = index                             ' ( do it always to exit also when previous test fails )

            ' Xprev is not reset here, so the next valid point is joined to the last drawn point
            ' across the missing samples.
            If V1 = NO_DATA Or V2 = NO_DATA Or V3 = NO_DATA Then Continue For

            ' Y<-->V
            Dim y1 As Single = ValueToLogY(V1)
            Dim y2 As Single = ValueToLogY(V2)
            Dim y3 As Single = ValueToLogY(V3)

            ' No line from an invalid point
            If Xprev >= 0 Then
                ' Each segment runs from the previous drawn point to this column.
                gr.DrawLine(Pen_Trace1, Xprev, Y1Prev, x, y1)
                gr.DrawLine(Pen_Trace2, Xprev, Y2Prev, x, y2)
                gr.DrawLine(Pen_Trace3, Xprev, Y3Prev, x, y3)
            End If
            ' Drawn points are stored in columns, so segments are joined in pixel space.
            Xprev = x
            Y1Prev = y1
            Y2Prev = y2
            Y3Prev = y3

        Next
        ' ----------------------------------------------------- end loop ---------

        ' ------------ COLLECTS THE TEXTS -------------------- TEXTS -----
        If wpix > 200 Then
            ' The en-US culture fixes the month names in the header whatever the machine's culture
            ' is.
            s = sample.Time.ToString("dd MMM yyyy HH:mm:ss", System.Globalization.CultureInfo.CreateSpecificCulture("en-US"))
            DrawHilightedString(gr, s, Brush_HilightText, xCenterOffset - 4, 0, HorizontalAlignment.Center)
        End If

        If wpix > 300 Then
            ' The right edge is offset by 0–2 px per line and the rows are 18 px apart; the values
            ' come from the header sample, not the last column drawn.
            DrawHilightedString(gr, "V " & sample.V3.ToString("0.00", GCI), Brush_Trace3, wpix + 0, 4, HorizontalAlignment.Right)
            DrawHilightedString(gr, "W " & sample.V2.ToString("0.00", GCI), Brush_Trace2, wpix + 2, 22, HorizontalAlignment.Right)
            DrawHilightedString(gr, "A " & sample.V1.ToString("0.00", GCI), Brush_Trace1, wpix + 2, 40, HorizontalAlignment.Right)
        End If


        ' ------------ DRAW THE IMAGE -------------------- TEXTS -----
        gr.Dispose()
        ' Invalidate queues a repaint of the box, which shows the updated image.
        PB_TimeGraph.Invalidate()


    End Sub

    ''' <summary>
    ''' Measures with a layout width of 999 so the text stays on one line, then shifts the left edge
    ''' for the requested alignment.
    ''' </summary>
    Private Sub DrawHilightedString(g As Graphics, str As String, br As Brush, x As Single, y As Single, Optional align As HorizontalAlignment = HorizontalAlignment.Left)
        Dim sz As SizeF = g.MeasureString(str, Font_Labels, 999)
        Select Case align
            Case HorizontalAlignment.Left
            Case HorizontalAlignment.Center : x -= sz.Width / 2
            Case HorizontalAlignment.Right : x -= sz.Width
        End Select
        ' The padded backing runs from 6 px left of the text to its right edge, and 2 px above and
        ' below it.
        g.FillRectangle(Brush_HilightBack, x - 6, y - 2, sz.Width + 6, sz.Height + 4)
        g.DrawString(str, Font_Labels, br, x, y)
    End Sub


End Class
