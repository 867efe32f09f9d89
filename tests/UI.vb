' Runs a test's steps on a thread of their own, as the program's UI thread: the parts' default
' form instances (My.Forms) belong to the thread, so every test gets new forms. Pump lets the
' forms' timers tick.
Public Module UI

    Public Sub Run(ByVal steps As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              steps()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Sub Pump(ByVal ms As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do While clock.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ' Pumps until the condition holds or the time runs out.
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If clock.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ' Raises a control's event as Windows Forms does, through its protected On<Event> method.
    Public Sub Raise(ByVal c As Control, ByVal what As String, ByVal e As EventArgs)
        Dim m As Reflection.MethodInfo = Nothing
        Dim t As Type = c.GetType()
        Do While m Is Nothing
            m = t.GetMethod("On" & what, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
            t = t.BaseType
        Loop
        m.Invoke(c, {e})
    End Sub

    ' Answers the next message box with the given result, from a timer that ticks in its modal loop.
    Public Sub AnswerNextMessageBox(ByVal result As DialogResult)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       t.Stop()
                                       f.DialogResult = result
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

End Module
