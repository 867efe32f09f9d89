Module Sensors

  '===============================================================================
  '   INIT
  '===============================================================================
  Sub InitSensors()
  End Sub


  '===============================================================================
  '   LOOP
  '===============================================================================

  ' ----------------------------------------------------------------------------------------------------
  '   RAW VALUES
  ' ----------------------------------------------------------------------------------------------------
  Friend RawValue1 As Double = 0.0
  Friend RawValue2 As Double = 0.0

  ' ----------------------------------------------------------------------------------------------------
  '   FINAL VALUE
  ' ----------------------------------------------------------------------------------------------------
  Friend FinalValue As Double = 0.0
  Friend ZeroValue As Double = 0.0
  Sub ReadSensors()

    ' Both readings stay in Friend fields, so other code in the assembly sees the latest raw
    ' values.
    RawValue1 = Pribevel.Slots.ReadSlot(1)
    RawValue2 = Pribevel.Slots.ReadSlot(2)
    Dim diff As Double = RawValue1 - RawValue2
    ' Abs drops the sign, so swapping slots 1 and 2 gives the same input; readings 2.5 and 3.0
    ' give 0.5.
    ' The reading less the zero is smoothed into FinalValue.
    SmoothValue_Pow_Adaptive(FinalValue, Math.Abs(diff) - ZeroValue, 1)

  End Sub

End Module
