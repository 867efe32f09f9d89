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


    Private hpix As Integer, wpix As Integer
    Private BorderLeft As Integer = 36
    Private BorderUp As Integer = 4
    Private BorderDown As Integer = 20


    Friend Sub UpdateWithMousePressed(ByVal DeltaX As Integer, ByVal DeltaY As Integer, ByVal mouseX As Integer, ByVal mouseY As Integer)
        If mouseX < BorderLeft Then
            ' A drag on the upper 70% of the left border changes ScaleMax, and a drag below that
            ' changes ScaleMin.
            If mouseY < PB_TimeGraph.ClientSize.Height * 0.7 Then
                ScaleMax *= 1 + DeltaY * 0.02F
                ' ScaleMax is kept at least six times ScaleMin so the log range used by
                ' ValueToLogY never shrinks to zero.
                If ScaleMax < ScaleMin * 6 Then ScaleMax = ScaleMin * 6
                If ScaleMax > 20000000 Then ScaleMax = 20000000
            Else
                ScaleMin *= 1 + DeltaY * 0.01F
                If ScaleMin > 100 Then ScaleMin = 100
                If ScaleMin < 0.01 Then ScaleMin = 0.01
                ' ScaleMin snaps to 10, 1 or 0.1 when dragged close, so the bottom of the scale
                ' can land on a round decade.
                If Math.Abs(ScaleMin - 10) < 0.5 Then ScaleMin = 10
                If Math.Abs(ScaleMin - 1) < 0.05 Then ScaleMin = 1
                If Math.Abs(ScaleMin - 0.1) < 0.005 Then ScaleMin = 0.1
                If ScaleMax < ScaleMin * 6 Then ScaleMax = ScaleMin * 6
            End If
        Else
            ' A drag along the bottom time strip zooms the time axis instead of panning.
            If mouseY > hpix - BorderDown Then
                Dim v As Single = ScaleHorizontal
                v *= 1 - DeltaX * 0.01F
                If v < 0.1 Then v = 0.1
                If v > 2000 Then v = 2000
                ScaleHorizontal = v
            Else
                ' ScaleHorizontal is samples per pixel, so a drag of DeltaX pixels pans by that
                ' many samples times the scale.
                DeltaSamples += DeltaX * ScaleHorizontal
                LimitDeltaSamples()
            End If
        End If
    End Sub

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

    Friend Sub ShowTimePoint(ByVal time As DateTime)
        Dim indMax As Integer = CInt(DataArray1.GetNumEntries() - 1)
        For i = 0 To indMax
            Dim p As DataArray.DataSample = DataArray1.GetElement(i)
            If p.Time.Subtract(time).TotalMilliseconds >= 0 Then
                ' DeltaSamples counts back from the newest entry, so the first sample at or after
                ' time becomes the centre column. If every sample is earlier, nothing changes.
                DeltaSamples = DataArray1.GetNumEntries() - i - 1
                UpdateTimeGraph()
                Exit For
            End If
        Next
    End Sub

    Friend Function ValueToLogY(ByVal value As Double) As Single
        ' Zero or negative values cannot be placed on a log scale, so -999 is returned instead.
        If value <= 0 Then Return -999
        Dim H As Double = (hpix - BorderDown - BorderUp)
        ' Maps ScaleMin to the bottom of the plot (hpix - BorderDown) and ScaleMax to BorderUp.
        ' For example, with ScaleMin 1, ScaleMax 100 and hpix 124, H is 100 and a value of 10
        ' lands at Y = 4 + 100 * 0.5 = 54.
        Return BorderUp + H * (1.0 - Math.Log(ScaleMin / value) / Math.Log(ScaleMin / ScaleMax))
    End Function

    Public Function LogYToValue(ByVal Y As Double) As Double
        Dim H As Double = (hpix - BorderDown - BorderUp)
        Return Math.Pow(ScaleMin, (Y - BorderUp) / H) * Math.Pow(ScaleMax, (hpix - BorderDown - Y) / H)
    End Function

    Friend Sub UpdateTimeGraph()
        If PB_TimeGraph.Visible = False Then Return

        InitPictureboxImage(PB_TimeGraph)
        If PB_TimeGraph.Image Is Nothing Then Return


        Static indexLastTraced As Integer
        Dim indexCenter As Integer
        Dim f As Single
        Dim p As DataArray.DataSample
        Dim numLabelsLeft As Integer = 2
        Dim y1 As Single
        Dim lastTracedTime As DateTime = Nothing
        Dim indexTrace As Integer
        Dim g As Graphics

        ' The threshold is in seconds. For example, with ScaleHorizontal 10 and RowTimeMS 1000, it
        ' is 2 + 10 * 1000 / 500 = 22 s.
        Dim timeGapThreshold As Single = 2 + GraphPaperModule.ScaleHorizontal * RowTimeMS / 500
        hpix = PB_TimeGraph.Image.Height
        wpix = PB_TimeGraph.Image.Width

        Dim x0 As Single = CInt(BorderLeft + (wpix - BorderLeft) / 2)

        If hpix < 1 Or wpix < 1 Then
            Return
        End If

        g = Graphics.FromImage(PB_TimeGraph.Image)
        g.Clear(BackColor)

        ' ValueToLogY needs ScaleMin below ScaleMax, because otherwise the log ratio is zero or
        ' negative.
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

        p = New DataArray.DataSample
        Dim j As Integer
        Dim fu, fu1, fu2, fu3 As Single
        Dim yu1, yu2, yu3, fu1val As Single

        'draw vertical scales
        indexCenter = CInt(GraphPaperModule.DataArray1.GetNumEntries() - 1 - DeltaSamples)

        p = GraphPaperModule.DataArray1.GetElement(indexCenter)
        f = indexCenter - GraphPaperModule.ScaleHorizontal * (x0 - BorderLeft - numLabelsLeft)
        ' f is snapped to a multiple of ScaleHorizontal, so the samples picked for each column
        ' stay on the same grid when DeltaSamples changes.
        f = CInt(f / GraphPaperModule.ScaleHorizontal) * GraphPaperModule.ScaleHorizontal

        g.DrawLine(Pen_CenterDivision, x0 - 1, 18, x0 - 1, hpix - BorderDown)
        g.DrawString("PPM", Font_Scale, Brushes.Black, 1, 1)

        ' The grid starts at the decade at or below ScaleMin and steps through 1 to 9 in halves within
        ' each decade.
        y1 = CSng(Math.Pow(10, Math.Floor(Math.Log10(ScaleMin))))
        Do While y1 <= ScaleMax

            fu = 1
            Do
                ' Rounding to three decimals removes float noise from the labels of sub-1 values.
                fu1val = CSng(Math.Round(1000 * y1 * fu) / 1000)

                yu1 = ValueToLogY(fu1val)

                If yu1 <= hpix - BorderDown Then
                    ' 2 and 5 become major lines only when the range is narrow enough, and every
                    ' half step does when it is very narrow.
                    If fu = 1 Or ((ScaleMax / ScaleMin < hpix * 5) And (fu = 2 Or fu = 5)) Or ScaleMax / ScaleMin < hpix * 0.02 Then
                        g.DrawLine(Pen_Scale1, CSng(BorderLeft), yu1, wpix + 1, yu1)
                        Dim s As String
                        If fu1val > 999999 Then
                            s = (fu1val / 1000000).ToString("0") & "M"
                        ElseIf fu1val > 999 Then
                            s = (fu1val / 1000).ToString("0") & "k"
                        Else
                            s = fu1val.ToString(GCI)
                        End If

                        ' Labels close to the top are skipped so they do not overlap the PPM
                        ' caption.
                        If yu1 > BorderUp + 20 Then
                            Dim w As Single = g.MeasureString(s, Font_Scale).Width
                            g.DrawString(s, Font_Scale, Brushes.Black, BorderLeft - 2 - w, yu1 - 8)
                        End If

                    ElseIf fu Mod 5 = 0 Then
                        g.DrawLine(Pen_Scale2, CSng(BorderLeft), yu1, wpix + 1, yu1)
                    ElseIf CInt(fu) = fu Then
                        g.DrawLine(Pen_Scale3, CSng(BorderLeft), yu1, wpix + 1, yu1)
                    End If
                End If

                If fu1val >= ScaleMax Then Exit Do
                fu += 0.5
            Loop While fu <= 9

            y1 *= 10
        Loop

        g.DrawLine(Pen_Scale1, BorderLeft + 2, BorderUp, BorderLeft + 2, hpix - BorderDown)
        g.DrawLine(Pen_Scale1, BorderLeft, hpix - BorderDown, wpix + 1, hpix - BorderDown)

        Dim x0c As Integer = CInt(wpix / 2) - 1
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        indexTrace = -1

        Dim py1 As Single = 0.0
        Dim py2 As Single = 0.0
        Dim py3 As Single = 0.0
        ' Each pixel column advances f by ScaleHorizontal samples.
        For i = BorderLeft + numLabelsLeft To wpix + CInt(1 / GraphPaperModule.ScaleHorizontal)
            f += GraphPaperModule.ScaleHorizontal
            j = CInt(f - 0.5)

            ' Columns before the first sample are left empty, and past the last sample the last
            ' one is repeated.
            If j < 0 Then Continue For
            If j > DataArray1.GetNumEntries() - 1 Then j = CInt(DataArray1.GetNumEntries() - 1)

            Dim p1 As DataArray.DataSample = GraphPaperModule.DataArray1.GetElement(j)

            fu1 = p1.LAI
            fu2 = p1.LAF
            fu3 = p1.LAS

            If i >= x0c AndAlso p.Time = Nothing Then
                p = GraphPaperModule.DataArray1.GetElement(j)
            End If
            Dim timeLabelsY As Single

            timeLabelsY = hpix - BorderDown + 4

            ' The first column has no previous time, so no time marks or gap are drawn for it.
            If lastTracedTime > Nothing Then

                ' When zoomed out, hour and 10-minute marks are drawn. At medium zoom, minute and
                ' 10-second marks are drawn. When zoomed in, a mark is drawn for every second.
                If GraphPaperModule.ScaleHorizontal > 20 Then

                    If p1.Time.Hour <> lastTracedTime.Hour Then
                        g.DrawLine(Pen_Hours, CInt(i), BorderUp, CInt(i), hpix - BorderDown)
                        ' Above 1000 samples per pixel, the "h" suffix is dropped to save space.
                        If GraphPaperModule.ScaleHorizontal > 1000 Then
                            g.DrawString(p1.Time.Hour.ToString(), Font_Scale, Brush_Text, CSng(i - 9), timeLabelsY)
                        Else
                            g.DrawString(p1.Time.Hour.ToString() & "h", Font_Scale, Brush_Text, CSng(i - 9), timeLabelsY)
                        End If
                    End If
                    If p1.Time.Minute \ 10 <> lastTracedTime.Minute \ 10 And GraphPaperModule.ScaleHorizontal < 300 Then
                        g.DrawLine(Pen_Minutes, CInt(i), BorderUp, CInt(i), hpix - BorderDown)
                    End If

                ElseIf GraphPaperModule.ScaleHorizontal > 0.7 Then

                    If p1.Time.Minute <> lastTracedTime.Minute Then
                        g.DrawLine(Pen_Minutes, CInt(i), BorderUp, CInt(i), hpix - BorderDown)
                        g.DrawString(p1.Time.Minute.ToString() & "m", Font_Scale, Brush_Text, CSng(i - 8), timeLabelsY)
                    End If
                    If p1.Time.Second \ 10 <> lastTracedTime.Second \ 10 And GraphPaperModule.ScaleHorizontal < 10 Then
                        g.DrawLine(Pen_Seconds, CInt(i), BorderUp, CInt(i), hpix - BorderDown)
                    End If

                Else

                    If p1.Time.Second <> lastTracedTime.Second Then
                        g.DrawLine(Pen_Seconds, CInt(i), BorderUp, CInt(i), hpix - BorderDown)
                        g.DrawString(p1.Time.Second.ToString().PadLeft(2), Font_Scale, Brush_Text, CSng(i - 8), timeLabelsY)
                    End If

                End If

                If Math.Abs(p1.Time.Subtract(lastTracedTime).TotalSeconds) > timeGapThreshold Then
                    g.DrawLine(Pen_TimeGap, CInt(i), CInt(BorderUp), CInt(i), CInt(hpix - BorderDown))
                    ' After rotation the coordinates swap, so X is the negated height and Y is the
                    ' column. ResetTransform must follow before more drawing.
                    g.RotateTransform(-90)
                    g.DrawString("TimeGap", Font_Scale, Brushes.White, -(hpix - 8 - BorderDown), CInt(i - 7))
                    g.ResetTransform()
                End If

            End If

            lastTracedTime = p1.Time

            ' Below one sample per pixel, several columns share one sample, so only one trace
            ' point is drawn per sample.
            If j <> indexLastTraced Then
                indexLastTraced = j
                ' A -999 reading stores no point, so the next segment runs from the last valid
                ' point across the missing samples.
                If fu1 = -999 Or fu2 = -999 Or fu3 = -999 Then
                    Continue For
                End If
                yu1 = ValueToLogY(fu1)
                yu2 = ValueToLogY(fu2)
                yu3 = ValueToLogY(fu3)

                If indexTrace >= 0 Then
                    g.DrawLine(Pen_Trace1, indexTrace, py1, CSng(i), yu1)
                    g.DrawLine(Pen_Trace2, indexTrace, py2, CSng(i), yu2)
                    g.DrawLine(Pen_Trace3, indexTrace, py3, CSng(i), yu3)
                End If

                indexTrace = CInt(i)
                py1 = yu1
                py2 = yu2
                py3 = yu3
            End If
        Next


        ' A fixed en-US culture keeps month names the same on any system culture.
        Dim s1 As String = p.Time.ToString("dd MMM yyyy HH:mm:ss", Globalization.CultureInfo.CreateSpecificCulture("en-US"))
        DrawHilightedString(g, s1, Brush_HilightText, x0 - 9, 0, HorizontalAlignment.Center)
        g.Dispose()

        PB_TimeGraph.Invalidate()
    End Sub


    Private Sub DrawHilightedString(ByVal g As Graphics, ByVal str As String, ByVal br As Brush, ByVal x As Single, ByVal y As Single, Optional ByVal align As HorizontalAlignment = HorizontalAlignment.Left)
        Dim s As SizeF = g.MeasureString(str, Font_Labels, 999)
        Select Case align
            Case HorizontalAlignment.Left
            Case HorizontalAlignment.Center
                x -= s.Width / 2
            Case HorizontalAlignment.Right
                x -= s.Width
        End Select
        ' The background extends 6 px left and 2 px above the text.
        g.FillRectangle(Brush_HilightBack, x - 6, y - 2, s.Width + 6, s.Height + 4)
        g.DrawString(str, Font_Labels, br, x, y)
    End Sub

End Class
