' Stand-in for the hardware program (the HAL) and its boards, which can't be had here.
' It opens the shared slots and sets slot values from its arguments "N=V" at start and from
' lines "N=V" on its standard input while it runs (V may be NaN). It keeps running until it is
' closed. With the argument "battery" it also plays a battery on a regulated load for
' 001_VeltaRia: it reads the drive in the current-out slot and writes the load's current and the
' battery's voltage to the current-in and voltage-in slots, in the raw units that Meter reads.
Module HAL

    ' --- The battery stand-in ---
    Const SlotCurrentOut As Integer = 2     ' the drive, 0 to 1000
    Const SlotCurrentIn As Integer = 3
    Const SlotVoltageIn As Integer = 4
    Const Kcurrent As Double = 0.0033       ' A per raw unit (Meter, calibration 1)
    Const Kvoltage As Double = 0.0048       ' V per raw unit (the 3.7 V battery type)
    Const FullCurrent As Double = 3.3       ' A at drive 1000
    Const FullVoltage As Double = 4.3       ' open-circuit voltage when full
    Const EmptyDrop As Double = 1.6         ' V that the open-circuit voltage falls over Capacity
    Const Capacity As Double = 55           ' ampere-seconds
    Const Rint As Double = 0.4              ' internal resistance, ohm

    Sub Main(ByVal args() As String)
        For Each a As String In args
            If a = "battery" Then
                Dim t As New Threading.Thread(AddressOf RunBattery)
                t.IsBackground = True
                t.Start()
            Else
                SetSlot(a)
            End If
        Next
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            SetSlot(line)
            line = Console.ReadLine()
        Loop
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Sub SetSlot(ByVal s As String)
        Dim p() As String = s.Split("="c)
        Dim n As Integer, v As Single
        If p.Length = 2 AndAlso Integer.TryParse(p(0), n) AndAlso
           Single.TryParse(p(1).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
            Pribevel.Slots.WriteSlot(n, v)
        End If
    End Sub

    Private Sub RunBattery()
        Dim drawn As Double = 0     ' ampere-seconds
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim last As Double = 0
        Do
            Dim now As Double = clock.Elapsed.TotalSeconds
            Dim I As Double = FullCurrent * Pribevel.Slots.ReadSlot(SlotCurrentOut) / 1000
            drawn += I * (now - last)
            last = now
            Dim V As Double = Math.Max(0, FullVoltage - EmptyDrop * drawn / Capacity - I * Rint)
            Pribevel.Slots.WriteSlot(SlotCurrentIn, CSng(I / Kcurrent))
            Pribevel.Slots.WriteSlot(SlotVoltageIn, CSng(V / Kvoltage))
            Threading.Thread.Sleep(5)
        Loop
    End Sub

End Module
