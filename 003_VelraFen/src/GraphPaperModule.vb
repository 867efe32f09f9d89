Module GraphPaperModule

    ' -------------------------------------------------
    '  Set variables
    ' -------------------------------------------------
    Friend DeltaSamples As Single   ' allows scrolling through the data
    Friend DataArray1 As DataArray
    Friend MaxHours As Integer = 24
    Friend RowTimeMS As Integer = 100

    ' -------------------------------------------------
    '  Set Scale
    ' -------------------------------------------------
    Friend ScaleMax As Single = 400000
    Friend ScaleMin As Single = 1
    Friend ScaleHorizontal As Single = 1

    Friend GraphPaper1 As New GraphPaper


    ' ---------------------------------------------------------------------------------
    '   Redim the Data Array
    '   Note:  A slightly larger array is created than what can be filled up, 
    '          because the TimerDisplay would run and show the result before data
    '          could be entered if the array is filled up completely 
    ' ---------------------------------------------------------------------------------
    Friend Sub RedimDataArrayMax(ByVal n As Integer)
        ' n = points in array = width * 1.2
        DataArray1 = New DataArray(n)        'Create 1.2 x array to accommodate data maximum
    End Sub

    ' --------------------------------------------------------------------------------------
    '   Limit the DeltaSamples to make sure we dont go beyond overall array capacity
    ' --------------------------------------------------------------------------------------
    Friend Sub LimitDeltaSamples()
        Dim DeltaBHigh As Single = DataArray1.GetNumEntries - 1
        ' With no entries DeltaBHigh is -1. The lower bound is checked last, so an empty buffer
        ' still leaves DeltaSamples at 0. DataArray1 must already exist.
        If DeltaSamples > DeltaBHigh Then DeltaSamples = DeltaBHigh
        If DeltaSamples < 0 Then DeltaSamples = 0
    End Sub


    ' ---------------------------------------------------------------------------------
    '   Initialize Image box which contains our graph to track width parent form
    ' ---------------------------------------------------------------------------------
    Friend Sub InitPictureboxImage(ByVal pbox As PictureBox)
        With pbox

            ' A zero-sized client area, as with a minimized form, would make the Bitmap
            ' constructor throw.
            If .ClientSize.Width < 1 Or .ClientSize.Height < 1 Then Exit Sub

            ' ----------------------------------------------------------------
            '  If image is nothing or changed size, 
            '  then create an empty bitmap which will be filled 
            '  during drawing and used to display the graph paper
            ' ----------------------------------------------------------------
            If .Image Is Nothing OrElse .Image.Width <> .ClientSize.Width OrElse .Image.Height <> .ClientSize.Height Then
                ' The bitmap that is replaced is released once the PictureBox holds the new one.
                Dim oldImage As Drawing.Image = .Image
                .Image = New Drawing.Bitmap(.ClientRectangle.Width, .ClientRectangle.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End If

        End With

    End Sub


    ' ---------------------------------------------------------------------------------
    '   Deal w/ label for vertical scale
    '   if more than one hour, suppress display of Sec
    '   if more than 1 min, show Min and Sec (no hrs)
    '   Precision displays the next smaller measurement (show sec if min)
    ' ---------------------------------------------------------------------------------
    Friend Function MillisecToHourMinAndSec(ByVal millisec As Single) As String
        Dim VertScaleHourAndMin As String
        ' TotalHours is not wrapped into days, so 90,000,000 ms shows "25h 0m 0s" and 3,723,000 ms
        ' shows "1h 2m 3s". Seconds are truncated, not rounded.
        If millisec >= 3600000 Then
            ' an hour has passed since our timer started loading data
            ' ---------------------------------------------------------
            Dim DeltaDateTime As TimeSpan = TimeSpan.FromMilliseconds(millisec)
            VertScaleHourAndMin = Math.Floor(DeltaDateTime.TotalHours).ToString & "h " & DeltaDateTime.Minutes.ToString _
                                  & "m " & DeltaDateTime.Seconds.ToString & "s"
        ElseIf millisec >= 60000 Then
            ' In this case, it has been less than 1 hr, but has been more than a minute.
            ' ----------------------------------------------------------------------------
            Dim DeltaDateTime As TimeSpan = TimeSpan.FromMilliseconds(millisec)
            ' For example 125,000 ms gives "2m 5s".
            VertScaleHourAndMin = Math.Floor(DeltaDateTime.TotalMinutes).ToString & "m " & DeltaDateTime.Seconds.ToString & "s"

        Else
            ' In this case, it has been less than 1 minutes, put this into seconds for 
            ' more precision.
            ' ----------------------------------------------------------------------------
            VertScaleHourAndMin = (millisec / 1000).ToString("0", GCI) & " Sec"
        End If

        Return VertScaleHourAndMin
    End Function

End Module
