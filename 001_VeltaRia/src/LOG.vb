' Writes a UTF-16 text log for one discharge test. InitLogFile must run first: it creates a
' per-test folder under LOG_FILES, sets LogFileName, and writes a title block and the column
' header. Every later write appends to that same file. During the test, rows are added either
' directly or through the timed variant, which throttles by the seconds since its last row. At the
' end, a footer and then the final report are added, and the report rereads the whole file and
' rewrites it with the report placed first.
Imports System.Text
Imports System.Globalization

Module LOG
    ''' <summary>
    ''' Starts at the DateTime default, so the first timed call always writes a row. It is shared
    ''' across tests and InitLogFile does not reset it.
    ''' </summary>
    Dim LastTime As DateTime
    Public Sub ReportToLogFile_Timed(ByVal sec As Integer)
        ' With sec = 5 and the last row 4.2 s ago nothing is written; at 5.0 s a row is written
        ' and the interval restarts. With sec = 0 every call writes.
        If (Now.Subtract(LastTime).TotalSeconds >= sec) Then
            LastTime = Now
            ReportToLogFile()
        End If
    End Sub

    Public Sub ReportToLogFile()
        Dim TextLine As String = "  "

        ' Fields are padded to fixed widths so they line up under the header's titles, for example
        ' "1:02:03," padded to 14 characters. The two leading spaces set rows apart from "#"
        ' lines.
        TextLine = TextLine & (GetTestTimeString_HMS() & ",").PadRight(14)
        TextLine = TextLine & (Meter.InputVoltage.ToString("0.000", GCI) & ",").PadRight(10)
        TextLine = TextLine & (Meter.InputCurrent.ToString("0.000", GCI) & ",").PadRight(10)
        TextLine = TextLine & (Meter.InputPower.ToString("0.000", GCI) & ",").PadRight(10)
        TextLine = TextLine & (Meter.CapacityAmpereHour.ToString("0.000", GCI) & ",").PadRight(9)
        ' The last column gets no comma and no padding.
        TextLine = TextLine & Meter.CapacityWattHour.ToString("0.000", GCI)

        AppendToLogFile(TextLine)
    End Sub

    Public LogFilesSubFolder As String
    Public LogFilesPath As String = Application.StartupPath & "\LOG_FILES\"

    Public LogFileName As String

    Sub AppendToLogFile(ByVal line As String)
        ' Each write opens, appends and closes the file, so nothing is held between calls.
        ' LogFileName is set only by InitLogFile, so that must run before any row is written.
        Dim txt As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFileName, True, New UnicodeEncoding())
        txt.Write(line & vbCrLf)
        txt.Close()
    End Sub

    Private Function Header() As String
        Dim text As String = ""
        text = text & "# ------------------------------------------------------------" & vbCrLf
        text = text & "# Time          Voltage   Current   Power     -- Capacity --    " & vbCrLf
        text = text & "# Hrs:Min:Sec   (volt)    (ampere)  (watt)     (Ah)    (Wh)     " & vbCrLf
        text = text & "# ------------------------------------------------------------" & vbCrLf
        Return text
    End Function

    Private Sub AppendHeaderToLogFile()
        Dim txt As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFileName, True, New UnicodeEncoding())
        txt.Write(Header())
        txt.Close()
    End Sub

    Sub AppendFooterToLogFile()
        Dim txt As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFileName, True, New UnicodeEncoding())
        ' The footer repeats the column titles plus a blank line, closing the data block the same
        ' way it was opened.
        Dim text As String = Header() & vbCrLf
        txt.Write(text)
        txt.Close()
    End Sub

    Sub AppendAbortLineToLogFile()
        Dim txt As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFileName, True, New UnicodeEncoding())
        Dim text As String = ""
        text = text & "# ============================================================" & vbCrLf
        ' The quoted ':' is written literally, while "/" in the pattern still becomes the
        ' culture's date separator.
        text = text & "#  End time: " & Date.Now.ToString("yyyy/MM/dd HH':'mm':'ss") & vbCrLf
        text = text & "#  Test aborted by user   " & vbCrLf
        text = text & "# ============================================================" & vbCrLf
        txt.Write(text)
        txt.Close()
    End Sub

    Sub AddFinalReportToLogFile()
        Dim FinalReportText As String = ""
        FinalReportText = FinalReportText & "# ===============================" & vbCrLf
        FinalReportText = FinalReportText & "#  Battery Meter - Final report" & vbCrLf
        FinalReportText = FinalReportText & "# ===============================" & vbCrLf
        FinalReportText = FinalReportText & "#   Test name: " & Form1.txt_TestName.Text & vbCrLf
        FinalReportText = FinalReportText & "#   Test type: " & Form1.cmb_LoadType.Text & vbCrLf
        FinalReportText = FinalReportText & "# -------------------------------" & vbCrLf
        FinalReportText = FinalReportText & "#   No-Load voltage (V): " & Meter.NoLoadVoltage.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#   Initial voltage (V): " & Meter.InitialVoltage.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#     Final voltage (V): " & Meter.FinalVoltage.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#   Initial current (A): " & Meter.InitialCurrent.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#     Final current (A): " & Meter.FinalCurrent.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#     Initial ESR (ohm): " & Meter.InitialESR.ToString("0.00", GCI) & vbCrLf

        ' FinalESR is only set when a final ESR measurement completes. If it timed out, the value
        ' stays at the 0 from ReinitESR and dashes are printed instead of 0.00.
        If Meter.FinalESR > 0 Then
            FinalReportText = FinalReportText & "#       Final ESR (ohm): " & Meter.FinalESR.ToString("0.00", GCI) & vbCrLf
        Else
            FinalReportText = FinalReportText & "#       Final ESR (ohm): - - -" & vbCrLf
        End If

        FinalReportText = FinalReportText & "# -------------------------------" & vbCrLf
        FinalReportText = FinalReportText & "#        Capacity  (Ah): " & Meter.CapacityAmpereHour.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "#        Capacity  (Wh): " & Meter.CapacityWattHour.ToString("0.000", GCI) & vbCrLf
        FinalReportText = FinalReportText & "# ===============================" & vbCrLf & vbCrLf
        ' The existing log is read back and trimmed, which drops the footer's trailing blank line.
        ' The file is then rewritten as report, then log, then end-time block, so the report
        ' appears at the top.
        Dim lastLines As String = ReadTextFile(LogFileName).Trim() & vbCrLf
        lastLines = lastLines & "# ============================================================" & vbCrLf
        lastLines = lastLines & "#  End time: " & Date.Now.ToString("yyyy/MM/dd HH':'mm':'ss") & vbCrLf
        lastLines = lastLines & "# ============================================================" & vbCrLf
        WriteTextFile(LogFileName, FinalReportText & lastLines)
    End Sub

    Sub InitLogFile()
        Dim text As String = ""
        ' The invariant-culture start time makes the folder name unique per second. The test name
        ' is used in the path as TestFileName gives it.
        LogFilesSubFolder = LogFilesPath & TestFileName() & "_" & Now.ToString("yyyy-MM-dd_HH-mm-ss",
                                                                               CultureInfo.InvariantCulture) & "\"
        ' Also creates LOG_FILES itself if absent, and does not fail when the folder already
        ' exists.
        IO.Directory.CreateDirectory(LogFilesSubFolder)
        LogFileName = LogFilesSubFolder & TestFileName() & "_LOG.txt"

        ' Append is False here only, so a new test's file is created or truncated; every other
        ' write appends.
        Dim txt As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFileName, False, New UnicodeEncoding())
        text = text & "# ============================================================" & vbCrLf
        text = text & "#  Battery Meter - LOG " & vbCrLf
        text = text & "# ============================================================" & vbCrLf
        text = text & "#   Test name: " & Form1.txt_TestName.Text & vbCrLf
        text = text & "#   Test type: " & Form1.cmb_LoadType.Text & vbCrLf
        text = text & "#  Start time: " & Date.Now.ToString("yyyy/MM/dd HH':'mm':'ss") & vbCrLf
        txt.Write(text)
        txt.Close()

        ' The column header must follow the title block, since data rows are appended straight
        ' after it.
        AppendHeaderToLogFile()
    End Sub

    ''' <summary>
    ''' The test name as the log's folder and files use it: a character that a file name can't hold
    ''' becomes "_", so "Cell 1/2" gives "Cell 1_2".
    ''' </summary>
    Function TestFileName() As String
        ' Each invalid character becomes its own "_", so "a<>b" gives "a__b"; an empty test name
        ' gives "", making the file "_LOG.txt".
        Return String.Join("_", Form1.txt_TestName.Text.Split(IO.Path.GetInvalidFileNameChars()))
    End Function

    Sub OpenLogPath()
        ' Opens the top LOG_FILES folder, not the current test's subfolder.
        OpenWithDesktop(LogFilesPath)
    End Sub

    ''' <summary>
    ''' Hands a file or folder to the desktop's opener. Mono's shell execute does not reach
    ''' xdg-open, so where the shell fails xdg-open is started directly.
    ''' </summary>
    Sub OpenWithDesktop(ByVal path As String)
        ' Stored paths use "\"; converting them lets the same path work where the separator is
        ' "/".
        path = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        Try
            Process.Start(path)
        Catch ex As ComponentModel.Win32Exception
            ' Only a Win32Exception from the shell start leads here; any other exception from the
            ' first start propagates.
            Process.Start(New ProcessStartInfo("xdg-open", "'" & path & "'") With {.UseShellExecute = False})
        End Try
    End Sub

    Function ReadTextFile(ByVal fname As String) As String
        ' StreamReader detects the byte order mark, so the UTF-16 log written above is read back
        ' as text.
        Dim sr As System.IO.TextReader = New System.IO.StreamReader(fname)
        Dim s As String = sr.ReadToEnd()
        sr.Close()
        Return s
    End Function

    Sub WriteTextFile(ByVal fname As String, ByVal text As String)
        ' The rewrite keeps the log's UTF-16, as every other write of it.
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fname, False, New UnicodeEncoding())
        sw.Write(text)
        sw.Close()
    End Sub
End Module
