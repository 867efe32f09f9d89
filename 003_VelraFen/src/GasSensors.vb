Module GasSensors

    Friend Sensor1 As New GasSensor
    Friend Sensor2 As New GasSensor

    Friend Sub InitSensors()
        With Sensor1
            .Name = "MQ3"
            .Slot = 900 ' Input.1
            ' ResZero/PPMzero and ResCalib/PPMCalib are the two points the PPM curve in ReadSensor
            ' passes through.
            .ResZero = 10000 * 13.5
            .PPMzero = 1.5
            .ResCalib = 7000    ' Lower Values are OK  1,4,7
            .PPMCalib = 10000   ' Higher values are OK 30,3,5
            .SmoothingSpeed = 30
            .HardwareType = GasSensor.HardwareTypes.V33_Res100k
        End With
    End Sub

End Module

Public Class GasSensor
    Friend Name As String

    Friend Enum HardwareTypes As Integer
        V5_Res4700_10k              ' Internal Pullup to 5V
        V5_Res10k_22k               ' Internal Pullup to 5V
        V33_Res10k                  ' Internal Pulldown to 0V
        V33_Res22k                  ' Internal Pulldown to 0V
        V33_Res47k                  ' Internal Pulldown to 0V
        V33_Res100k                 ' Internal Pulldown to 0V
    End Enum

    Friend Slot As Integer = 1
    Friend RawValue As Single
    Friend ResZero, PPMzero As Double
    Friend ResCalib, PPMCalib As Double
    Friend SensorRes As Double
    Friend SensorResSmoothed As Double
    Friend SmoothingSpeed As Double
    Friend PPM As Double
    Friend HardwareType As HardwareTypes


    Friend Sub ReadSensor()

        ' ---------------------------------------------------------------------
        '   Read Sensor values
        ' ---------------------------------------------------------------------
        RawValue = Pribevel.Slots.ReadSlot_NoNan(Slot)

        ' ---------------------------------------------------------------------
        '   Use a different formula according to the Sensor Hardware Type
        ' ---------------------------------------------------------------------
        Dim V As Double         ' Voltage at pin
        Dim I As Double         ' Current in the circuit
        Dim R1 As Double        ' Pullup or pulldown resistor
        Dim Vcc As Double       ' +5 or +3.3
        ' RawValue 1000 maps to 3.3 V. Example for V33_Res100k: RawValue 500 gives V = 1.65 V, I =
        ' 16.5 microamps and SensorRes = 100 kOhm.
        V = 3.3 * RawValue / 1000        ' Voltage on pin
        Select Case HardwareType

            ' In the 5 V layouts the pullup R1 is in series with the sensor, so it is subtracted
            ' from the total resistance above the pin; the fixed resistor to ground sets the
            ' current.
            Case HardwareTypes.V5_Res4700_10k
                Vcc = 5
                R1 = 4700                               ' Pullup resistor
                I = V / 10000                           ' I through pulldown Rx
                SensorRes = (Vcc - V) / I - R1
            Case HardwareTypes.V5_Res10k_22k
                Vcc = 5
                R1 = 10000                              ' Pullup resistor
                I = V / 22000                           ' I through pulldown Rx
                SensorRes = (Vcc - V) / I - R1
            Case HardwareTypes.V33_Res10k
                Vcc = 3.3
                R1 = 0                                  ' Pulldown resistor R1 = 0
                I = V / 10000                           ' I through pulldown R1
                SensorRes = (Vcc - V) / I

            Case HardwareTypes.V33_Res22k
                Vcc = 3.3
                R1 = 0                                  ' Pulldown resistor resistor R1 = 0
                I = V / 22000                           ' I through pulldown R1
                SensorRes = (Vcc - V) / I

            Case HardwareTypes.V33_Res47k
                Vcc = 3.3
                R1 = 0                                  ' Pulldown resistor resistor R1 = 0
                I = V / 47000                           ' I through pulldown R1
                SensorRes = (Vcc - V) / I

            Case HardwareTypes.V33_Res100k
                Vcc = 3.3
                R1 = 0                                  ' Pulldown resistor resistor R1 = 0
                I = V / 100000                          ' I through pulldown R1
                SensorRes = (Vcc - V) / I
        End Select

        If SensorRes > 1000000000 Then SensorRes = 1000000000

        ' ---------------------------------------------------------------------
        '   smooth values
        '   this makes sure that jumps are smoothed
        '   and flow is adapted to the log scale
        ' ---------------------------------------------------------------------
        SmoothValue_Pow_Adaptive(SensorResSmoothed, SensorRes, SmoothingSpeed)

        ' --------------------------------------------------------------------------------
        '   Ratio = fConcentration = ResZero / ResCalib ^ (1 / fExponent)
        '   Concentration = fRatio ^ fExponent
        ' --------------------------------------------------------------------------------
        Dim fExponent As Double = Math.Log10(ResZero / ResCalib) / Math.Log10(PPMzero / PPMCalib)
        ' Power law through both calibration points on a log-log scale: SensorResSmoothed =
        ' ResCalib gives PPMCalib, and ResZero gives PPMzero. With Sensor1 values fExponent is
        ' about -0.336, so PPM rises as resistance falls. ResZero must differ from ResCalib, and
        ' PPMzero from PPMCalib, or the exponent becomes zero, infinite or NaN.
        PPM = PPMCalib / ResCalib ^ (1 / fExponent) * SensorResSmoothed ^ (1 / fExponent)

    End Sub


End Class
