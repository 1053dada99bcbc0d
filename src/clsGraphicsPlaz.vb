Imports System.Drawing.Drawing2D
Imports CoreClasses

''' <summary>
''' Drawing helpers for the overlay.
''' </summary>
Public NotInheritable Class clsGraphicsPlaz

    ''' <summary>
    ''' True when point lies in the rectangle from topLeft to bottomRight, edges included.
    ''' </summary>
    Public Shared Function InsideRange2D(ByVal topLeft As Point, ByVal bottomRight As Point, ByVal point As Point) As Boolean
        Return point.X >= topLeft.X AndAlso point.X <= bottomRight.X AndAlso point.Y >= topLeft.Y AndAlso point.Y <= bottomRight.Y
    End Function

    ''' <summary>
    ''' A ring centred on (x, y) between an outer and an inner ellipse, filled or outlined.
    ''' </summary>
    Public Shared Sub drawRing(ByVal g As Graphics, ByVal color As Color, ByVal x As Integer, ByVal y As Integer,
                               ByVal outerWidth As Integer, ByVal outerHeight As Integer, ByVal innerWidth As Integer, ByVal innerHeight As Integer, ByVal fill As Boolean)
        Using ring As New GraphicsPath(FillMode.Alternate), brush As New SolidBrush(color), pen As New Pen(color)
            ring.AddEllipse(x - outerWidth \ 2, y - outerHeight \ 2, outerWidth, outerHeight)
            ring.AddEllipse(x - innerWidth \ 2, y - innerHeight \ 2, innerWidth, innerHeight)
            If fill Then
                g.FillPath(brush, ring)
            Else
                g.DrawPath(pen, ring)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Draws text centred on (x, y), turned so that it reads toward the direction.
    ''' </summary>
    Public Shared Sub drawDirectionArrow(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal color As Color,
                                         ByVal x As Integer, ByVal y As Integer, ByVal direction As Direction)
        Using format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}, brush As New SolidBrush(color)
            Dim saved As GraphicsState = g.Save()
            g.TranslateTransform(x, y)
            g.RotateTransform(CInt(direction) * 45 - 90)
            g.DrawString(text, font, brush, 0, 0, format)
            g.Restore(saved)
        End Using
    End Sub

End Class
