''' <summary>
''' Draws a scrolling time chart of three values per sample (LAI, LAF, LAS) on a logarithmic
''' vertical scale into the image of PB_TimeGraph, and turns mouse drags and wheel turns into
''' changes of the view. The view state (ScaleMin, ScaleMax, ScaleHorizontal, DeltaSamples) and the
''' data (DataArray1) are shared fields reached through GraphPaperModule. The mouse methods change
''' only that state and do not redraw, while ShowTimePoint repositions and then calls
''' UpdateTimeGraph itself. UpdateTimeGraph caches the image size in hpix and wpix, which the mouse
''' code and the value/pixel conversions read, so those sizes are zero until the first draw.
''' </summary>
Public Class GraphPaper
    Friend PB_TimeGraph As PictureBox
    Friend PB_FrequencyGraph As PictureBox

    Private BackColor As Color = Color.FromArgb(250, 240, 210)

    Private Pen_Scale1 As Pen = New Pen(Color.FromArgb(150, 120, 120))
    Private Pen_Scale2 As Pen = New Pen(Color.FromArgb(200, 200, 200))
    Private Pen_Scale3 As Pen = New Pen(Color.FromArgb(220, 220, 220))

    Private Pen_CenterDivision As Pen = New Pen(Color.FromArgb(255, 255, 255, 100), 11)

    Private Pen_Hours As Pen = New Pen(Color.FromArgb(180, 100, 100), 5)
    Private Pen_Minutes As Pen = New Pen(Color.FromArgb(120, 180, 120), 3)
    Private Pen_Seconds As Pen = New Pen(Color.FromArgb(150, 150, 220))
    Private Pen_TimeGap As Pen = New Pen(Color.FromArgb(150, 150, 150), 20)

    Private Pen_Trace1 As Pen = New Pen(Color.FromArgb(150, 0, 0), 4)
    Private Pen_Trace2 As Pen = New Pen(Color.FromArgb(60, 60, 180), 4)
    Private Pen_Trace3 As Pen = New Pen(Color.FromArgb(0, 150, 0), 4)

    Private Brush_Trace1 As Brush = New SolidBrush(Color.FromArgb(150, 0, 0))
    Private Brush_Trace2 As Brush = New SolidBrush(Color.FromArgb(60, 60, 180))
    Private Brush_Trace3 As Brush = New SolidBrush(Color.FromArgb(0, 150, 0))

    Private Brush_Text As Brush = New SolidBrush(Color.FromArgb(50, 50, 50))
    Private Brush_HilightBack As Brush = New SolidBrush(Color.FromArgb(220, 255, 255, 120))
    Private Brush_HilightText As Brush = New SolidBrush(Color.FromArgb(50, 50, 50))


    Private Font_Text As Font = New Font("Arial", 10, FontStyle.Bold)
    Private Font_Scale As Font = New Font("Arial", 9, FontStyle.Bold)
    Private Font_Labels As Font = New Font("Arial", 10, FontStyle.Bold)


    ''' <summary>
    ''' Image height and width in pixels, written only by UpdateTimeGraph.
    ''' </summary>
    Private hpix As Integer, wpix As Integer
    Private BorderLeft As Integer = 36
    Private BorderUp As Integer = 4
    Private BorderDown As Integer = 20


    ''' <summary>
    ''' The strip left of BorderLeft is the vertical scale: a drag in its upper 70% changes ScaleMax
    ''' and a drag lower down changes ScaleMin. Elsewhere, a drag in the bottom time-label strip
    ''' zooms horizontally and a drag in the plot scrolls. With DeltaY = 10, ScaleMax is multiplied
    ''' by 1.2; it is then kept at least 6 times ScaleMin and at most 20,000,000.
    ''' </summary>
    Friend Sub UpdateWithMousePressed(ByVal DeltaX As Integer, ByVal DeltaY As Integer, ByVal mouseX As Integer, ByVal mouseY As Integer)
        If mouseX < BorderLeft Then
            If mouseY < PB_TimeGraph.ClientSize.Height * 0.7 Then
                ScaleMax *= 1 + DeltaY * 0.02F
                If ScaleMax < ScaleMin * 6 Then ScaleMax = ScaleMin * 6
                If ScaleMax > 20000000 Then ScaleMax = 20000000
            Else
                ' ScaleMin stays in 0.01..100 and snaps to 10, 1 or 0.1 when within 5% of one, so
                ' 0.97 becomes 1. ScaleMax is then raised if needed to keep the 6x ratio.
                ScaleMin *= 1 + DeltaY * 0.01F
                If ScaleMin > 100 Then ScaleMin = 100
                If ScaleMin < 0.01 Then ScaleMin = 0.01
                If Math.Abs(ScaleMin - 10) < 0.5 Then ScaleMin = 10
                If Math.Abs(ScaleMin - 1) < 0.05 Then ScaleMin = 1
                If Math.Abs(ScaleMin - 0.1) < 0.005 Then ScaleMin = 0.1
                If ScaleMax < ScaleMin * 6 Then ScaleMax = ScaleMin * 6
            End If
        Else
            If mouseY > hpix - BorderDown Then
                Dim v As Single = ScaleHorizontal
                ' ScaleHorizontal is samples per pixel column, so dragging right (positive DeltaX)
                ' lowers it and shows more detail; DeltaX = 10 multiplies it by 0.9, within
                ' 0.1..2000.
                v *= 1 - DeltaX * 0.01F
                If v < 0.1 Then v = 0.1
                If v > 2000 Then v = 2000
                ScaleHorizontal = v
            Else
                ' DeltaSamples counts samples back from the newest entry; moving by DeltaX times
                ' ScaleHorizontal samples keeps the data under the cursor as it moves.
                DeltaSamples += DeltaX * ScaleHorizontal
                LimitDeltaSamples()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Over the scale strip, delta = 1 divides ScaleMax by 0.5 (doubling it), with a cap of 400,000
    ''' here; elsewhere delta = 1 multiplies ScaleHorizontal by 0.7.
    ''' </summary>
    Friend Sub UpdateScalesWithMouseWheel(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal delta As Integer)
        If mouseX < BorderLeft Then
            ScaleMax /= 1 - delta * 0.5F
            If ScaleMax < ScaleMin * 6 Then ScaleMax = ScaleMin * 6
            If ScaleMax > 400000 Then ScaleMax = 400000
        Else
            Dim v As Single = ScaleHorizontal
            v *= 1 - delta * 0.3F
            If v < 0.1 Then v = 0.1
            If v > 2000 Then v = 2000
            ScaleHorizontal = v
            LimitDeltaSamples()
        End If
    End Sub

    ''' <summary>
    ''' Scans entries in storage order for the first one at or after the given time and sets
    ''' DeltaSamples so that entry becomes indexCenter in UpdateTimeGraph. If none qualifies,
    ''' nothing changes and nothing is redrawn.
    ''' </summary>
    Friend Sub ShowTimePoint(ByVal time As DateTime)
        Dim indMax As Integer = DataArray1.GetNumEntries() - 1
        For i = 0 To indMax
            Dim sample As DataArray.DataSample = DataArray1.GetElement(i)
            If sample.Time.Subtract(time).TotalMilliseconds >= 0 Then
                DeltaSamples = DataArray1.GetNumEntries() - i - 1
                UpdateTimeGraph()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' ScaleMin maps to the bottom edge (hpix - BorderDown) and ScaleMax to BorderUp. With hpix =
    ''' 224 (H = 200), ScaleMin 1 and ScaleMax 100, the value 10 gives 4 + 200 * 0.5 = 104.
    ''' Non-positive values return -999, above the image.
    ''' </summary>
    Friend Function ValueToLogY(ByVal value As Double) As Single
        If value <= 0 Then Return -999
        Dim H As Double = (hpix - BorderDown - BorderUp)
        Return BorderUp + H * (1.0 - Math.Log(ScaleMin / value) / Math.Log(ScaleMin / ScaleMax))
    End Function

    ''' <summary>
    ''' Inverse of ValueToLogY: with the same numbers, Y = 104 gives 1^0.5 * 100^0.5 = 10.
    ''' </summary>
    Public Function LogYToValue(ByVal Y As Double) As Double
        Dim H As Double = (hpix - BorderDown - BorderUp)
        Return Math.Pow(ScaleMin, (Y - BorderUp) / H) * Math.Pow(ScaleMax, (hpix - BorderDown - Y) / H)
    End Function

    ''' <summary>
    ''' Repaints the whole chart: grid, axes, time markers, the three traces, then the centre
    ''' timestamp.
    ''' </summary>
    Friend Sub UpdateTimeGraph()
        If PB_TimeGraph.Visible = False Then Return

        InitPictureboxImage(PB_TimeGraph)
        If PB_TimeGraph.Image Is Nothing Then Return


        ' Static, so it keeps its value between calls; it lets columns that map to an already
        ' traced sample skip drawing.
        Static indexLastTraced As Integer
        Dim indexCenter As Integer
        Dim f As Single
        Dim sample As DataArray.DataSample
        Dim offset As Integer = 2
        Dim decade As Single
        Dim lastTracedTime As DateTime = Nothing
        Dim xPrev As Integer
        Dim g As Graphics

        ' Compared below with the time difference in seconds between neighbouring columns;
        ' ScaleHorizontal 10 and RowTimeMS 1000 give 22.
        Dim timeGapThreshold As Single = 2 + GraphPaperModule.ScaleHorizontal * RowTimeMS / 500
        hpix = PB_TimeGraph.Image.Height
        wpix = PB_TimeGraph.Image.Width

        ' Middle of the plot area: wpix = 636 gives 36 + 300 = 336.
        Dim xCenterOffset As Single = CInt(BorderLeft + (wpix - BorderLeft) / 2)

        If hpix < 1 Or wpix < 1 Then
            Return
        End If

        g = Graphics.FromImage(PB_TimeGraph.Image)
        g.Clear(BackColor)

        If ScaleMin >= ScaleMax Then
            g.DrawString(" INVALID PARAMS", Font_Scale, Brushes.Black, 24, 24)
            g.Dispose()
            Return
        End If

        If GraphPaperModule.DataArray1 Is Nothing Then
            g.DrawString(" FILE NOT FOUND", Font_Scale, Brushes.Black, 24, 24)
            g.Dispose()
            PB_TimeGraph.Refresh()
            Return
        End If

        Dim index As Integer
        Dim mantissa, v1, v2, v3 As Single
        Dim y1, y2, y3, gridValue As Single

        'draw vertical scales
        indexCenter = CInt(GraphPaperModule.DataArray1.GetNumEntries() - 1 - DeltaSamples)

        ' The centre sample supplies the timestamp drawn at the top.
        sample = GraphPaperModule.DataArray1.GetElement(indexCenter)
        ' f is the sample position just before the first plot column, ScaleHorizontal samples per
        ' pixel to the left of the centre. Rounding it to a multiple of ScaleHorizontal keeps
        ' columns on a fixed sample grid while scrolling. Example: indexCenter 5000,
        ' ScaleHorizontal 2, xCenterOffset 336 gives 5000 - 2 * 298 = 4404.
        f = indexCenter - GraphPaperModule.ScaleHorizontal * (xCenterOffset - BorderLeft - offset)
        f = CInt(f / GraphPaperModule.ScaleHorizontal) * GraphPaperModule.ScaleHorizontal

        g.DrawLine(Pen_CenterDivision, xCenterOffset - 1, 18, xCenterOffset - 1, hpix - BorderDown)
        g.DrawString("PPM", Font_Scale, Brushes.Black, 1, 1)

        ' The grid starts at the decade at or below ScaleMin and steps through 1 to 9 in halves within
        ' each decade.
        decade = CSng(Math.Pow(10, Math.Floor(Math.Log10(ScaleMin))))
        Do While decade <= ScaleMax

            mantissa = 1
            Do
                ' Rounding to three decimals removes float error such as 0.30000001.
                gridValue = CSng(Math.Round(1000 * decade * mantissa) / 1000)

                y1 = ValueToLogY(gridValue)

                ' Values below ScaleMin fall under the bottom border and are skipped.
                If y1 <= hpix - BorderDown Then
                    ' Mantissa 1 always gets a labelled line. Mantissas 2 and 5 are labelled when
                    ' the range ratio is under hpix * 5, and every half step is labelled when the
                    ' ratio is under hpix * 0.02. For hpix = 224 those limits are 1120 and 4.48.
                    If mantissa = 1 Or ((ScaleMax / ScaleMin < hpix * 5) And (mantissa = 2 Or mantissa = 5)) Or ScaleMax / ScaleMin < hpix * 0.02 Then
                        g.DrawLine(Pen_Scale1, BorderLeft, y1, wpix + 1, y1)
                        Dim s As String
                        ' 2,000,000 shows as "2M" and 5000 as "5k".
                        If gridValue > 999999 Then
                            s = (gridValue / 1000000).ToString("0") & "M"
                        ElseIf gridValue > 999 Then
                            s = (gridValue / 1000).ToString("0") & "k"
                        Else
                            s = gridValue.ToString(GCI)
                        End If

                        ' Labels within 20 px of the top are left out, where the timestamp box
                        ' sits.
                        If y1 > BorderUp + 20 Then
                            Dim w As Single = g.MeasureString(s, Font_Scale).Width
                            g.DrawString(s, Font_Scale, Brushes.Black, BorderLeft - 2 - w, y1 - 8)
                        End If

                    ElseIf mantissa Mod 5 = 0 Then
                        ' Unlabelled 5 lines get the mid-grey pen and other whole mantissas the
                        ' light pen; unlabelled half steps draw nothing.
                        g.DrawLine(Pen_Scale2, BorderLeft, y1, wpix + 1, y1)
                    ElseIf CInt(mantissa) = mantissa Then
                        g.DrawLine(Pen_Scale3, BorderLeft, y1, wpix + 1, y1)
                    End If
                End If

                ' The inner loop ends once a line reaches ScaleMax; the outer loop ends when the
                ' decade passes ScaleMax.
                If gridValue >= ScaleMax Then Exit Do
                mantissa += 0.5
            Loop While mantissa <= 9

            decade *= 10
        Loop

        g.DrawLine(Pen_Scale1, BorderLeft + 2, BorderUp, BorderLeft + 2, hpix - BorderDown)
        g.DrawLine(Pen_Scale1, BorderLeft, hpix - BorderDown, wpix + 1, hpix - BorderDown)

        Dim xCenter As Integer = CInt(wpix / 2) - 1
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        xPrev = -1

        Dim y1Prev As Single = 0.0
        Dim y2Prev As Single = 0.0
        Dim y3Prev As Single = 0.0
        ' One pass per pixel column, each advancing ScaleHorizontal samples. Columns before the
        ' first entry are skipped, and columns past the last entry repeat it, so the traces go
        ' flat.
        For i = BorderLeft + offset To wpix + CInt(1 / GraphPaperModule.ScaleHorizontal)
            f += GraphPaperModule.ScaleHorizontal
            index = CInt(f - 0.5)

            If index < 0 Then Continue For
            If index > DataArray1.GetNumEntries() - 1 Then index = DataArray1.GetNumEntries() - 1

            Dim columnSample As DataArray.DataSample = GraphPaperModule.DataArray1.GetElement(index)

            v1 = columnSample.LAI
            v2 = columnSample.LAF
            v3 = columnSample.LAS

            If i >= xCenter AndAlso sample.Time = Nothing Then
                sample = GraphPaperModule.DataArray1.GetElement(index)
            End If
            Dim timeLabelsY As Single

            timeLabelsY = hpix - BorderDown + 4

            ' The first drawn column has no previous time, so it gets no markers.
            If lastTracedTime > Nothing Then

                ' Marker detail follows zoom. Above 20 samples per column, hour lines are drawn,
                ' plus ten-minute lines below 300. From 0.7 to 20, minute lines with labels are
                ' drawn, plus ten-second lines below 10. At 0.7 and under, second lines with
                ' labels are drawn.
                If GraphPaperModule.ScaleHorizontal > 20 Then

                    If columnSample.Time.Hour <> lastTracedTime.Hour Then
                        g.DrawLine(Pen_Hours, i, BorderUp, i, hpix - BorderDown)
                        If GraphPaperModule.ScaleHorizontal > 1000 Then
                            g.DrawString(columnSample.Time.Hour.ToString(), Font_Scale, Brush_Text, i - 9, timeLabelsY)
                        Else
                            g.DrawString(columnSample.Time.Hour.ToString() & "h", Font_Scale, Brush_Text, i - 9, timeLabelsY)
                        End If
                    End If
                    If columnSample.Time.Minute \ 10 <> lastTracedTime.Minute \ 10 And GraphPaperModule.ScaleHorizontal < 300 Then
                        g.DrawLine(Pen_Minutes, i, BorderUp, i, hpix - BorderDown)
                    End If

                ElseIf GraphPaperModule.ScaleHorizontal > 0.7 Then

                    If columnSample.Time.Minute <> lastTracedTime.Minute Then
                        g.DrawLine(Pen_Minutes, i, BorderUp, i, hpix - BorderDown)
                        g.DrawString(columnSample.Time.Minute.ToString() & "m", Font_Scale, Brush_Text, i - 8, timeLabelsY)
                    End If
                    If columnSample.Time.Second \ 10 <> lastTracedTime.Second \ 10 And GraphPaperModule.ScaleHorizontal < 10 Then
                        g.DrawLine(Pen_Seconds, i, BorderUp, i, hpix - BorderDown)
                    End If

                Else

                    If columnSample.Time.Second <> lastTracedTime.Second Then
                        g.DrawLine(Pen_Seconds, i, BorderUp, i, hpix - BorderDown)
                        g.DrawString(columnSample.Time.Second.ToString().PadLeft(2), Font_Scale, Brush_Text, i - 8, timeLabelsY)
                    End If

                End If

                ' A gap wider than the threshold gets a wide grey bar. After the -90 degree
                ' rotation, the text x runs up the image and y runs across, so the label reads
                ' bottom to top along column i.
                If Math.Abs(columnSample.Time.Subtract(lastTracedTime).TotalSeconds) > timeGapThreshold Then
                    g.DrawLine(Pen_TimeGap, i, BorderUp, i, hpix - BorderDown)
                    g.RotateTransform(-90)
                    g.DrawString("TimeGap", Font_Scale, Brushes.White, -(hpix - 8 - BorderDown), i - 7)
                    ' Later drawing must be unrotated.
                    g.ResetTransform()
                End If

            End If

            lastTracedTime = columnSample.Time

            ' When ScaleHorizontal is below 1, several columns share one index and only the first
            ' draws. A -999 sample is skipped without moving xPrev, so the next valid sample
            ' connects straight back to the last valid point.
            If index <> indexLastTraced Then
                indexLastTraced = index
                If v1 = -999 Or v2 = -999 Or v3 = -999 Then
                    Continue For
                End If
                y1 = ValueToLogY(v1)
                y2 = ValueToLogY(v2)
                y3 = ValueToLogY(v3)

                ' The first valid point only starts the line.
                If xPrev >= 0 Then
                    g.DrawLine(Pen_Trace1, xPrev, y1Prev, i, y1)
                    g.DrawLine(Pen_Trace2, xPrev, y2Prev, i, y2)
                    g.DrawLine(Pen_Trace3, xPrev, y3Prev, i, y3)
                End If

                xPrev = i
                y1Prev = y1
                y2Prev = y2
                y3Prev = y3
            End If
        Next


        ' A fixed en-US culture keeps English month abbreviations whatever the system culture.
        Dim timeText As String = sample.Time.ToString("dd MMM yyyy HH:mm:ss", Globalization.CultureInfo.CreateSpecificCulture("en-US"))
        DrawHilightedString(g, timeText, Brush_HilightText, xCenterOffset - 9, 0, HorizontalAlignment.Center)
        g.Dispose()

        ' Queues a repaint instead of repainting at once.
        PB_TimeGraph.Invalidate()
    End Sub


    ''' <summary>
    ''' Measures with a 999 px layout width, shifts x left by half or all of the width for centre or
    ''' right alignment, then fills a translucent box extending 6 px left and 2 px above and below
    ''' the text before drawing it.
    ''' </summary>
    Private Sub DrawHilightedString(ByVal g As Graphics, ByVal str As String, ByVal br As Brush, ByVal x As Single, ByVal y As Single, Optional ByVal align As HorizontalAlignment = HorizontalAlignment.Left)
        Dim s As SizeF = g.MeasureString(str, Font_Labels, 999)
        Select Case align
            Case HorizontalAlignment.Left
            Case HorizontalAlignment.Center
                x -= s.Width / 2
            Case HorizontalAlignment.Right
                x -= s.Width
        End Select
        g.FillRectangle(Brush_HilightBack, x - 6, y - 2, s.Width + 6, s.Height + 4)
        g.DrawString(str, Font_Labels, br, x, y)
    End Sub

End Class
