Module Module_Utils

    ' Every ToString(fmt, GCI) uses the invariant culture, so that Val reads back what is written.
    Friend GCI As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ' ---------------------------------------------------------------------------------
    '   Value moves toward NewValue by Speed percent of the distance at each call:
    '   0 holds it, 100 jumps to it.
    ' ---------------------------------------------------------------------------------
    Friend Sub SmoothValue_Simple(ByRef Value As Double, ByVal NewValue As Double, ByVal Speed As Double)
        Value += (NewValue - Value) * Speed / 100
    End Sub

    ' The same step with Speed on a square law: (Speed / 100)^2 of the distance.
    Friend Sub SmoothValue_Pow(ByRef Value As Double, ByVal NewValue As Double, ByVal Speed As Double)
        Value += (NewValue - Value) * (Speed / 100) ^ 2
    End Sub

    ' ---------------------------------------------------------------------------------
    '   The square-law step taken on the logarithm of the values, for quantities that span
    '   decades (a sensor's resistance). A Value not above zero takes NewValue at once.
    ' ---------------------------------------------------------------------------------
    Friend Sub SmoothValue_Pow_Adaptive(ByRef Value As Double, ByVal NewValue As Double, ByVal Speed As Double)
        If Value <= 0 Then
            Value = NewValue
        Else
            Value = Math.Exp(Math.Log(Value) + (Math.Log(NewValue) - Math.Log(Value)) * (Speed / 100) ^ 2)
        End If
    End Sub

    ' The system's sounds: before each confirmation, and at a test's end.
    Friend Sub PlaySound_Question()
        Media.SystemSounds.Question.Play()
    End Sub
    Friend Sub PlaySound_EndTest()
        Media.SystemSounds.Exclamation.Play()
    End Sub

End Module
