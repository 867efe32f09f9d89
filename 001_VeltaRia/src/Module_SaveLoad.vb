' Builds the window title and version text, keeps a form inside the combined working area of all
' monitors, and saves and loads program settings as a Name=Value text file next to the executable.
' Save_INI writes one padded line per setting with TabString; Load_INI splits each line with
' ExtractParamName, matches the name and parses the value with the Val_ helpers. Load_INI ends
' with LimitFormPosition, so bounds from another monitor layout are pulled back on screen. The
' screen union is kept in a module field that each clamp call adds to.
Imports System.IO

Module Module_SaveLoad

    Friend EventsAreEnabled As Boolean
    ''' <summary>
    ''' GetMaxScreenBounds unions every monitor's WorkingArea into this field and never resets it,
    ''' so it can only grow from call to call.
    ''' </summary>
    Private SB As Rectangle        ' space in all monitors



    ' ============================================================================
    ' Names and versions strings
    ' ============================================================================

    Friend Function AppTitleAndVersion(Optional RemovePribevelPrefix As Boolean = False) As String
        ' The title comes from the executable name with underscores turned into spaces. For
        ' example, Pribevel_Foo_Bar becomes "Pribevel Foo Bar", or "Foo Bar" with
        ' RemovePribevelPrefix.
        Dim t As String = System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        t = Replace(t, "_", " ")
        If RemovePribevelPrefix Then t = Replace(t, "Pribevel ", "")
        ' The version comes from GetVersionString, so a title might read "Foo Bar - V1.2.3".
        Return t & " - V" & GetVersionString()
    End Function

    Friend Function GetVersionString() As String
        Dim s() As String = Split(My.Application.Info.Version.ToString, ".")
        Dim t As String = s(0) & "." & s(1)
        If s(2) <> "0" Then
            t &= "." & s(2)
            If s(3) <> "0" Then t &= "." & s(3)
        End If
        Return t
    End Function


    ' ============================================================================
    ' Limit Form Position  (to keep inside screen area)
    ' ============================================================================

    Friend Sub LimitFormPosition(f As Form)
        ' Only a normal window is moved or resized. A maximized or minimized window keeps its
        ' state-managed bounds.
        If f.WindowState <> FormWindowState.Normal Then Exit Sub
        GetMaxScreenBounds()
        EnsureFormVisible(f)
    End Sub

    Friend Sub LimitFormPosition_CompletelyVisible(f As Form)
        If f.WindowState <> FormWindowState.Normal Then Exit Sub
        GetMaxScreenBounds()
        EnsureFormCompletelyVisible(f)
    End Sub

    Private Sub GetMaxScreenBounds()
        For Each screen As Windows.Forms.Screen In Windows.Forms.Screen.AllScreens
            SB = Rectangle.Union(SB, screen.WorkingArea)
        Next
    End Sub
    Private Sub EnsureFormCompletelyVisible(frm As Form)
        With frm
            ' The form is first shrunk to the screen union, with a floor of 32x24. Then it is
            ' moved left or up so its right and bottom edges fit. The left and top clamps run
            ' last, so they win if both limits conflict. For example, with SB from 0 to 1920, a
            ' form 800 wide at Left 1500 moves to Left 1120.
            .Width = Math.Min(.Width, SB.Width)
            .Height = Math.Min(.Height, SB.Height)
            .Width = Math.Max(.Width, 32)
            .Height = Math.Max(.Height, 24)
            .Left = Math.Min(.Left, SB.Right - .Width)
            .Top = Math.Min(.Top, SB.Bottom - .Height)
            .Left = Math.Max(.Left, SB.Left)
            .Top = Math.Max(.Top, SB.Top)
        End With
    End Sub
    Private Sub EnsureFormVisible(frm As Form)
        With frm
            .Width = Math.Min(.Width, SB.Width)
            .Height = Math.Min(.Height, SB.Height)
            .Width = Math.Max(.Width, 32)
            .Height = Math.Max(.Height, 24)
            ' Only part of the form must stay visible. At most Right-50 keeps its left 50 pixels
            ' on screen, and at most Bottom-100 keeps its top 100 pixels.
            .Left = Math.Min(.Left, SB.Right - 50)
            .Top = Math.Min(.Top, SB.Bottom - 100)
            ' The form may hang off the left edge as long as 150 pixels of it stay visible. For
            ' example, with SB.Left 0 and Width 800, Left can go down to -650. Top may rise only
            ' 10 pixels above the area, so the caption stays reachable.
            .Left = Math.Max(.Left, SB.Left + 150 - .Width)
            .Top = Math.Max(.Top, SB.Top - 10)
        End With
    End Sub

    Friend Function GetFormRectangle(frm As Form) As Rectangle
        If frm.WindowState = FormWindowState.Normal Then
            Return frm.Bounds
        Else
            ' RestoreBounds holds the normal-state bounds of a maximized or minimized form, so the
            ' saved size is the size the form returns to.
            Return frm.RestoreBounds
        End If
    End Function

    ' ============================================================================
    ' Save/Load Program Params
    ' ============================================================================

    ' save lines
    Private Function TabString(Name As String, Optional ByVal Value As Double = Double.NaN, Optional fmt As String = "") As String
        ' Values start in a column, with the name padded to 22 characters. For example, "ScaleMax"
        ' (8 characters) gets 14 spaces after "=". Longer names get no padding.
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        ' NaN, the default, writes the bare name with no "=".
        If Double.IsNaN(Value) Then
            Return Name
        Else
            Return Name & "=" & StrDup(Tab, " ") & Value.ToString(fmt, GCI)
        End If
    End Function
    Private Function TabString(Name As String, Value As Boolean) As String
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        ' Boolean.ToString writes "True" or "False", and Load_INI compares against "True".
        Return Name & "=" & StrDup(Tab, " ") & Value.ToString
    End Function
    Private Function TabString(Name As String, Value As String) As String
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(Tab, " ") & Value
    End Function
    '-------
    Private Function Val_Double(l As String) As Double
        ' Val only accepts a dot as the decimal point, so a comma is changed to a dot first. Val
        ' stops at the first character it cannot read and returns 0 for empty text.
        Return Val(l.Replace(",", ".")) ' use Val to ignore residual spaces and tabs
    End Function
    Private Function Val_Single(l As String) As Single
        Return CSng(Val(l.Replace(",", "."))) ' use Val to ignore residual spaces and tabs
    End Function
    Private Function Val_Int(l As String) As Integer
        ' CInt rounds the Double from Val to the nearest integer, taking the even one on a tie.
        Return CInt(Val(l))
    End Function
    ''' <summary>
    ''' The name is returned and s is changed in place to the trimmed value. For example, "ScaleMax=
    ''' 10" returns "ScaleMax" and leaves "10". A line with no "=", such as the header lines,
    ''' returns the whole trimmed line and leaves s empty.
    ''' </summary>
    Private Function ExtractParamName(ByRef s As String) As String
        Dim p As Integer = InStr(s, "=")
        Dim t As String
        If p > 0 Then
            t = Trim(Left(s, p - 1))
            s = Trim(Mid(s, p + 1))
        Else
            t = Trim(s)
            s = ""
        End If
        Return t
    End Function
    ''' <summary>
    ''' An index that is not one of the items leaves the combo as it is.
    ''' </summary>
    Private Sub Combo_SetIndex(cmb As ComboBox, index As Integer)
        If index >= 0 And index < cmb.Items.Count Then cmb.SelectedIndex = index
    End Sub
    Private Function AssemblyName() As String
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Name
    End Function


    Friend Sub Save_INI()
        ' ------------------------------------------------------------------------------------------
        Const filename As String = "_INI.txt"

        ' The file sits in the startup folder, named after the assembly, for example
        ' MyApp_INI.txt.
        Dim fn As String = Application.StartupPath & "\" & AssemblyName() & filename

        Dim Fw As StreamWriter = Nothing
        ' Any error while writing is swallowed, so a failed save leaves a partial file or none.
        Try
            ' Open the file
            Fw = File.CreateText(fn)

            ' Write params
            Fw.WriteLine(" Program Params")
            Fw.WriteLine("===========================================")

            ' Form1 is referenced by name, so these lines need the default form instance.
            Dim r As Rectangle = GetFormRectangle(Form1)
            Fw.WriteLine(TabString("Form1_Top", r.Top))
            Fw.WriteLine(TabString("Form1_Left", r.Left))
            Fw.WriteLine(TabString("Form1_Width", r.Width))
            Fw.WriteLine(TabString("Form1_Height", r.Height))
            ' The state is written as its integer value. Load_INI only acts when it equals
            ' Maximized.
            Fw.WriteLine(TabString("Form1_WindowState", CInt(Form1.WindowState)))
            Fw.WriteLine(TabString("SettingsVisible", Form1.SettingsVisible))

            Fw.WriteLine(TabString("ScaleMax", GraphPaperModule.ScaleMax))
            Fw.WriteLine(TabString("ScaleMin", GraphPaperModule.ScaleMin))
            Fw.WriteLine(TabString("ScaleHorizontal", GraphPaperModule.ScaleHorizontal))
            Fw.WriteLine(TabString("DeltaSamples", GraphPaperModule.DeltaSamples))

            Fw.WriteLine(TabString("SlotCurrentOut", Form1.txt_SlotCurrentOut.Text))
            Fw.WriteLine(TabString("SlotCurrentIn", Form1.txt_SlotCurrentIn.Text))
            Fw.WriteLine(TabString("SlotVoltageIn", Form1.txt_SlotVoltageIn.Text))
            Fw.WriteLine(TabString("SlotCommutations", Form1.txt_SlotCommutations.Text))

            Fw.WriteLine(TabString("CalibVoltage0", Meter.CalibVoltage0))
            Fw.WriteLine(TabString("CalibVoltage1", Meter.CalibVoltage1))
            Fw.WriteLine(TabString("CalibVoltage2", Meter.CalibVoltage2))
            Fw.WriteLine(TabString("CalibVoltage3", Meter.CalibVoltage3))

            Fw.WriteLine(TabString("CalibCurrentIn", Form1.txt_CalibCurrentIn.Text))

            ' A SelectedIndex of -1 (no item) is saved as is. Combo_SetIndex ignores it on load.
            Fw.WriteLine(TabString("BatteryType", Form1.cmb_BatteryType.SelectedIndex))

            ' LoadType is stored as its text, not an index, and is restored by setting the combo's
            ' Text.
            Fw.WriteLine(TabString("LoadType", Form1.cmb_LoadType.Text))
            Fw.WriteLine(TabString("LoadVoltage", Form1.txt_LoadVoltage.Text))
            Fw.WriteLine(TabString("LoadCurrent", Form1.txt_LoadCurrent.Text))
            Fw.WriteLine(TabString("LoadPower", Form1.txt_LoadPower.Text))
            Fw.WriteLine(TabString("LoadResistor", Form1.txt_LoadResistor.Text))

            Fw.WriteLine(TabString("MinVoltage", Form1.txt_MinVoltage.Text))
            Fw.WriteLine(TabString("LogRepTime", Form1.txt_LogRepTime.Text))
            Fw.WriteLine(TabString("TestName", Form1.txt_TestName.Text))
            Fw.WriteLine(TabString("LogFileName", LOG.LogFileName))
        Catch
        End Try

        ' exit
        Try
            ' If CreateText failed, Fw is still Nothing and Close throws. This separate Try
            ' absorbs that.
            Fw.Close()
        Catch
        End Try

    End Sub


    Friend Sub Load_INI()
        Const filename As String = "_INI.txt"
        Dim Fr As StreamReader
        ' With On Error Resume Next, a value that fails to parse or assign is skipped and reading
        ' goes on. A key that is missing from the file leaves the current value unchanged.
        On Error Resume Next
        Dim fn As String = Application.StartupPath & "\" & AssemblyName() & filename

        If (My.Computer.FileSystem.FileExists(fn)) Then
            ' Open the file
            Fr = File.OpenText(fn)

            Dim t As String

            ' Start read loop
            Do Until Fr.EndOfStream = True
                t = Fr.ReadLine
                ' Names are matched exactly and are case-sensitive. Unknown names and header lines
                ' fall through with no effect.
                Select Case ExtractParamName(t)
                    Case "Form1_Top"
                        Form1.Top = Val_Int(t)

                    Case "Form1_Left"
                        Form1.Left = Val_Int(t)

                    Case "Form1_Width"
                        Form1.Width = Val_Int(t)

                    Case "Form1_Height"
                        Form1.Height = Val_Int(t)

                    Case "Form1_WindowState"
                        ' A form saved maximized opens maximized. The size read above is its normal size.
                        If Val_Int(t) = FormWindowState.Maximized Then Form1.WindowState = FormWindowState.Maximized

                    Case "SettingsVisible"
                        ' Only the exact text "True" turns settings on. Any other value turns them
                        ' off.
                        Form1.SettingsVisible = (t = "True")

                    Case "ScaleMax"
                        GraphPaperModule.ScaleMax = Val_Single(t)
                    Case "ScaleMin"
                        GraphPaperModule.ScaleMin = Val_Single(t)
                    Case "ScaleHorizontal"
                        ' The horizontal scale goes through SetHorizontalScale on GraphPaper1
                        ' rather than a field, unlike the other scale values.
                        GraphPaperModule.GraphPaper1.SetHorizontalScale(Val_Single(t))
                    Case "DeltaSamples"
                        GraphPaperModule.DeltaSamples = Val_Single(t)

                    ' --- Meter ---
                    Case "SlotCurrentOut"
                        Form1.txt_SlotCurrentOut.Text = t
                    Case "SlotCurrentIn"
                        Form1.txt_SlotCurrentIn.Text = t
                    Case "SlotVoltageIn"
                        Form1.txt_SlotVoltageIn.Text = t
                    Case "SlotCommutations"
                        Form1.txt_SlotCommutations.Text = t

                    Case "CalibVoltage0"
                        Meter.CalibVoltage0 = Val_Double(t)
                    Case "CalibVoltage1"
                        Meter.CalibVoltage1 = Val_Double(t)
                    Case "CalibVoltage2"
                        Meter.CalibVoltage2 = Val_Double(t)
                    Case "CalibVoltage3"
                        Meter.CalibVoltage3 = Val_Double(t)

                    Case "CalibCurrentIn"
                        Form1.txt_CalibCurrentIn.Text = t

                    Case "BatteryType"
                        Combo_SetIndex(Form1.cmb_BatteryType, Val_Int(t))

                    Case "LoadType"
                        Form1.cmb_LoadType.Text = t
                    Case "LoadVoltage"
                        Form1.txt_LoadVoltage.Text = t
                    Case "LoadCurrent"
                        Form1.txt_LoadCurrent.Text = t
                    Case "LoadPower"
                        Form1.txt_LoadPower.Text = t
                    Case "LoadResistor"
                        Form1.txt_LoadResistor.Text = t


                    Case "MinVoltage"
                        Form1.txt_MinVoltage.Text = t
                    Case "LogRepTime"
                        Form1.txt_LogRepTime.Text = t
                    Case "TestName"
                        Form1.txt_TestName.Text = t
                    Case "LogFileName"
                        LOG.LogFileName = t
                End Select
            Loop
            Fr.Close()
        End If

        ' This runs whether or not the file exists, so the default position is clamped too. It
        ' does nothing if the form was just maximized.
        LimitFormPosition(Form1)
    End Sub


End Module
