' The drawing helpers of PELMEVEL.GraphicsEngine, with the members the chart classes call.
Imports System.Drawing.Drawing2D

Namespace GraphicsEngine

    Public NotInheritable Class LineUtil
        Private Sub New()
        End Sub

        ''' <summary>The pen style of a grid line type.</summary>
        Public Shared Function GetDashStyle(ByVal type As Reporting.Charts.LineType) As DashStyle
            ' Only SmallDots maps to a dotted pen. NormalSolidLine, and any other value, falls
            ' through to Solid.
            Select Case type
                Case Reporting.Charts.LineType.SmallDots
                    Return DashStyle.Dot
                Case Else
                    Return DashStyle.Solid
            End Select
        End Function
    End Class

    Public NotInheritable Class RectUtil
        Private Sub New()
        End Sub

        Public Shared Function ConvertToRectangle(ByVal rect As RectangleF) As Rectangle
            ' Rectangle.Round rounds X, Y, Width and Height each to the nearest integer. For
            ' example, X 2.4 becomes 2 and Width 10.6 becomes 11, so the result can differ from
            ' the float rectangle by up to half a pixel on each value.
            Return Rectangle.Round(rect)
        End Function

        ''' <summary>The outline of a rectangle whose corners are quarter circles of the given radius.</summary>
        Private Shared Function GetRoundRectanglePath(ByVal rect As RectangleF, ByVal radius As Single) As GraphicsPath
            Dim path As New GraphicsPath()
            ' d is the corner arc's diameter, capped by the shorter side so that opposite arcs
            ' cannot overlap. For a 100 x 30 rectangle with radius 20, d = Min(40, 30) = 30, so
            ' the short ends become full half circles.
            Dim d As Single = Math.Min(radius * 2, Math.Min(rect.Width, rect.Height))
            ' A zero or negative radius, or an empty rectangle, gives d <= 0, so the outline is a
            ' plain rectangle.
            If d <= 0 Then
                path.AddRectangle(rect)
                Return path
            End If
            ' The four arcs go clockwise from the top-left corner, each sweeping 90 degrees.
            ' GraphicsPath joins each arc to the next with a straight edge, and CloseFigure adds
            ' the last edge back to the start.
            path.AddArc(rect.X, rect.Y, d, d, 180, 90)
            path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
            path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
            path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            Return path
        End Function

        Public Shared Sub DrawRoundRectangle(ByVal g As Graphics, ByVal pen As Pen, ByVal rect As RectangleF, ByVal radius As Single)
            ' The path is built for this one call and disposed afterwards. The pen and the
            ' Graphics stay owned by the caller.
            Using path As GraphicsPath = GetRoundRectanglePath(rect, radius)
                g.DrawPath(pen, path)
            End Using
        End Sub

        Public Shared Sub FillRoundRectangle(ByVal g As Graphics, ByVal brush As Brush, ByVal rect As RectangleF, ByVal radius As Single)
            Using path As GraphicsPath = GetRoundRectanglePath(rect, radius)
                g.FillPath(brush, path)
            End Using
        End Sub
    End Class

    Public NotInheritable Class TextUtil
        Private Sub New()
        End Sub

        ''' <summary>Draws a legend text inside the rectangle at pt of size sz, aligned as given.</summary>
        Public Shared Sub DrawLegendTextInRectangle(ByVal text As String, ByVal pt As PointF, ByVal sz As SizeF, ByVal font As Font, ByVal color As Color, ByVal g As Graphics, ByVal alignment As StringAlignment, ByVal lineAlignment As StringAlignment)
            ' The StringFormat and brush are made per call and disposed at the end. Text wraps
            ' within the layout rectangle, with alignment placing it horizontally and
            ' lineAlignment placing it vertically.
            Using format As New StringFormat(), brush As New SolidBrush(color)
                format.Alignment = alignment
                format.LineAlignment = lineAlignment
                g.DrawString(text, font, brush, New RectangleF(pt, sz), format)
            End Using
        End Sub
    End Class

End Namespace
