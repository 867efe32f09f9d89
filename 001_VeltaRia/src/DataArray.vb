''' <summary>
''' Keeps a fixed-size buffer of timestamped three-value samples and moves it to and from CSV files.
''' AddElement fills slots from index 0 upward, and both the write index and the entry count stop at
''' the capacity, so once the buffer is full each new sample overwrites the last slot. The entry
''' count, not the write index, limits what SaveBufferTo writes. LoadBuffer works out the buffer and
''' log paths from the chosen log file name, fills the form's text boxes from the log's "#" header
''' lines, and sizes the graph's horizontal scale to the number of loaded entries.
''' </summary>
Public Class DataArray

    Friend Structure DataSample
        Public V1 As Single
        Public V2 As Single
        Public V3 As Single
        Public Time As DateTime
        Public Sub New(_V1 As Single, _V2 As Single, _V3 As Single, _time As DateTime)
            V1 = _V1
            V2 = _V2
            V3 = _V3
            Time = _time
        End Sub
    End Structure

#Region " Fields "
    Dim m_ArrayMaxLength As Integer
    Dim m_WriteIndex As Integer
    Dim m_DataArray() As DataSample
    Dim m_NumEntries As Integer

#End Region

#Region " Methods "
    Friend Sub New(ArrayMaxLength As Integer)
        m_ArrayMaxLength = ArrayMaxLength
        ' ReDim takes an upper bound, so subtracting one gives exactly ArrayMaxLength slots,
        ' indexed 0 to ArrayMaxLength - 1.
        ReDim m_DataArray(m_ArrayMaxLength - 1)
        ' Flush only resets the index and the count, and leaves the old samples in the array.
        Flush()
    End Sub

    Friend Sub Flush()
        m_WriteIndex = 0
        m_NumEntries = 0
    End Sub

    Friend Function GetWriteIndex() As Integer
        Return m_WriteIndex
    End Function

    Friend Sub SetWriteIndex(WriteIndex As Integer)
        If WriteIndex < 0 Then WriteIndex = 0
        ' An out-of-range index is clamped into 0 to ArrayMaxLength - 1 instead of raising an
        ' error.
        If WriteIndex > m_ArrayMaxLength - 1 Then WriteIndex = m_ArrayMaxLength - 1
        m_WriteIndex = WriteIndex
    End Sub

    Friend Sub SetNumEntries(n As Integer)
        If n < 0 Then n = 0
        ' The count may reach ArrayMaxLength, one more than the highest index.
        If n > m_ArrayMaxLength Then n = m_ArrayMaxLength
        m_NumEntries = n
    End Sub

    Friend Function GetNumEntries() As Integer
        Return m_NumEntries
    End Function

    ''' <summary>
    ''' Returns the array itself, not a copy, so a caller's changes show up in this buffer.
    ''' </summary>
    Friend Function GetBuffer() As DataSample()
        Return m_DataArray
    End Function

    Friend Sub AddElement(V1 As Double, V2 As Double, V3 As Double, Time As DateTime)
        ' The Double arguments are narrowed to the structure's Single fields.
        Dim ds As New DataSample(V1, V2, V3, Time)
        m_DataArray(m_WriteIndex) = ds

        ' increment index
        m_WriteIndex += 1
        ' With a capacity of 3, after three adds the index stays at 2 and the count at 3, so a
        ' fourth add replaces slot 2.
        If m_WriteIndex > m_ArrayMaxLength - 1 Then m_WriteIndex = m_ArrayMaxLength - 1
        m_NumEntries += 1
        If m_NumEntries > m_ArrayMaxLength Then m_NumEntries = m_ArrayMaxLength
    End Sub

    Friend Sub FillWithInvalidData()
        ' Nothing assigned to a DateTime gives DateTime.MinValue.
        Dim ds As New DataSample(-999, -999, -999, Nothing)
        For i = 0 To m_ArrayMaxLength - 1
            m_DataArray(i) = ds
        Next
    End Sub

    Friend Function GetElement(Index As Integer) As DataSample
        If Index < 0 Then Index = 0
        If Index > m_ArrayMaxLength - 1 Then Index = m_ArrayMaxLength - 1
        Return m_DataArray(Index)
    End Function
#End Region

#Region " Load and Save Buffer "

    Friend Sub SaveBuffer()
        Dim fname As String = LOG.LogFilesSubFolder & LOG.TestFileName() & "_BUFFER.csv"
        SaveBufferTo(fname)
    End Sub
    Friend Sub SaveBufferTo(filename As String)
        Using writer As New IO.StreamWriter(filename)
            For i = 0 To m_NumEntries - 1
                ' Columns are written as time, V3, V2, V1, and LoadBufferFrom reads them back in
                ' that same order. Slots at or beyond the entry count are not written.
                writer.WriteLine(m_DataArray(i).Time.ToString("yyyy_MM_dd_HH_mm_ss_fff") & ", " + m_DataArray(i).V3.ToString("00.000", GCI) & ", " + m_DataArray(i).V2.ToString("00.000", GCI) & ", " + m_DataArray(i).V1.ToString("00.000", GCI))
            Next
        End Using
    End Sub

    Friend Sub LoadLogAndBuffer_Dialog()
        Dim OFD As New OpenFileDialog()
        OFD.InitialDirectory = LOG.LogFilesPath
        ' Creates the folder if it is missing so the dialog can open there.
        IO.Directory.CreateDirectory(OFD.InitialDirectory)
        OFD.Filter = "All files (*.*)|*.*"
        OFD.DefaultExt = ".csv"
        OFD.Multiselect = True
        If OFD.ShowDialog = DialogResult.OK Then
            ' Several files can be selected, but only FileName, the first selection, is used.
            LOG.LogFileName = OFD.FileName
            LoadBuffer(True)
        End If
    End Sub
    Friend Sub LoadBuffer(LoadLogToo As Boolean)
        If LOG.LogFileName = "" Then Exit Sub
        Dim fname As String
        fname = IO.Path.GetDirectoryName(LOG.LogFileName)
        ' If the directory part of LogFileName is rooted, Path.Combine returns it unchanged and
        ' the LOG_FILES prefix is dropped.
        fname = IO.Path.Combine(Application.StartupPath & "\LOG_FILES", fname)
        Dim fnpath As String = fname
        fname = IO.Path.GetFileNameWithoutExtension(LOG.LogFileName)
        ' Strips the marker at the end so that picking either file gives the same base. For example,
        ' "Cell1_LOG" becomes "Cell1_", which yields "Cell1_BUFFER.csv" and "Cell1_LOG.txt". The
        ' letters of a marker inside the test name stay.
        If fname.EndsWith("BUFFER") Then fname = fname.Remove(fname.Length - "BUFFER".Length)
        If fname.EndsWith("LOG") Then fname = fname.Remove(fname.Length - "LOG".Length)
        fname = fnpath & "\" & fname
        LoadBufferFrom(fname & "BUFFER.csv")
        fname = fname & "LOG.txt"
        ExtractLogValues(fname)
        If LoadLogToo Then
            If My.Computer.FileSystem.FileExists(fname) Then OpenWithDesktop(fname)
        End If

        ' If no buffer file was found, this still uses the entry count from before the load.
        GraphPaperModule.GraphPaper1.ScaleHorizontal_SetToBuffer(m_NumEntries)
    End Sub
    Private Sub ExtractLogValues(fname As String)
        ' The capacity and time boxes are cleared first so that a missing log leaves them empty.
        ' The test name box is not cleared and keeps its last value.
        Form1.txt_CapacityAh.Text = ""
        Form1.txt_CapacityWh.Text = ""
        Form1.txt_TestTime.Text = ""
        If My.Computer.FileSystem.FileExists(fname) Then
            Dim startDate As String = ""
            Dim endDate As String = ""
            Dim lines As String() = IO.File.ReadAllLines(fname)
            For Each s As String In lines
                If s.StartsWith("#") Then
                    Dim valS As String
                    valS = ExtractValueFrom(s, "Test name:")
                    If valS <> "" Then Form1.txt_TestName.Text = valS
                    valS = ExtractValueFrom(s, "Capacity  (Ah):")
                    If valS <> "" Then Form1.txt_CapacityAh.Text = valS
                    valS = ExtractValueFrom(s, "Capacity  (Wh):")
                    If valS <> "" Then Form1.txt_CapacityWh.Text = valS

                    valS = ExtractValueFrom(s, "Start time:")
                    If valS <> "" Then startDate = valS
                    valS = ExtractValueFrom(s, "End time:")
                    If valS <> "" Then endDate = valS
                End If
            Next
            If startDate <> "" And endDate <> "" Then
                Dim _startDate As DateTime = DateTime.ParseExact(startDate, "yyyy/MM/dd HH:mm:ss", Nothing)
                Dim _endDate As DateTime = DateTime.ParseExact(endDate, "yyyy/MM/dd HH:mm:ss", Nothing)
                Dim duration As TimeSpan = _endDate.Subtract(_startDate)
                ' For example, a start of 10:00:00 and an end of 11:02:05 give 62.08 total
                ' minutes, which floor to 62, plus 5 seconds, shown as "62:05".
                Form1.txt_TestTime.Text = String.Format("{0}:{1:00}", CInt(Math.Floor(duration.TotalMinutes)), duration.Seconds)
            End If

        End If
    End Sub
    Private Function ExtractValueFrom(str As String, prefix As String) As String
        Dim i As Integer = str.IndexOf(prefix)
        ' The prefix must start at index 2 or later. In "# Test name: Cell1" it is found at 2 and
        ' gives "Cell1", while a match at 0 or 1 counts as not found.
        If i > 1 Then
            Return str.Substring(i + prefix.Length).Trim
        Else
            Return ""
        End If
    End Function
    Friend Sub LoadBufferFrom(filename As String)
        If My.Computer.FileSystem.FileExists(filename) Then
            Flush()
            Dim reader As IO.StreamReader
            reader = IO.File.OpenText(filename)
            Dim i As Integer
            ' At most as many lines as the array holds are read, and any further lines are
            ' ignored.
            For i = 0 To m_DataArray.Length - 1
                If reader.EndOfStream Then Exit For
                Dim line As String = reader.ReadLine()
                Dim parts() As String = line.Split(",")
                ' A line that does not split into exactly four parts leaves its slot unchanged,
                ' but the slot still counts as loaded.
                If parts.Length = 4 Then
                    m_DataArray(i).Time = ParseFileDateFromString(parts(0))
                    ' Val skips the space left after each comma and returns 0 when no number leads
                    ' the text.
                    m_DataArray(i).V3 = Val(parts(1))
                    m_DataArray(i).V2 = Val(parts(2))
                    m_DataArray(i).V1 = Val(parts(3))
                End If
            Next
            m_WriteIndex = 0
            ' If the loop stops at end of file, i is the number of lines read. If it runs through
            ' every slot, i ends at the array length. The write index goes back to 0, so later
            ' adds overwrite from the first slot.
            m_NumEntries = i

            reader.Close()
        End If


    End Sub
    Private Function ParseFileDateFromString(s As String) As DateTime
        Dim dt As DateTime
        ' When parsing fails, dt keeps its default value, DateTime.MinValue.
        DateTime.TryParseExact(s, "yyyy_MM_dd_HH_mm_ss_fff", Nothing, Globalization.DateTimeStyles.None, dt)
        Return dt
    End Function

#End Region

End Class
