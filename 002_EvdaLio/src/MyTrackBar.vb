''' <summary>
''' A slider drawn as a rounded box with a thumb at Value's place and, with ShowTextAlways, its
''' Text and Value. Pressing and dragging with the left button sets Value from the mouse
''' position. Value stays within Minimum..Maximum, and ValueChanged is raised whenever it changes.
''' </summary>
Public Class MyTrackBar
    Inherits Control

    ''' <summary>
    ''' Raised only from the Value setter, after the repaint has been requested.
    ''' </summary>
    Public Event ValueChanged As EventHandler

    Public Property Minimum As Integer
    Public Property Maximum As Integer = 100
    Public Property DefaultValue As Integer
    Public Property SmallChange As UInteger = 1
    Public Property LargeChange As UInteger = 1
    Public Property Logaritmicity As Single = 1
    Public Property Orientation As Orientation = Orientation.Horizontal
    Public Property TickStyle As TickStyle
    Public Property ShowTextAlways As Boolean
    Public Property TextColor As Color = Color.Gray
    Public Property ThumbSize As Integer = 18
    Public Property ThumbRoundRectSize As Size = New Size(12, 12)
    Public Property BorderRoundRectSize As Size = New Size(8, 8)

    Private m_Value As Integer

    Public Sub New()
        ' With UserPaint and AllPaintingInWmPaint, all drawing happens in OnPaint,
        ' double-buffered; ResizeRedraw repaints the whole control on a resize.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal v As Integer)
            ' The value is clamped before the comparison, so an out-of-range value that clamps to
            ' the current one raises nothing.
            v = Math.Max(Minimum, Math.Min(Maximum, v))
            If v = m_Value Then Return
            m_Value = v
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ' The thumb's left edge runs from 0 to Width - ThumbSize.
    Private Function ThumbLeft() As Integer
        ' An empty or inverted range would divide by zero below.
        If Maximum <= Minimum Then Return 0
        ' Example: Width 118, ThumbSize 18, range 0..100, Value 25 gives 100 * 25 / 100 = 25.
        Return CInt((Width - ThumbSize) * (m_Value - Minimum) / (Maximum - Minimum))
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then SetValueFromMouse(e.X)
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' A move with the left button held keeps dragging, and Value clamps any x outside the
        ' track.
        If e.Button = MouseButtons.Left Then SetValueFromMouse(e.X)
    End Sub
    Private Sub SetValueFromMouse(ByVal x As Integer)
        ' With no track length left, the division below would fail.
        If Width <= ThumbSize Then Return
        ' Inverse of ThumbLeft, centering the thumb under the mouse: with x = 34 and the numbers
        ' above, (34 - 9) * 100 / 100 = 25.
        Value = Minimum + CInt((x - ThumbSize / 2) * (Maximum - Minimum) / (Width - ThumbSize))
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using p As New Pen(ForeColor)
            ' Width - 1 and Height - 1 keep the right and bottom edges of the pen inside the
            ' client area.
            g.DrawPath(p, RoundRect(New Rectangle(0, 0, Width - 1, Height - 1), BorderRoundRectSize))
        End Using
        Using b As New SolidBrush(Color.FromArgb(120, ForeColor))
            g.FillPath(b, RoundRect(New Rectangle(ThumbLeft(), 2, ThumbSize, Height - 5), ThumbRoundRectSize))
        End Using
        If ShowTextAlways Then
            Using b As New SolidBrush(TextColor)
                ' The text starts just right of a thumb at the far left and is centered
                ' vertically.
                g.DrawString(Text & "  " & m_Value.ToString(GCI), Font, b, ThumbSize + 2, (Height - Font.Height) / 2)
            End Using
        End If
    End Sub

    Private Function RoundRect(ByVal r As Rectangle, ByVal corner As Size) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath
        ' Each corner box is kept at least 1 and no larger than the rectangle.
        Dim w As Integer = Math.Max(1, Math.Min(corner.Width, r.Width))
        Dim h As Integer = Math.Max(1, Math.Min(corner.Height, r.Height))
        ' Four quarter arcs go clockwise from the top-left; CloseFigure joins them with the
        ' straight sides.
        path.AddArc(r.Left, r.Top, w, h, 180, 90)
        path.AddArc(r.Right - w, r.Top, w, h, 270, 90)
        path.AddArc(r.Right - w, r.Bottom - h, w, h, 0, 90)
        path.AddArc(r.Left, r.Bottom - h, w, h, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class
