''' <summary>
''' A TextBox that holds a number. NumericValue reads the Text (a comma read as a point) kept
''' within MinValue..MaxValue; setting it writes the Text with Decimals decimals. The Up and Down
''' keys change the value by ArrowsIncrement, a vertical drag with the left button by Increment
''' per pixel.
''' </summary>
Public Class MyTextBox
    Inherits TextBox

    Public Property MinValue As Double
    Public Property MaxValue As Double = 100
    Public Property Decimals As Integer
    Public Property Increment As Double = 1
    Public Property ArrowsIncrement As Double = 1
    Public Property BackColor_Over As Color = Color.Empty
    Public Property RoundingStep As Double
    Public Property SuppressZeros As Boolean
    Public Property RectangleColor As Color
    Public Property RectangleStyle As ButtonBorderStyle
    Public Property ShadowColor As Color

    Public Property NumericValue As Double
        Get
            Return Limit(Val(Text.Replace(",", ".")))
        End Get
        Set(ByVal value As Double)
            ' The same value leaves the Text as it is typed.
            If Limit(value) <> NumericValue Then Text = Limit(value).ToString("F" & Decimals, GCI)
        End Set
    End Property

    Public Property NumericValueInteger As Integer
        Get
            Return CInt(NumericValue)
        End Get
        Set(ByVal value As Integer)
            NumericValue = value
        End Set
    End Property

    Private Function Limit(ByVal v As Double) As Double
        Return Math.Max(MinValue, Math.Min(MaxValue, v))
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Up Then NumericValue += ArrowsIncrement : e.Handled = True
        If e.KeyCode = Keys.Down Then NumericValue -= ArrowsIncrement : e.Handled = True
        MyBase.OnKeyDown(e)
    End Sub

    Private DragStartY As Integer
    Private DragStartValue As Double
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        DragStartY = e.Y
        DragStartValue = NumericValue
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        ' Up raises the value.
        If e.Button = MouseButtons.Left AndAlso e.Y <> DragStartY Then
            NumericValue = DragStartValue + (DragStartY - e.Y) * Increment
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Private BackColor_Normal As Color
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        BackColor_Normal = BackColor
        If Not BackColor_Over.IsEmpty Then BackColor = BackColor_Over
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        BackColor = BackColor_Normal
        MyBase.OnMouseLeave(e)
    End Sub

End Class
