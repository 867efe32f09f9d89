''' <summary>
''' The settings are kept as "Name=value" lines in StartupPath\EvdaLio_INI.txt.
''' </summary>
Module Module_SaveLoad

    ''' <summary>
    ''' The name comes from the running assembly, so a renamed assembly reads and writes a different
    ''' file.
    ''' </summary>
    Private Function IniFileName() As String
        Return Application.StartupPath & "\" & Reflection.Assembly.GetExecutingAssembly.GetName.Name & "_INI.txt"
    End Function

    ' Title, or the executable's name with underscores as spaces where Title is empty.
    Friend Function AppTitleAndVersion(ByVal Title As String) As String
        ' For example, an executable named Evda_Lio.exe gives "Evda Lio"; ToString(2) keeps only
        ' major.minor, as in " - V1.4".
        If Title = "" Then Title = Replace(IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath), "_", " ")
        Return Title & " - V" & My.Application.Info.Version.ToString(2)
    End Function

    Friend Sub Save_INI()
        Dim r As Rectangle = Form1.Bounds
        ' When minimized or maximized, RestoreBounds gives the normal-window size, so the next
        ' start does not open at the maximized or minimized bounds.
        If Form1.WindowState <> FormWindowState.Normal Then r = Form1.RestoreBounds
        Dim lines As New List(Of String) From {
            "Form1_Top=" & r.Top, "Form1_Left=" & r.Left, "Form1_Width=" & r.Width, "Form1_Height=" & r.Height}
        ' Each key is the control's Name, and Load_INI must match these names as literals.
        For Each tb As MyTrackBar In {Form1.tkbar_TickVolume, Form1.tkbar_TickFrequency, Form1.tkbar_Gain, Form1.tkbar_AutoZero}
            lines.Add(tb.Name & "=" & tb.Value)
        Next
        ' A failed write, such as to a read-only folder, is ignored, and the settings are simply
        ' not kept.
        Try
            IO.File.WriteAllLines(IniFileName(), lines)
        Catch
        End Try
    End Sub

    ' A missing file or line, or a value that is no integer, leaves the designer's value.
    Friend Sub Load_INI()
        If Not IO.File.Exists(IniFileName()) Then Exit Sub
        For Each line As String In IO.File.ReadAllLines(IniFileName())
            Dim p As Integer = line.IndexOf("="c)
            Dim v As Integer
            If p < 0 OrElse Not Integer.TryParse(line.Substring(p + 1).Trim, v) Then Continue For
            ' If a key appears twice, the later line wins, because each line assigns in turn.
            Select Case line.Substring(0, p).Trim
                Case "Form1_Top" : Form1.Top = v
                Case "Form1_Left" : Form1.Left = v
                Case "Form1_Width" : Form1.Width = v
                Case "Form1_Height" : Form1.Height = v
                ' The slider's Value setter clamps to its range and raises ValueChanged only on a
                ' change.
                Case "tkbar_TickVolume" : Form1.tkbar_TickVolume.Value = v
                Case "tkbar_TickFrequency" : Form1.tkbar_TickFrequency.Value = v
                Case "tkbar_Gain" : Form1.tkbar_Gain.Value = v
                Case "tkbar_AutoZero" : Form1.tkbar_AutoZero.Value = v
            End Select
        Next
    End Sub

End Module
