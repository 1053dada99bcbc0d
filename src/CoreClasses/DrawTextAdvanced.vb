Namespace Global.CoreClasses

    ''' <summary>
    ''' Draws text along an ellipse arc, one character at a time.
    ''' </summary>
    Public NotInheritable Class DrawTextAdvanced

        Public Enum Direction
            Clockwise = 0
            CounterClockwise = 1
        End Enum

        ''' <summary>
        ''' BottomTop keeps each character's bottom toward the centre, TopBottom its top.
        ''' </summary>
        Public Enum Orientation
            BottomTop = 0
            TopBottom = 1
        End Enum

        ''' <summary>
        ''' Centres text on the ellipse of width by height around (centerX, centerY) at degrees,
        ''' which run clockwise from the ellipse's left end, plus offset. Characters are spaced by
        ''' their measured widths times spacing. reverse runs the text the other way round with
        ''' the characters turned over, so text on the lower half reads from left to right.
        ''' </summary>
        Public Shared Sub DrawTextArc(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal color As Color,
                                      ByVal centerX As Long, ByVal centerY As Long, ByVal width As Double, ByVal height As Double,
                                      ByVal textDirection As Direction, ByVal textOrientation As Orientation,
                                      ByVal degrees As Double, ByVal reverse As Boolean, ByVal offset As Double, ByVal spacing As Double)
            Dim radiusX As Double = width / 2
            Dim radiusY As Double = height / 2
            Dim meanRadius As Double = (radiusX + radiusY) / 2
            If meanRadius <= 0 OrElse String.IsNullOrEmpty(text) Then Return

            Dim format As New StringFormat(StringFormat.GenericTypographic)
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
            Dim widths(text.Length - 1) As Double
            Dim total As Double = 0
            For i As Integer = 0 To text.Length - 1
                widths(i) = g.MeasureString(text(i), font, PointF.Empty, format).Width * spacing
                total += widths(i)
            Next

            ' sign is +1 when the characters follow one another clockwise.
            Dim sign As Integer = If(textDirection = Direction.Clockwise, 1, -1) * If(reverse, -1, 1)
            Dim turn As Double = If(textOrientation = Orientation.BottomTop, 90, -90) * If(reverse, -1, 1)
            Dim middle As Double = (degrees + offset + 180) * Math.PI / 180
            Dim brush As New SolidBrush(color)
            Dim along As Double = -total / 2

            For i As Integer = 0 To text.Length - 1
                Dim angle As Double = middle + sign * (along + widths(i) / 2) / meanRadius
                along += widths(i)
                Dim saved As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(CSng(centerX + radiusX * Math.Cos(angle)), CSng(centerY + radiusY * Math.Sin(angle)))
                g.RotateTransform(CSng(angle * 180 / Math.PI + turn))
                g.DrawString(text(i), font, brush, 0, 0, format)
                g.Restore(saved)
            Next
            brush.Dispose()
        End Sub

    End Class

End Namespace
